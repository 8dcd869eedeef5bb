Imports DRAVOTRA

''' <summary>Signing in, the main window and leaving the program.</summary>
Public Class StartTests
    <Fact>
    Public Sub SigningInOpensTheMainWindowWithTheUserInTheStatusBar()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Dim main = DRAVOTRA.My.MyProject.Forms.FrmAP_Main
                   Assert.True(main.Visible)
                   Assert.False(DRAVOTRA.My.MyProject.Forms.FrmLogin.Visible)
                   Assert.Equal("admin", AllUser.MUserID)
                   ' Contains with an empty name would pass for any status text, which is why the
                   ' next line requires MUserName to be non-empty.
                   Assert.Contains(AllUser.MUserName, main.ToolStripStatusLabel2.Text)
                   Assert.NotEqual("", AllUser.MUserName)
               End Sub)
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsRefusedAndNothingOpens()
        Ui.Run(Sub()
                   ' Open forms are counted first; after the refused sign-in there must be exactly
                   ' one more, the login form itself, so no other window opened.
                   Dim before = Application.OpenForms.Count
                   Dim login As New FrmLogin()
                   login.Show()
                   login.txtUserID.Text = "admin"
                   login.txtPassword.Text = "wrong"
                   Ui.Shown.Clear()
                   login.BtnOK.PerformClick()
                   ' One entry in Shown is the refusal, and the login form stays visible.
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
                   ' count runs the query again each time it is called, so before and after are
                   ' separate reads of admin's rows whose Action starts with the given prefix.
                   Dim count = Function() CInt(Q("SELECT count(*) AS n FROM AP_History WHERE Usr_id = ? AND Action LIKE ?", "admin", "ອອກ%").Fields("n").Value)
                   Dim before = count()
                   DRAVOTRA.My.MyProject.Forms.FrmAP_Main.Close()
                   ' Closing the main window must add exactly one such row.
                   Assert.Equal(before + 1, count())
               End Sub)
    End Sub

    <Fact>
    Public Sub AUserSeesNeitherTheMenusTheirSectionRowsForbidNorTheAdminItems()
        Ui.Run(Sub()
                   CloseMain()
                   AddUser("clerk", "ພະນັກງານ", "pw", "0")
                   ' One Execute runs both statements: the clerk's section rows are wiped, then a
                   ' single row gives ToolStripMenuItem14 Ints 0, so every other item has no row
                   ' at all.
                   MDConnection.Conn.Execute("delete from Ap_Section_Item where Usr_Id='clerk' " &
                       "insert into Ap_Section_Item (Usr_Id, Menu_Nm, Ints) values ('clerk', 'ToolStripMenuItem14', 0)")
                   SignIn("clerk", "pw")
                   Dim main = DRAVOTRA.My.MyProject.Forms.FrmAP_Main
                   Assert.False(main.ToolStripMenuItem14.Available)
                   ' ToolStripMenuItem15 has no row and stays available, so a missing row does not
                   ' hide an item; only the Ints 0 row hides one.
                   Assert.True(main.ToolStripMenuItem15.Available)
                   ' tlsUser is hidden and ToolStripMenuItem12 disabled for this user, and MDEdit
                   ' reads 0.
                   Assert.False(main.tlsUser.Available)
                   Assert.False(main.ToolStripMenuItem12.Enabled)
                   Assert.Equal(0, AllUser.MDEdit)
                   CloseMain()
               End Sub)
    End Sub

    <Fact>
    Public Sub ChangingFromAClerkToTheAdminShowsTheItemsHiddenForTheClerk()
        Ui.Run(Sub()
                   CloseMain()
                   AddUser("clerk", "ພະນັກງານ", "pw", "0")
                   ' The clerk gets Ints 0 rows for both ToolStripMenuItem6 and
                   ' ToolStripMenuItem8.
                   MDConnection.Conn.Execute("delete from Ap_Section_Item where Usr_Id='clerk' " &
                       "insert into Ap_Section_Item (Usr_Id, Menu_Nm, Ints) values ('clerk', 'ToolStripMenuItem6', 0), ('clerk', 'ToolStripMenuItem8', 0)")
                   SignIn("clerk", "pw")
                   Dim main = DRAVOTRA.My.MyProject.Forms.FrmAP_Main
                   Assert.False(main.ToolStripMenuItem6.Available)
                   ' The menu item pressed between the two sign-ins reuses the same main window,
                   ' so item 6 must be made available again for admin rather than stay hidden as
                   ' the clerk left it.
                   main.ປຽນຜໃຊToolStripMenuItem.PerformClick()
                   SignIn("admin", "admin")
                   Assert.True(main.ToolStripMenuItem6.Available)
                   ' Item 8 stays unavailable even for admin, so the expected state here is not
                   ' simply that every item is shown.
                   Assert.False(main.ToolStripMenuItem8.Available)
                   CloseMain()
               End Sub)
    End Sub

    <Fact>
    Public Sub SigningInShowsTheNoticeOfTheDayForTheOffice()
        Ui.Run(Sub()
                   CloseMain()
                   ' Notice N-TODAY runs from yesterday to tomorrow relative to Today, so it is
                   ' current on any run day, and is tied to office 01; old rows with that key are
                   ' deleted first so a rerun starts clean.
                   MDConnection.Conn.Execute("delete from Notifications where certify='N-TODAY' delete from Notifications_Item where certify='N-TODAY' " &
                       "insert into Notifications (certify, from_date, to_date) values ('N-TODAY', '" & Format(Today.AddDays(-1), "yyyy-MM-dd") & "', '" & Format(Today.AddDays(1), "yyyy-MM-dd") & "') " &
                       "insert into Notifications_Item (certify, off_id) values ('N-TODAY', '01')")
                   SignIn("admin", "admin")
                   ' SaleID holds the certify key of the notice found at sign-in.
                   Assert.Equal("N-TODAY", AllUser.SaleID)
                   Dim shown = DRAVOTRA.My.MyProject.Forms.Frm_notifications_Show
                   ' And evaluates all three parts: the window must be visible, its description
                   ' read-only and Button9 hidden.
                   Assert.True(shown.Visible And shown.txt_descrip.ReadOnly And Not shown.Button9.Visible)
                   ' A user of an office without a notice, changed to next, no longer sees it.
                   AddUser("clerk3", "ພະນັກງານ", "pw", "0")
                   ' clerk3 is moved to office 03, which has no Notifications_Item row for
                   ' N-TODAY.
                   Q("UPDATE AP_Users SET Off_id = '03' WHERE Usr_id = 'clerk3'")
                   DRAVOTRA.My.MyProject.Forms.FrmAP_Main.ປຽນຜໃຊToolStripMenuItem.PerformClick()
                   SignIn("clerk3", "pw")
                   ' The same form instance is checked, so clerk3's sign-in must hide the notice
                   ' window that admin's sign-in showed.
                   Assert.False(shown.Visible)
                   ' The notice rows are removed at the end so they do not reach other tests.
                   MDConnection.Conn.Execute("delete from Notifications where certify='N-TODAY' delete from Notifications_Item where certify='N-TODAY'")
               End Sub)
    End Sub
End Class
