''' <summary>
''' LicenseManager の文字列（画面の文字列・コントロール名・レジストリ名・書式・区切り）。
''' 値はこのプロジェクトが決めたもの：表示文字列はメンバー名、名前はメンバー名かコントロール名、書式と区切りは呼び出し元が動く最も単純な値。
''' </summary>
Friend NotInheritable Class StringTable

    ''' <summary>
    ''' The tests find the dialog buttons by the names "CloseButton" and "OkButton" (see
    ''' TextAt984Length16), so renaming a control means changing its value here.
    ''' </summary>
    Friend Shared Function CloseButtonNameText() As String
        Return "CloseButton"
    End Function
    ''' <summary>
    ''' RegistryLicense stores the encrypted user blob under this value name at the product key, and
    ''' under DataValueName in each numeric licence subkey.
    ''' </summary>
    Friend Shared Function DataDefaultName() As String
        Return "DataDefaultName"
    End Function
    Friend Shared Function DataValueName() As String
        Return "DataValueName"
    End Function
    Friend Shared Function FormTitleText() As String
        Return "FormTitleText"
    End Function
    Friend Shared Function HashDefaultName() As String
        Return "HashDefaultName"
    End Function
    Friend Shared Function HashValueName() As String
        Return "HashValueName"
    End Function
    ''' <summary>
    ''' "$this.Icon" is the resource key the WinForms designer gives a form's icon in its .resx
    ''' file.
    ''' </summary>
    Friend Shared Function IconResourceKey() As String
        Return "$this.Icon"
    End Function
    Friend Shared Function IdValueName() As String
        Return "IdValueName"
    End Function
    Friend Shared Function LicenseGetButtonText() As String
        Return "LicenseGetButtonText"
    End Function
    Friend Shared Function StatusDefaultName() As String
        Return "StatusDefaultName"
    End Function
    Friend Shared Function StatusValueName() As String
        Return "StatusValueName"
    End Function
    Friend Shared Function TextAt1000Length6() As String
        Return "TextAt1000Length6"
    End Function
    Friend Shared Function TextAt10358Length16() As String
        Return "LblInfo2"
    End Function
    Friend Shared Function TextAt10834Length50() As String
        Return "LicenseRequestCode_Button"
    End Function
    ''' <summary>
    ''' This is a composite format string that takes three arguments; TextAt2608Length14 is the
    ''' two-argument form.
    ''' </summary>
    Friend Shared Function TextAt11936Length30() As String
        Return "{0},{1},{2}"
    End Function
    ''' <summary>
    ''' Returns 20 spaces; TextAt1920Length28 returns 12.
    ''' </summary>
    Friend Shared Function TextAt12624Length40() As String
        Return New String(" "c, 20)
    End Function
    Friend Shared Function TextAt12784Length224() As String
        Return "TextAt12784Length224"
    End Function
    ''' <summary>
    ''' LicenseCode.Save writes its encrypted comma-joined text under this value name.
    ''' </summary>
    Friend Shared Function TextAt12Length6() As String
        Return "TextAt12Length6"
    End Function
    Friend Shared Function TextAt15400Length16() As String
        Return "LblInfo1"
    End Function
    ''' <summary>
    ''' LoadRegistry joins the product key and a numeric subkey name with this backslash to form the
    ''' licence entry's registry path.
    ''' </summary>
    Friend Shared Function TextAt1702Length2() As String
        Return "\"
    End Function
    Friend Shared Function TextAt1920Length28() As String
        Return New String(" "c, 12)
    End Function
    Friend Shared Function TextAt2262Length28() As String
        Return "LblLicenseCode"
    End Function
    Friend Shared Function TextAt2340Length8() As String
        Return "TextAt2340Length8"
    End Function
    Friend Shared Function TextAt2608Length14() As String
        Return "{0},{1}"
    End Function
    ''' <summary>
    ''' A single comma, the same separator LicenseCode.Save passes to String.Join directly.
    ''' </summary>
    Friend Shared Function TextAt272Length2() As String
        Return ","
    End Function
    ''' <summary>
    ''' The screen test looks up the licence code text box by this exact name.
    ''' </summary>
    Friend Shared Function TextAt2914Length38() As String
        Return "LicenseCode_TextBox"
    End Function
    Friend Shared Function TextAt3582Length124() As String
        Return "TextAt3582Length124"
    End Function
    Friend Shared Function TextAt3634Length26() As String
        Return "TextAt3634Length26"
    End Function
    Friend Shared Function TextAt3678Length8() As String
        Return "TextAt3678Length8"
    End Function
    Friend Shared Function TextAt3760Length14() As String
        Return "TextAt3760Length14"
    End Function
    Friend Shared Function TextAt3760Length6() As String
        Return "TextAt3760Length6"
    End Function
    ''' <summary>
    ''' Both this value and TextAt5398Length32 return control or form names as they stand.
    ''' </summary>
    Friend Shared Function TextAt4448Length30() As String
        Return "LicenseForm"
    End Function
    Friend Shared Function TextAt5398Length32() As String
        Return "LicenseGetButton"
    End Function
    Friend Shared Function TextAt560Length16() As String
        Return "TextAt560Length16"
    End Function
    Friend Shared Function TextAt624Length8() As String
        Return "TextAt624Length8"
    End Function
    Friend Shared Function TextAt9832Length270() As String
        Return "TextAt9832Length270"
    End Function
    Friend Shared Function TextAt984Length16() As String
        Return "OkButton"
    End Function

End Class
