Imports DRAVOTRA

''' <summary>Signing in, the main window and leaving the program.</summary>
Public Class StartTests
    Friend Shared Sub SignIn(ByVal user As String, ByVal password As String)
        Dim login = DRAVOTRA.My.MyProject.Forms.FrmLogin
        login.Show()
        login.txtUserID.Text = user
        login.txtPassword.Text = password
        login.BtnOK.PerformClick()
    End Sub

    <Fact>
    Public Sub SigningInOpensTheMainWindowWithTheUserInTheStatusBar()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Dim main = DRAVOTRA.My.MyProject.Forms.FrmAP_Main
                   Assert.True(main.Visible)
                   Assert.False(DRAVOTRA.My.MyProject.Forms.FrmLogin.Visible)
                   Assert.Equal("admin", AllUser.MUserID)
                   Assert.Contains(AllUser.MUserName, main.ToolStripStatusLabel2.Text)
                   Assert.NotEqual("", AllUser.MUserName)
               End Sub)
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsRefusedAndNothingOpens()
        Ui.Run(Sub()
                   Dim before = Application.OpenForms.Count
                   Dim login As New FrmLogin()
                   login.Show()
                   login.txtUserID.Text = "admin"
                   login.txtPassword.Text = "wrong"
                   Ui.Shown.Clear()
                   login.BtnOK.PerformClick()
                   Assert.Equal(1, Ui.Shown.Count)
                   Assert.True(login.Visible)
                   Assert.Equal(before + 1, Application.OpenForms.Count)
                   login.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosingTheMainWindowWritesItsHistoryRow()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Dim count = Function() CInt(MDConnection.Query("SELECT count(*) AS n FROM AP_History WHERE Usr_id = ? AND Action LIKE ?", "admin", "ອອກ%").Fields("n").Value)
                   Dim before = count()
                   DRAVOTRA.My.MyProject.Forms.FrmAP_Main.Close()
                   Assert.Equal(before + 1, count())
               End Sub)
    End Sub
End Class
