Option Strict On

Imports CommonLibrary
Imports ServerIfCommon

' --------------------------------------------------------------------
' ライセンス情報クラス
' --------------------------------------------------------------------
Friend Class LicenseData

    ' ライセンス日付構造体
    Friend Class ExpiryDate
        ' ビット内訳（固定2バイト）
        '  ビット 0～6  ：2010年からの経過年　７ビット
        '  ビット 7～10 ：月情報　４ビット
        '  ビット 11～15：日情報　５ビット

        Private Const DATE_YEAR_BASE As UInt16 = 2010
        ''' <summary>
        ''' The year offset sits in bits 0-6 (mask 0x7F), the month in bits 7-10 (0x780) and the day
        ''' in bits 11-15 (0xF800), so together they cover all sixteen bits. For example, year 2015,
        ''' month 6, day 30 packs as 5 Or (6&lt;&lt;7) Or (30&lt;&lt;11) = 0x0005 Or 0x0300 Or
        ''' 0xF000 = 0xF305.
        ''' </summary>
        Private Const FLG_MASK_YEAR As UInt16 = &H7F
        Private Const FLG_MASK_MONTH As UInt16 = &H780
        Private Const FLG_MASK_DAY As UInt16 = &HF800

        Private m_Ymd As UInt16

        ' 年月日情報
        Friend Property PackedDate() As UInt16
            Get
                Return m_Ymd
            End Get
            Set(ByVal Value As UInt16)
                ' The raw value is stored first and then decoded through the Year, Month and Day
                ' getters in that order. A month field of 0 or 13-15, or a day field of 0, throws.
                ' For example, 0 decodes to year 2010 and month 0, so it throws the invalid-month
                ' message.
                Me.m_Ymd = Value

                If Me.IsValidYear(Me.Year) = False Then
                    Throw New Exception(Messages.InvalidYear())
                End If
                If Me.IsValidMonth(Me.Month) = False Then
                    Throw New Exception(Messages.InvalidMonth())
                End If
                If Me.IsValidDay(Me.Day) = False Then
                    Throw New Exception(Messages.InvalidDay())
                End If
            End Set
        End Property


        ' 日付構造体が取得している年月日を設定します
        ' 引数：UInt16 Year
        ' 引数：Byte Month
        ' 引数：Byte Day
        ' --------------------------------------------------------
        Friend Sub New(ByVal Year As UInt16, ByVal Month As Byte, ByVal Day As Byte)
            ' Each setter checks its value before touching any bits and then changes only its own
            ' field, so the order of these three assignments does not affect the packed result.
            Me.Year = Year
            Me.Month = Month
            Me.Day = Day

        End Sub
        ''' <summary>
        ''' m_Ymd starts at 0, which decodes to month 0 and day 0, so Date throws until the fields
        ''' or PackedDate are set.
        ''' </summary>
        Friend Sub New()

        End Sub

        ''' <summary>
        ''' This is the size of the packed form in bytes, matching the two bytes written at offset 0
        ''' of the license data.
        ''' </summary>
        Friend ReadOnly Property Length() As Integer
            Get
                Return 2
            End Get
        End Property

        ' 指定された年の日付が有効かどうかを取得します
        ' 引数：UInt16 Year 年
        ' 戻値：bool 有効かの判断。有効ならTrue
        ' -------------------------------------------------
        Private Function IsValidYear(ByVal Year As UInt16) As Boolean
            ' 年
            If ((Year < DATE_YEAR_BASE) _
                Or (Year > DATE_YEAR_BASE + FLG_MASK_YEAR)) Then
                Return False
            End If

            Return True
        End Function

        ' ------------------------------------------------------------------------
        ' 年
        ' ------------------------------------------------------------------------
        Friend Property Year() As UInt16
            Get
                Return CType(((Me.m_Ymd And FLG_MASK_YEAR) + DATE_YEAR_BASE), UInt16)
            End Get
            Set(ByVal Value As UInt16)
                ' Accepted years are 2010 through 2137, which is the base plus the largest 7-bit
                ' offset, 127.
                If Value < DATE_YEAR_BASE Then
                    Throw New Exception(Messages.YearBelowMinimum())
                End If

                If Value > DATE_YEAR_BASE + FLG_MASK_YEAR Then
                    Throw New Exception(Messages.YearAboveMaximum())
                End If

                ' Only the offset from the base is stored, for example 2025 becomes 15. It is then
                ' cleared and ORed into bits 0-6, leaving the month and day bits untouched.
                Dim work_Year As UInt16 = CType(Value - DATE_YEAR_BASE, UInt16)

                ' 年ビットを消す
                m_Ymd = CType(m_Ymd And Not FLG_MASK_YEAR, UInt16)

                ' 年ビットを設定
                m_Ymd = CType(m_Ymd Or (work_Year And FLG_MASK_YEAR), UInt16)

            End Set
        End Property

        ' 指定された月が正常な月かどうか取得します
        ' 引数：Byte month 月
        ' 戻値：bool 正常かどうか。正常の場合True
        ' ---------------------------------------------
        Private Function IsValidMonth(ByVal month As Byte) As Boolean
            ' 月
            If ((month < 1) _
                Or (month > 12)) Then
                Return False
            End If

            Return True
        End Function


        ' ------------------------------------------------------------------------
        ' 月
        ' ------------------------------------------------------------------------
        Friend Property Month() As Byte
            Get
                ' For example, 0xF305 And 0x780 = 0x300, and shifting right by 7 gives month 6.
                Return CType(((Me.m_Ymd And FLG_MASK_MONTH) >> 7), Byte)
            End Get
            Set(ByVal Value As Byte)
                If Me.IsValidMonth(Value) = False Then
                    Throw New Exception(Messages.InvalidMonth())
                End If

                Dim work_Month As UInt16 = CType(Value, UInt16)
                ' The largest month, 12, shifts to 0x600, which stays inside the mask 0x780.
                work_Month = CType(work_Month << 7, UInt16)

                ' 月ビットを消す
                m_Ymd = CType(m_Ymd And Not FLG_MASK_MONTH, UInt16)

                ' 月ビットを設定
                m_Ymd = CType(m_Ymd Or (work_Month And FLG_MASK_MONTH), UInt16)

            End Set
        End Property


        ' 指定された日が正常な日がどうか取得します
        ' 引数：Byte day
        ' 戻値：bool 正常な日ならTrue
        ' --------------------------------------------------------
        Private Function IsValidDay(ByVal day As Byte) As Boolean

            ' 日
            If ((day < 1) _
                Or (day > 31)) Then
                Return False
            End If

            Return True
        End Function

        ' ------------------------------------------------------------------------
        ' 日
        ' ------------------------------------------------------------------------
        Friend Property Day() As Byte
            Get
                Return CType(((Me.m_Ymd And FLG_MASK_DAY) >> 11), Byte)
            End Get
            Set(ByVal Value As Byte)
                ' Only the range 1 to 31 is checked, whatever the month. A day such as 31 in month
                ' 4 is therefore stored and fails only when the Date getter builds a DateTime.
                If Me.IsValidDay(Value) = False Then
                    Throw New Exception(Messages.InvalidDay())
                End If
                Dim work_Day As UInt16 = CType(Value, UInt16)
                ' Day 31 shifted left by 11 is 0xF800, exactly the mask, so every valid day fits
                ' in the top five bits.
                work_Day = CType(work_Day << 11, UInt16)

                ' 日ビットを消す
                m_Ymd = CType(m_Ymd And Not FLG_MASK_DAY, UInt16)

                ' 日ビットを設定
                m_Ymd = CType(m_Ymd Or (work_Day And FLG_MASK_DAY), UInt16)
            End Set
        End Property

        ' .NETのDateTimeに変換して返却
        ' --------------------------------------------------------
        Friend Property [Date]() As DateTime
            Get
                ' The DateTime constructor throws ArgumentOutOfRangeException for combinations
                ' that the field checks allow, such as day 31 in month 4.
                Return New DateTime(Me.Year, Me.Month, Me.Day)
            End Get
            Set(ByVal Value As DateTime)
                ' Year is set first, so a DateTime before 2010 or after 2137 throws before Month
                ' and Day change. The time of day is dropped.
                Me.Year = CType(Value.Year, UInt16)
                Me.Month = CType(Value.Month, Byte)
                Me.Day = CType(Value.Day, Byte)
            End Set
        End Property


    End Class

    ' データ内訳
    Friend Expiry As ExpiryDate = New ExpiryDate()     ' ライセンスの有効期限日付情報データ    Length≡2 Offset≡0
    Friend ProductCode As UShort                        '                                       Length≡2 Offset≡2
    ''' <summary>
    ''' ClientName is neither written by ToEncryptedString nor read by TryDecode.
    ''' </summary>
    Friend ClientName As String
    Friend Version As Short                             '                                       Length≡2 Offset≡4
    Friend Revision As Short                            '                                       Length≡2 Offset≡6
    ''' <summary>
    ''' On decode, exactly four bytes are read back and turned into text with the Messages encoding.
    ''' </summary>
    Friend TextEncodingName As String                   '                                       Length≡4 Offset≡8
    Friend ExtraData() As Byte                          ' 拡張データ                            Length≡2 Offset≡12
    Friend LicenseForm As Enums.LicenseFormEnum         ' 帳票出力情報（下位4ビット）           Length≡1 Offset≡14
    Friend TransferMode As Enums.TransferEnum           ' 移送データによるモード（上位ビット）  Length≡1 Offset≡14
    Friend IsExtended As Boolean                        ' 移送データモード切替えフラグ（最上位ビット）
    Friend UserCount As Integer                         '                                       Length≡4 Offset≡15
    Friend Options As List(Of [Option]) = New List(Of [Option])   '                            Offset≡19
    'フィールド------------------------------------------------
    Private encIV As String = ""
    Private encKey As String = ""


    'コンストラクタ---------------------------------------------
    Friend Sub New(ByVal encIV As String, ByVal encKey As String)
        ' The same IV and key strings are handed to TripleDesCipher by both ToEncryptedString and
        ' TryDecode. Data from one instance therefore decodes only with an instance built from the
        ' same pair.
        Me.encIV = encIV
        Me.encKey = encKey
    End Sub


    ' 新規作成時にライセンス情報を暗号化する 
    ' --------------------------------------------------------
    Friend Function ToEncryptedString() As String
        ' Dim tmp_byte(18 + n) gives the upper bound, so it allocates 19 + n bytes. These are 2
        ' date, 2 product, 2 version, 2 revision, 4 text, 2 extra, 1 flag byte and 4 user-count
        ' bytes, followed by the n option bytes.
        Dim optObj As New CommonLibrary.OptionBitArray(Me.Options)
        ' オーバーヘッドサイズの計算
        Dim tmp_byte(18 + optObj.Length) As Byte
        ' オーバーヘッドサイズ部分のビット配列をコピー
        Dim tmp_offset As Integer = 0
        ' Each ArrayCopy call receives tmp_offset with no increment in between, so the layout
        ' relies on that helper moving it past each block; the Array.Copy branch below advances it
        ' by hand. BitConverter uses the machine byte order, matching the BitConverter reads in
        ' TryDecode.
        BytesTools.ArrayCopy(BitConverter.GetBytes(Me.Expiry.PackedDate), tmp_byte, tmp_offset)     ' 年月日載せる
        BytesTools.ArrayCopy(BitConverter.GetBytes(Me.ProductCode), tmp_byte, tmp_offset)
        BytesTools.ArrayCopy(BitConverter.GetBytes(Me.Version), tmp_byte, tmp_offset)
        BytesTools.ArrayCopy(BitConverter.GetBytes(Me.Revision), tmp_byte, tmp_offset)
        'デフォルト設定
        Dim company_bytes() As Byte
        ' An empty name is replaced by Messages.DefaultEncodingText(). The text must encode to
        ' four bytes to keep the later fields at their offsets, because TryDecode reads exactly
        ' four.
        If Me.TextEncodingName = "" Then
            company_bytes = System.Text.Encoding.GetEncoding(Messages.EncodingName()).GetBytes(Messages.DefaultEncodingText())
        Else
            company_bytes = System.Text.Encoding.GetEncoding(Messages.EncodingName()).GetBytes(Me.TextEncodingName)
        End If
        BytesTools.ArrayCopy(company_bytes, tmp_byte, tmp_offset)

        '---拡張データ---
        Select Case Me.ExtraData.Length
            ' A 2-byte array is written whole. A 6-byte array, which is the shape TryDecode
            ' produces, contributes only indices 4 and 5, so a decoded object re-encodes the same
            ' two bytes.
            Case 2
                BytesTools.ArrayCopy(Me.ExtraData, tmp_byte, tmp_offset)
            Case 6
                Array.Copy(Me.ExtraData, 4, tmp_byte, tmp_offset, 2)
                tmp_offset += 2
        End Select
        '---帳票出力情報---
        Dim t_mark_form_mode As Byte = CType(Me.LicenseForm, Byte)
        ' The low nibble holds LicenseForm, bits 4-6 TransferMode and bit 7 IsExtended. For
        ' example, form 2, mode 3 and extended give 0x02 Or 0x30 Or 0x80 = 0xB2. A Byte shifted
        ' left by 4 loses any bits above bit 7.
        t_mark_form_mode = t_mark_form_mode Or CType(Me.TransferMode, Byte) << 4
        If Me.IsExtended = True Then    ' 最上位ビットを立てる
            t_mark_form_mode = CType(t_mark_form_mode Or &H80, Byte)
        End If
        tmp_byte(tmp_offset) = t_mark_form_mode
        tmp_offset += 1
        BytesTools.ArrayCopy(BitConverter.GetBytes(Me.UserCount), tmp_byte, tmp_offset)
        ' Option bytes follow the user count at offset 19. With no options, the buffer is exactly
        ' 19 bytes.
        If optObj.Length > 0 Then
            optObj.BitAray.CopyTo(tmp_byte, tmp_offset)
            tmp_offset += optObj.Length
        End If

        ' The buffer is encrypted with Triple DES and turned into text by EncodeCipherText, the
        ' form that TryDecode passes to DecryptBytes.
        Return TripleDesCipher.EncodeCipherText((New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES) With {.IV = encIV, .Key = encKey}).Encrypt(tmp_byte))
    End Function

    ' 暗号化されたデータを復元する
    ' --------------------------------------------------------
    Friend Function TryDecode(ByVal scnstring As String) As Boolean
        ' The method reports failure as False instead of throwing. The inner Try catches
        ' decryption errors, and the outer one catches data that ends early, since BitConverter
        ' and Array.Copy throw there, and invalid packed dates. Fields decoded before a failure
        ' keep their new values.
        Dim tmp_ary() As Byte

        Try

            Dim cls As New TripleDesCipher(TripleDesCipher.CryptoConfigEnum.TripleDES)
            cls.IV = encIV
            cls.Key = encKey
            Try

                tmp_ary = cls.DecryptBytes(scnstring)
            Catch ex As Exception
                Return False

            End Try

            Dim offset As Integer = 0
            Me.Expiry.PackedDate = BitConverter.ToUInt16(tmp_ary, offset)
            offset += 2

            Me.ProductCode = BitConverter.ToUInt16(tmp_ary, offset)
            offset += 2

            Me.Version = BitConverter.ToInt16(tmp_ary, offset)
            offset += 2

            Me.Revision = BitConverter.ToInt16(tmp_ary, offset)
            offset += 2

            Dim getcompany_name(3) As Byte
            Array.Copy(tmp_ary, offset, getcompany_name, 0, 4)
            Me.TextEncodingName = System.Text.Encoding.GetEncoding(Messages.EncodingName()).GetString(getcompany_name)
            offset += 4
            ' ExtraData is rebuilt as six bytes, with the two stored bytes at indices 4 and 5 and
            ' indices 0-3 left zero.
            ReDim Me.ExtraData(5)
            Array.Copy(tmp_ary, offset, Me.ExtraData, 4, 2)
            offset += 2

            Dim t_mark_form_mode As Byte = tmp_ary(offset)
            Me.LicenseForm = CType(t_mark_form_mode And &HF, Enums.LicenseFormEnum)
            Me.TransferMode = CType((t_mark_form_mode And &HF0) >> 4, Enums.TransferEnum)
            ' The top bit of the high nibble is the extended flag. For example, 0xB2 gives form 2
            ' and nibble 0xB; bit 0x8 is set, so IsExtended becomes True and TransferMode becomes
            ' 0xB And 7 = 3. When the bit is clear, IsExtended is left unchanged.
            If (CInt(Me.TransferMode) And &H8) = &H8 Then
                Me.IsExtended = True
                Me.TransferMode = CType(CInt(Me.TransferMode) And &H7, Enums.TransferEnum)
            End If

            offset += 1
            Me.UserCount = BitConverter.ToInt32(tmp_ary, offset)
            offset += 4
            ' All bytes from offset 19 to the end go to OptionBitArray, and GetOption replaces the
            ' Options list with the result.
            Dim optionBitAary As New CommonLibrary.OptionBitArray(tmp_ary, offset, tmp_ary.Length - offset)
            Me.Options = optionBitAary.GetOption()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Numbers 0-4 map to display names from Messages. Any other number, including 5-15 that the
    ''' four-bit form field can hold, yields an empty string.
    ''' </summary>
    Public Shared Function GetLicenseFormName(ByVal LicenseFormNum As Integer) As String
        Dim formName As String = ""
        Select Case LicenseFormNum
            Case 0
                formName = Messages.LicenseFormName0()
            Case 1
                formName = Messages.LicenseFormName1()
            Case 2
                formName = Messages.LicenseFormName2()
            Case 3
                formName = Messages.LicenseFormName3()
            Case 4
                formName = Messages.LicenseFormName4()
        End Select
        Return formName
    End Function

End Class
