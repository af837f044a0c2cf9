''' <summary>
''' バイト配列の共通処理
''' </summary>
Public Class BytesTools

    ''' <summary>
    ''' 16進文字列（区切りなし）をバイト配列へ変換する
    ''' </summary>
    Public Shared Function HexToByte(ByVal pHex As String) As Byte()
        Dim bytes(pHex.Length \ 2 - 1) As Byte
        For i As Integer = 0 To bytes.Length - 1
            bytes(i) = Convert.ToByte(pHex.Substring(i * 2, 2), 16)
        Next
        Return bytes
    End Function

    ''' <summary>
    ''' pSrc 全体を pDst の pOffset 位置へコピーし、pOffset をコピーした長さだけ進める
    ''' </summary>
    Public Shared Sub ArrayCopy(ByVal pSrc As Byte(), ByVal pDst As Byte(), ByRef pOffset As Integer)
        Array.Copy(pSrc, 0, pDst, pOffset, pSrc.Length)
        pOffset += pSrc.Length
    End Sub

End Class

''' <summary>
''' オプションの使用可否をビット配列で表す（OptionID の位置のビットが使用可）
''' </summary>
Public Class OptionBitArray

    ''' <summary>
    ''' ビット配列（OptionID n は n \ 8 バイト目の n Mod 8 ビット）
    ''' </summary>
    Public BitAray As Byte() = New Byte() {}

    ''' <summary>
    ''' オプション一覧から作成する（一覧のすべてのオプションのビットを立てる）
    ''' </summary>
    Public Sub New(ByVal pOptions As List(Of [Option]))
        For Each opt As [Option] In pOptions
            If BitAray.Length <= opt.OptionID \ 8 Then ReDim Preserve BitAray(opt.OptionID \ 8)
            BitAray(opt.OptionID \ 8) = CByte(BitAray(opt.OptionID \ 8) Or (1 << (opt.OptionID Mod 8)))
        Next
    End Sub

    ''' <summary>
    ''' バイト配列の一部から作成する
    ''' </summary>
    Public Sub New(ByVal pBytes As Byte(), ByVal pOffset As Integer, ByVal pCount As Integer)
        ReDim BitAray(pCount - 1)
        Array.Copy(pBytes, pOffset, BitAray, 0, pCount)
    End Sub

    ''' <summary>
    ''' バイト数
    ''' </summary>
    Public ReadOnly Property Length As Integer
        Get
            Return BitAray.Length
        End Get
    End Property

    ''' <summary>
    ''' ビットが立っているオプションを使用可として返す
    ''' </summary>
    Public Function GetOption() As List(Of [Option])
        Dim list As New List(Of [Option])
        For i As Integer = 0 To BitAray.Length * 8 - 1
            If (BitAray(i \ 8) And (1 << (i Mod 8))) <> 0 Then list.Add(New [Option](CByte(i), Nothing, True))
        Next
        Return list
    End Function

End Class
