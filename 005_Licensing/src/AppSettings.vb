''' <summary>
''' ライセンス関連の列挙（CommonLibrary と ServerIfCommon の同名クラスの曖昧さを避ける）
''' </summary>
Friend Class Enums
    Inherits ServerIfCommon.Enums
End Class

''' <summary>
''' ライセンス処理の共有状態（ClientDllIf・LicenseClient・各フォーム・LicenseManager が読み書きする）
''' 同じ値を別名で読み書きする箇所は、片方をもう片方の別名にして1つの値にしている。
''' </summary>
Friend NotInheritable Class AppSettings

    ''' <summary>
    ''' ホストが登録するオプション情報
    ''' </summary>
    Friend Structure OptionInfoStructure
        ''' <summary>
        ''' ID must fit in a Byte (0–255), because LicenseClient.RequestLicense converts it with
        ''' CByte, which throws OverflowException for larger or negative values.
        ''' </summary>
        Friend ID As Integer
        Friend Name As String
        Friend Type As Integer
        Friend Sub New(ByVal pId As Integer, ByVal pName As String, ByVal pType As Integer)
            ID = pId
            Name = pName
            Type = pType
        End Sub
    End Structure

    ''' <summary>
    ''' Exchange uses Cipher on every request; while Cipher is Nothing, the resulting exception is
    ''' caught there and the exchange yields an empty string. RegetLicense creates LicenseInfo if it
    ''' is still Nothing.
    ''' </summary>
    Friend Shared LicenseClient As LicenseClient
    Friend Shared LicenseInfo As LicenseManager
    Friend Shared Cipher As TripleDesCipher

    Friend Shared ApplicationId As UShort
    Friend Shared ApplicationName As String = ""
    Friend Shared AppVersion As Short
    ''' <summary>
    ''' Despite its name, this holds the revision number; AppRevision reads and writes it.
    ''' </summary>
    Friend Shared OriginalFileName As Short
    Friend Shared InstallationDir As String = ""
    Friend Shared ProductName As String = ""
    Friend Shared ProductVersion As String = ""
    ''' <summary>
    ''' GetClientDllVersion converts this to Short, so values above 32767 overflow there.
    ''' </summary>
    Friend Shared ClientVersion As UShort

    Friend Shared UserId As String = ""
    Friend Shared Password As String = ""
    ''' <summary>
    ''' This shares storage with NewPassword, so assigning either name overwrites the other.
    ''' </summary>
    Friend Shared DomainName As String = ""
    Friend Shared LoginId As String = ""
    Friend Shared UserLongId As String = ""
    Friend Shared UserName As String = ""
    Friend Shared UsingUserName As String = ""
    Friend Shared PasswordWarningFlag As String = "0"
    Friend Shared MacAddress As Byte()

    Friend Shared LicenseForm As Byte
    Friend Shared ExpirationDate As Date
    Friend Shared SilentOption As Boolean
    ''' <summary>
    ''' Defaults to True. MessageBox below suppresses dialogs when this is False or SilentOption is
    ''' True.
    ''' </summary>
    Friend Shared InteractiveMode As Boolean = True
    Friend Shared OptionExist As Boolean
    Friend Shared LicenseCheckEnabled As Boolean = True
    Friend Shared SaveExecutablePath As Boolean

    ''' <summary>
    ''' The array starts with one element, and OptionInfoList always drops the last element. This
    ''' initial array therefore yields an empty list, and the host's entries must sit before a final
    ''' spare slot.
    ''' </summary>
    Friend Shared OptionInfo As OptionInfoStructure() = New OptionInfoStructure(0) {}
    Friend Shared Options As New List(Of [Option])
    ''' <summary>
    ''' This stays Nothing until a license is accepted from the server or found on this PC. The
    ''' counting functions in LicenseClient treat Nothing as zero options.
    ''' </summary>
    Friend Shared ResponseOptions As List(Of [Option])
    Friend Shared LoginOptions As New List(Of [Option])
    Friend Shared AvailableOptions As New List(Of [Option])
    Friend Shared SelectedOptions As New List(Of [Option])

    ''' <summary>
    ''' ApplicationId の別名（ClientDllIf・OptionFileLoader）
    ''' </summary>
    Friend Shared Property AppId As UShort
        Get
            ' Each alias below reads and writes a shared field directly, so a value set under one
            ' name is immediately visible under the other.
            Return ApplicationId
        End Get
        Set(value As UShort)
            ApplicationId = value
        End Set
    End Property

    ''' <summary>
    ''' ApplicationId の別名（ライセンスファイル名の製品番号）
    ''' </summary>
    Friend Shared ReadOnly Property ProductNumber As UShort
        Get
            Return ApplicationId
        End Get
    End Property

    ''' <summary>
    ''' ApplicationName の別名（ClientDllIf）
    ''' </summary>
    Friend Shared Property AppName As String
        Get
            Return ApplicationName
        End Get
        Set(value As String)
            ApplicationName = value
        End Set
    End Property

    ''' <summary>
    ''' OriginalFileName（リビジョン）の別名（ClientDllIf）
    ''' </summary>
    Friend Shared Property AppRevision As Short
        Get
            Return OriginalFileName
        End Get
        Set(value As Short)
            OriginalFileName = value
        End Set
    End Property

    ''' <summary>
    ''' DomainName の別名（ClientDllIf。ログイン要求の新パスワード欄に載る）
    ''' </summary>
    Friend Shared Property NewPassword As String
        Get
            Return DomainName
        End Get
        Set(value As String)
            DomainName = value
        End Set
    End Property

    ''' <summary>
    ''' UserId の別名（ClientDllIf の認証要求）
    ''' </summary>
    Friend Shared Property RequestUserId As String
        Get
            Return UserId
        End Get
        Set(value As String)
            UserId = value
        End Set
    End Property

    ''' <summary>
    ''' Password の別名（ClientDllIf の認証要求）
    ''' </summary>
    Friend Shared Property RequestPassword As String
        Get
            Return Password
        End Get
        Set(value As String)
            Password = value
        End Set
    End Property

    ''' <summary>
    ''' UserId の別名（ライセンスコードの照合元）
    ''' </summary>
    Friend Shared ReadOnly Property LicenseCodeSource As String
        Get
            Return UserId
        End Get
    End Property

    ''' <summary>
    ''' MacAddress の別名（このPCの識別コード。LicenseClient.New が設定する）
    ''' </summary>
    Friend Shared ReadOnly Property PcUniqueCode As Byte()
        Get
            Return MacAddress
        End Get
    End Property

    ''' <summary>
    ''' Options の別名（OptionFileLoader が読み込んだオプション。ライセンス要求書の一覧）
    ''' </summary>
    Friend Shared ReadOnly Property Op_Prods As List(Of [Option])
        Get
            Return Options
        End Get
    End Property

    ''' <summary>
    ''' OptionInfo の別名（ホストが登録したオプション。OptionInfo の最後の未記入の要素を除く）
    ''' </summary>
    Friend Shared ReadOnly Property OptionInfoList As List(Of OptionInfoStructure)
        Get
            ' For example, a 3-element array gives its first 2 entries, and a 1-element array
            ' gives an empty list.
            Return OptionInfo.Take(OptionInfo.Length - 1).ToList()
        End Get
    End Property

    ''' <summary>
    ''' LicenseClient の別名（ライセンス画面からの再取得・有無の確認）
    ''' </summary>
    Friend Shared ReadOnly Property iCheck As LicenseClient
        Get
            Return LicenseClient
        End Get
    End Property

End Class

''' <summary>
''' メッセージ表示（SilentOption 指定時・非対話モードでは表示せず OK を返す）
''' </summary>
Friend NotInheritable Class MessageBox

    Friend Shared ReadOnly Property Quiet As Boolean
        Get
            ' Either flag on its own is enough to suppress dialogs.
            Return AppSettings.SilentOption OrElse Not AppSettings.InteractiveMode
        End Get
    End Property

    Friend Shared Function Show(ByVal text As String, Optional ByVal caption As String = "", Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.None) As DialogResult
        If Quiet Then
            ' The text goes to trace listeners as "caption: text" instead of appearing in a
            ' dialog.
            Trace.WriteLine(caption & ": " & text)
            ' OK is returned whatever buttons were requested, so in quiet mode a caller checking
            ' for Yes or No sees neither.
            Return DialogResult.OK
        End If
        Return System.Windows.Forms.MessageBox.Show(text, caption, buttons, icon)
    End Function

End Class

''' <summary>
''' 製品バージョン情報
''' </summary>
Friend NotInheritable Class CMN_INSTALL_VERSION_INFO
    ''' <summary>
    ''' Built at compile time from the two constants; for example, major 3 and minor 1 give "
    ''' Ver3.1", with its leading space.
    ''' </summary>
    Friend Const CMN_PRODUCT_VERSION As String = " Ver" & AppConstants.VersionMajor & "." & AppConstants.VersionMinor
End Class
