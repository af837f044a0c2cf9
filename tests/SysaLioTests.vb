Imports SysaLio

Public Class SysaLioTests

    ''' <summary>
    ''' Clicks BtnAct on a fresh form and returns the result text and whether the button stays
    ''' enabled.
    ''' </summary>
    Private Shared Function CheckThroughTheButton() As (Text As String, ButtonEnabled As Boolean)
        Using form As New EnvironmentTestForm()
            form.Show()
            Dim button = CommonFormTests.Find(Of Button)(form, "BtnAct")
            button.PerformClick()
            Return (CommonFormTests.Find(Of TextBox)(form, "TxtCheckResult").Text, button.Enabled)
        End Using
    End Function

    <Fact>
    Public Sub ConnectButtonReachesTheServer()
        Using New StandIn()
            Dim result = CheckThroughTheButton()
            ' With StandIn running, the first of two attempts succeeds and the button stays
            ' enabled.
            Assert.Contains("(1/2) OK", result.Text)
            Assert.Contains("通信成功", result.Text)
            Assert.True(result.ButtonEnabled)
        End Using
    End Sub

    <Fact>
    Public Sub ConnectButtonReportsFailureAfterItsRetries()
        ' Without a server both attempts run, and the button is left disabled.
        Dim result = CheckThroughTheButton()
        Assert.Contains("(2/2)", result.Text)
        Assert.Contains("通信失敗", result.Text)
        Assert.False(result.ButtonEnabled)
    End Sub

End Class
