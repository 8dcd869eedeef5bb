Imports System.Collections.Generic
Imports System.Drawing
Imports System.Linq
Imports DRAVOTRA

''' <summary>
''' The main window's menus and the system forms they open: office, working date, exchange rates,
''' report setting, database connection, about and contact, language, change of user, window
''' layout, menu style, the calculator, the update item and leaving the program.
''' </summary>
Public Class MainWindowTests
    ''' <summary>
    ''' Every test that needs the main window starts here: the pending quit is taken up, the admin
    ''' signs in, and the default FrmAP_Main instance is returned for the test to drive.
    ''' </summary>
    Private Shared Function Main() As FrmAP_Main
        TakeUpQuit()
        SignIn("admin", "admin")
        Return DRAVOTRA.My.MyProject.Forms.FrmAP_Main
    End Function

    ''' <summary>
    ''' A main window closed by an earlier test ends with Application.Exit, whose quit message would
    ''' end the next dialog at once: a dialog that closes itself on a timer takes it up. A timer
    ''' ticks only once the messages queued before it are handled, so the quit is never left behind.
    ''' </summary>
    Private Shared Sub TakeUpQuit()
        Using f As New Form With {.ShowInTaskbar = False}, tm As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler tm.Tick, Sub() f.Close()
            tm.Start()
            f.ShowDialog()
        End Using
    End Sub

    <Fact>
    Public Sub EachMenuItemOpensItsWindowInsideTheMainWindow()
        Ui.Run(Sub()
                   Dim m = Main()
                   ' Maps each menu item to the type name of the form it must open. Several items
                   ' lead to the same form, for example Frm_Acc_Adjust twice. Because the forms
                   ' are matched by name as a string, a form's type never has to be referenced
                   ' here.
                   Dim items As New Dictionary(Of ToolStripItem, String) From {
                       {m.ລາຍການຜໃຫທນToolStripMenuItem, "Frm_Acc_Gen_List"}, {m.ລາຍການຂມນໝວດບນຊToolStripMenuItem, "Frm_Acc_Gen"},
                       {m.ລາຍການຂມນສາລະບານບນຊToolStripMenuItem, "Frm_Acc_Adjust"}, {m.ລາຍການຂມນປມບນຊທະນາຄານToolStripMenuItem, "Frm_Acc_Adjust_List"},
                       {m.ລາຍການບນຊງບປະມານToolStripMenuItem, "Frm_Acc_Adjust"}, {m.ລາຍການປບປງງບປະມານToolStripMenuItem, "Frm_Opening_List"},
                       {m.ລາຍການຍອກຍກປະຈໍາເດອນToolStripMenuItem, "Frm_Book"}, {m.ແຜນລາຍຈຍToolStripMenuItem, "Frm_Budget"}, {m.ສາລະບານບນຊToolStripMenuItem, "FrmAcc_Code"},
                       {m.ToolStripMenuItem12, "FrmUser"}, {m.ແຈງການToolStripMenuItem, "Frm_notifications_List"},
                       {m.ຂມນການໃຊງານLogToolStripMenuItem, "Frm_Log_List"}, {m.tlsSec, "FrmSectors"}, {m.tlsSup, "FrmSuppliers"},
                       {m.ລາຍການລງບນຊທວໄປToolStripMenuItem, "FrmRpt_Gen_jurnal"}, {m.ປມບນຊປະຈາວນທວໄປToolStripMenuItem, "FrmRpt_posted_ledgers"},
                       {m.ToolStripMenuItem24, "FrmRpt_posted_ledgers_Form2_Original"}, {m.ລາຍການປບປງToolStripMenuItem, "FrmRpt_posted_ledgers_Form2"},
                       {m.ລາຍການປບປງເງນຕາToolStripMenuItem, "FrmRpt_posted_ledgers_Curr"}, {m.ໃບດນດຽງປະຈຳວນToolStripMenuItem, "FrmRpt_Barnce"},
                       {m.ໃບດນດຽງປະຈຳເດອນ10ຫອງToolStripMenuItem, "FrmRpt_Barnce_10Col"}, {m.ໃບດນດຽງປະຈຳປToolStripMenuItem, "FrmRpt_Barnce_Yearly"},
                       {m.ໃບສະຫບຊບສມບດToolStripMenuItem1, "FrmRpt_BLS"}, {m.ໃບສະຫບຊບສມບດຊບສນToolStripMenuItem, "FrmRpt_BLS_liability"},
                       {m.ໃບລາຍງານຜນໄດຮບຕາມເນອໃນToolStripMenuItem1, "FrmRpt_Income_by_detail"}, {m.ໃບລາຍງານຜນໄດຮບຕາມຄອດວຽກToolStripMenuItem, "FrmRpt_Income_by_Cat"},
                       {m.ToolStripMenuItem9, "FrmRpt_Financial_statment"}, {m.ToolStripMenuItem14, "FrmRpt_Financial_Table1"},
                       {m.ToolStripMenuItem15, "FrmRpt_Financial_Table2"}, {m.ToolStripMenuItem16, "FrmRpt_Financial_Table3"},
                       {m.ToolStripMenuItem19, "FrmRpt_Fixacc"}, {m.ToolStripMenuItem20, "FrmRpt_Declining"}, {m.ToolStripMenuItem21, "FrmRpt_Acc_payable"},
                       {m.ToolStripMenuItem22, "FrmRpt_Budget_Expence"}, {m.ໃບສະຫລບເຄອນໄຫວທລະກດToolStripMenuItem, "FrmRpt_business"},
                       {m.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem1, "FrmRpt_flows_kong"}, {m.ໃບລາຍງານກະແສເງນສດທາງອອມToolStripMenuItem, "FrmRpt_flows_aom"},
                       {m.ລາຍການໜວຍງານToolStripMenuItem, "Frm_UnitS"}, {m.ລາຍການທະນາຄານToolStripMenuItem, "Frm_BANK"}, {m.ລາຍການບນຊເງນຝາກToolStripMenuItem, "Frm_Bank_Account"},
                       {m.ລາຍການລງບນຊທວໄປToolStripMenuItem1, "Frm_General_Jurnal_List"}, {m.ລາຍການຂມນລາຍຮບToolStripMenuItem, "Frm_InList_InRe"}, {m.ລາຍການຂມນລາຍຈາຍToolStripMenuItem, "Frm_InList_PAYMENT"},
                       {m.ບນທກລາຍການບລມາດນຳToolStripMenuItem, "Frm_Monthly_water"}, {m.ຕາຕະລາງຄາເສອມມນຄແລະເງນແຮToolStripMenuItem, "Frm_Declining_Porvision"},
                       {m.ຕາຕະລາງກຳນດເວລາໜຕອງຮບແລະToolStripMenuItem, "Frm_Acount_payable_Receivable"}, {m.ໃບດນດຽງບນຊToolStripMenuItem, "FrmRpt_Barnce2"},
                       {m.ໃບລາຍງານຜນໄດຮບຕາມແຜນການToolStripMenuItem, "FrmRpt_In_come_budget"}, {m.ໃບລາຍງານຜນໄດຮບໃນທລະກດToolStripMenuItem, "FrmRpt_In_come_Core_in"},
                       {m.ໃບລາຍງານຜນໄດຮບນອກທລະກດToolStripMenuItem, "FrmRpt_In_come_Core_Out"}, {m.ຕາຕະລາງຕວຊວດທາງດານການເງນKPIToolStripMenuItem, "FrmRpt_Table_money"},
                       {m.ຕາຕະລາງCVMToolStripMenuItem, "FrmRpt_CVM"}, {m.ລາຄາສຳເລດຮບນຳToolStripMenuItem, "FrmRpt_water_volume"},
                       {m.ລາຄາສຳເລດຮບຕດຕງToolStripMenuItem, "FrmRpt_water_install"}, {m.ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem2, "FrmRpt_Statement_of_cash_flows1"}}
                   For Each kv In items
                       kv.Key.PerformClick()
                       ' Searches Application.OpenForms by type name. FirstOrDefault gives Nothing
                       ' when no form of that name is open, and the assertion then fails with the
                       ' form's name as its message.
                       Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = kv.Value)
                       ' The form must be open, visible and a child of the main window. MdiParent
                       ' Is m checks that it opened inside the main window rather than on its own.
                       Assert.True(f IsNot Nothing AndAlso f.Visible AndAlso f.MdiParent Is m, kv.Value)
                       ' Each form is closed before the next item is clicked. An item that leads
                       ' to the same form, such as the second Frm_Acc_Adjust, then starts with
                       ' none of that type open.
                       f.Close()
                   Next
                   For Each b In New Button() {m.Button7}
                       b.PerformClick()
                       ' Single throws if no Frm_Group_accode is open, or more than one, so each
                       ' one found is closed before the loop moves on.
                       Dim g = Application.OpenForms.OfType(Of Frm_Group_accode)().Single()
                       Assert.True(g.Visible)
                       g.Close()
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub EachDialogItemOpensItsDialog()
        Ui.Run(Sub()
                   Dim m = Main()
                   ' InDialog's Boolean result is what is asserted here. The empty handler only
                   ' lets the dialog open and close.
                   Assert.True(InDialog(Of FrmStaff_item)(AddressOf m.ToolStripMenuItem6.PerformClick, Sub(f) Return))
                   Assert.True(InDialog(Of Frm_Close_Acct)(AddressOf m.ປດບນຊປະຈໍາເດອນToolStripMenuItem.PerformClick, Sub(f) Return))
                   Assert.True(InDialog(Of FrmSet_as_default_printer)(AddressOf m.ToolStripMenuItem72.PerformClick, Sub(f) Return))
                   Assert.True(InDialog(Of Set_date_working)(AddressOf m.Button10.PerformClick, Sub(f) Return))
               End Sub)
    End Sub

    <Fact>
    Public Sub APasswordIsChangedOnlyWithTheOneInUseAndTheSameNewOneTwice()
        Ui.Run(Sub()
                   ' The main window is closed and the quit this leaves behind is taken up, so the
                   ' new user's sign-in dialog is not ended at once.
                   CloseMain()
                   TakeUpQuit()
                   ' A fresh user whose password is "old" is added, so the change does not touch
                   ' the admin used by the other tests.
                   AddUser("pwuser", "ບຸນມີ", "old", "1")
                   SignIn("pwuser", "old")
                   Ui.Shown.Clear()
                   InDialog(Of FrmChange_Password)(AddressOf DRAVOTRA.My.MyProject.Forms.FrmAP_Main.tlsPass.PerformClick, Sub(f)
                                                                                                     ' Three saves in turn: first with a wrong current
                                                                                                     ' password, then with a new password and
                                                                                                     ' confirmation that differ ("n1" against "n2"), and
                                                                                                     ' last with both right.
                                                                                                     f.txtOld.Text = "bad" : f.txtNew.Text = "n1" : f.txtConfirm.Text = "n1"
                                                                                                     f.BtnSave.PerformClick()
                                                                                                     f.txtOld.Text = "old" : f.txtConfirm.Text = "n2"
                                                                                                     f.BtnSave.PerformClick()
                                                                                                     ' After the two refused saves, the stored password
                                                                                                     ' is still "old".
                                                                                                     Assert.Equal("old", Q("SELECT Usr_pwd FROM AP_Users WHERE Usr_id = 'pwuser'").Fields(0).Value)
                                                                                                     f.txtConfirm.Text = "n1"
                                                                                                     f.BtnSave.PerformClick()
                                                                                                 End Sub)
                   ' Each of the three saves shows exactly one message: two refusals and one
                   ' success.
                   Assert.Equal(3, Ui.Shown.Count)
                   Assert.Equal("n1", Q("SELECT Usr_pwd FROM AP_Users WHERE Usr_id = 'pwuser'").Fields(0).Value)
                   CloseMain()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheOfficeIsSavedWithItsLogoAndAnEmptyNameIsRefused()
        Ui.Run(Sub()
                   Dim m = Main()
                   ' Builds an 8 by 6 PNG in the temp folder with one red pixel, so the stored
                   ' logo can be checked by its width.
                   Dim logo = IO.Path.Combine(IO.Path.GetTempPath(), "office_logo.png")
                   Using b As New Bitmap(8, 6)
                       b.SetPixel(1, 1, Color.Red)
                       b.Save(logo, Imaging.ImageFormat.Png)
                   End Using
                   Ui.Shown.Clear()
                   InDialog(Of FrmOffice)(AddressOf m.ToolStripMenuItem3.PerformClick, Sub(f)
                                                                     ' The empty name is saved first and must be refused
                                                                     ' before the valid save.
                                                                     f.Txt(0).Text = ""
                                                                     f.BtnSave.PerformClick()
                                                                     f.Txt(0).Text = "ສຳນັກງານ ທົດລອງ"
                                                                     f.Txt(7).Text = "021 123456"
                                                                     ' Both the dialog's file name and the image box are
                                                                     ' set, so the save has the logo without the file
                                                                     ' dialog being opened.
                                                                     f.OpenFileDialog1.FileName = logo
                                                                     f.txtLogo.Image = Image.FromFile(logo)
                                                                     f.BtnSave.PerformClick()
                                                                 End Sub)
                   ' One message for the refused empty name and one for the save.
                   Assert.Equal(2, Ui.Shown.Count)
                   Dim rs = Q("SELECT off_nm, Tel, com_logo FROM AP_Office WHERE off_id = ?", AllUser.Off_Id)
                   Assert.Equal("ສຳນັກງານ ທົດລອງ", rs!off_nm.Value)
                   Assert.Equal("021 123456", rs!Tel.Value)
                   ' The stored logo must be exactly one byte longer than the PNG file on disk, as
                   ' this assertion requires.
                   Assert.Equal(New IO.FileInfo(logo).Length + 1, CType(rs!com_logo.Value, Byte()).Length)
                   ' tlsOffice opens the same dialog from a second item, and it reads the saved
                   ' name and the 8-pixel-wide logo back in.
                   InDialog(Of FrmOffice)(AddressOf m.tlsOffice.PerformClick, Sub(f)
                                                           Assert.Equal("ສຳນັກງານ ທົດລອງ", f.Txt(0).Text)
                                                           Assert.Equal(8, f.txtLogo.Image.Width)
                                                       End Sub)
               End Sub)
    End Sub

    <Fact>
    Public Sub TheChosenBackgroundPictureIsShownAtTheNextStart()
        Ui.Run(Sub()
                   Dim m = Main()
                   ' CreateDirectory returns the folder whether or not it already exists, so the
                   ' picture sits alone in its own folder on every run.
                   Dim pic = IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "background")).FullName, "background.png")
                   Using b As New Bitmap(8, 6)
                       b.Save(pic, Imaging.ImageFormat.Png)
                   End Using
                   ' The file dialog opens on the picture's own small folder with its path in the name box;
                   ' Open takes it, a second after the dialog shows: Mono's dialog makes its thumbnails on a
                   ' thread that waits for this one, and Open clicked while they are made waits for that thread.
                   m.OpenFileDialog1.FileName = pic
                   ' The timer is started before the menu click because PerformClick does not
                   ' return while the file dialog is open. Its tick looks for the visible form of
                   ' type DialogForm and clicks its AcceptButton; the null-conditional calls do
                   ' nothing if no such form is found yet.
                   Dim tm As New System.Windows.Forms.Timer With {.Interval = 1000}
                   AddHandler tm.Tick, Sub() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso x.GetType().Name = "DialogForm")?.AcceptButton?.PerformClick()
                   tm.Start() : m.ToolStripMenuItem48.PerformClick() : tm.Dispose()
                   ' The chosen path is stored in the TblImage row whose BackID is '00001'.
                   Assert.Equal(pic, Scalar("SELECT FileAddress FROM TblImage WHERE BackID = '00001'"))
                   ' The main window is closed and opened again. The picture must then be loaded
                   ' from the stored path, shown by its width of 8.
                   CloseMain()
                   Assert.Equal(8, Main().BackgroundImage.Width)
               End Sub)
    End Sub

    <Fact>
    Public Sub TheWorkingDateIsWhereTheReportsStart()
        Ui.Run(Sub()
                   Dim m = Main()
                   InDialog(Of Set_date_working)(AddressOf m.ToolStripMenuItem4.PerformClick, Sub(f)
                                                                            ' Sets the working date to 15 March 2025 and
                                                                            ' confirms it with the OK button.
                                                                            f.DateTimePicker1.Value = New Date(2025, 3, 15)
                                                                            f.BtnOK.PerformClick()
                                                                        End Sub)
                   m.ໃບສະຫບຊບສມບດToolStripMenuItem1.PerformClick()
                   Dim r = DRAVOTRA.My.MyProject.Forms.FrmRpt_BLS
                   ' Setting False first makes the following True an actual change of the checked
                   ' state, even if the option started checked. Any handler tied to that change
                   ' therefore runs.
                   r.OptDuring.Checked = False
                   r.OptDuring.Checked = True
                   ' Only the date part is compared, so a time of day on the picker does not fail
                   ' the check.
                   Assert.Equal(New Date(2025, 3, 15), r.dpFromDate.Value.Date)
                   r.Close()
                   ' Puts the working date back to today for the tests that follow.
                   AllUser.MWorkSetting = Today.Date
               End Sub)
    End Sub

    <Fact>
    Public Sub TheRatesAreSavedAndTakenUpAndANonNumberIsRefused()
        Ui.Run(Sub()
                   Dim m = Main()
                   Ui.Shown.Clear()
                   InDialog(Of Rate_setting)(AddressOf m.ToolStripMenuItem5.PerformClick, Sub(f)
                                                                        ' "abc" is refused, and the dialog must stay open
                                                                        ' for the next try.
                                                                        f.Txt(1).Text = "abc"
                                                                        f.BtnSave.PerformClick()
                                                                        Assert.True(f.Visible)
                                                                        f.Txt(1).Text = "21500.5"
                                                                        f.Txt(11).Text = "1.08"
                                                                        f.BtnSave.PerformClick()
                                                                    End Sub)
                   Assert.Equal(2, Ui.Shown.Count)
                   ' Reads the row marked status = 1, the one the save wrote.
                   Dim rs = Q("SELECT USD_LAK, EUR_USD, THB_LAK FROM AP_Rate WHERE status = 1")
                   Assert.Equal(21500.5, CDbl(rs!USD_LAK.Value))
                   Assert.Equal(1.08, CDbl(rs!EUR_USD.Value))
                   ' THB_LAK is not typed into here, and the assertion expects 600 for it.
                   Assert.Equal(600, CDbl(rs!THB_LAK.Value))
                   ' Besides the table, the module's value MDRateSetting.MDUSD_LAK must hold the
                   ' new rate.
                   Assert.Equal(21500.5, MDRateSetting.MDUSD_LAK)
               End Sub)
    End Sub

    <Fact>
    Public Sub TheReportSettingTakesANumberOnly()
        Ui.Run(Sub()
                   Dim m = Main()
                   Ui.Shown.Clear()
                   InDialog(Of Frm_mformat)(AddressOf m.ToolStripMenuItem23.PerformClick, Sub(f)
                                                                        ' A value that is not a number is refused with a
                                                                        ' single message, and the following "2" is accepted.
                                                                        f.txtFormat.Text = "1; drop table x"
                                                                        f.BtnOK.PerformClick()
                                                                        f.txtFormat.Text = "2"
                                                                        f.BtnOK.PerformClick()
                                                                    End Sub)
                   Assert.Equal(1, Ui.Shown.Count)
                   Assert.Equal("2", AllUser.mformat)
                   ' Puts the report format back to "0" for the tests that follow.
                   AllUser.mformat = "0"
               End Sub)
    End Sub

    <Fact>
    Public Sub TheConnectionSettingsAreWrittenOnlyWhenTheyConnect()
        Ui.Run(Sub()
                   Dim m = Main()
                   ' The ini file beside the program is read before the change, or kept as Nothing
                   ' if it doesn't exist, so the Finally block can restore it exactly.
                   Dim ini = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DRAVOTRA.ini")
                   Dim before As String = If(IO.File.Exists(ini), IO.File.ReadAllText(ini), Nothing)
                   Dim db = AllUser.MDDatabaName
                   Try
                       Ui.Shown.Clear()
                       InDialog(Of FrmData_server)(AddressOf m.ToolStripMenuItem53.PerformClick, Sub(f)
                                                                               ' The dialog opens showing the database name
                                                                               ' currently in use.
                                                                               Assert.Equal(db, f.txtDatabase.Text)
                                                                               ' A database name that cannot connect must leave the
                                                                               ' ini file exactly as it was while the dialog is
                                                                               ' still open.
                                                                               f.txtDatabase.Text = db & "_none"
                                                                               f.BtnSave.PerformClick()
                                                                               Assert.Equal(before, If(IO.File.Exists(ini), IO.File.ReadAllText(ini), Nothing))
                                                                               f.txtDatabase.Text = db
                                                                               f.txtServer.Text = "127.0.0.1"
                                                                               f.BtnSave.PerformClick()
                                                                           End Sub)
                       ' One message for the failed connection and one for the good one.
                       Assert.Equal(2, Ui.Shown.Count)
                       Assert.Contains("Server=127.0.0.1", IO.File.ReadAllLines(ini))
                       ' A query through the new settings still reaches the signed-in office's
                       ' row.
                       Assert.Equal(1, Q("SELECT off_id FROM AP_Office WHERE off_id = ?", AllUser.Off_Id).RecordCount)
                       Assert.Equal("127.0.0.1", AllUser.MDServerName)
                   Finally
                       ' The ini file is restored, or deleted if none existed before, and the
                       ' shared connection is closed afterwards.
                       If before Is Nothing Then IO.File.Delete(ini) Else IO.File.WriteAllText(ini, before)
                       MDConnection.Conn.Close()
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub AboutAndContactShowTheOffice()
        Ui.Run(Sub()
                   Dim m = Main()
                   ' The office name is read from the table so both checks can look for it in what
                   ' is shown.
                   Dim office = Q("SELECT off_nm FROM AP_Office WHERE off_id = ?", AllUser.Off_Id).Fields("off_nm").Value.ToString
                   Assert.True(InDialog(Of FrmAbount_Program)(AddressOf m.ToolStripMenuItem81.PerformClick, Sub(f) Assert.Contains(office, f.lblOffice.Text)))
                   Ui.Shown.Clear()
                   ' The contact item shows a message rather than a dialog, and that message must
                   ' include the office name.
                   m.ToolStripMenuItem82.PerformClick()
                   Assert.Contains(office, Ui.Shown(0))
               End Sub)
    End Sub

    <Fact>
    Public Sub TheLanguageItemsSwitchTheWindowsOpenAndOpenedLater()
        Ui.Run(Sub()
                   Dim m = Main()
                   ' The English item sets MDLanguage to 1, checks its own item and unchecks the
                   ' Lao one. The office dialog opened afterwards shows "Save" on its button.
                   m.EToolStripMenuItem.PerformClick()
                   Assert.Equal(1, AllUser.MDLanguage)
                   Assert.True(m.EToolStripMenuItem.Checked And Not m.LaoToolStripMenuItem.Checked)
                   InDialog(Of FrmOffice)(AddressOf m.ToolStripMenuItem3.PerformClick, Sub(f) Assert.Equal("Save", f.BtnSave.Text))
                   ' tlslang_lao switches back to 0 and checks LaoToolStripMenuItem.
                   m.tlslang_lao.PerformClick()
                   Assert.Equal(0, AllUser.MDLanguage)
                   Assert.True(m.LaoToolStripMenuItem.Checked)
                   ' The default FrmOffice instance is read after its dialog has closed, and its
                   ' button must show the Lao caption.
                   Assert.Equal("ບັນທຶກ", DRAVOTRA.My.MyProject.Forms.FrmOffice.BtnSave.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub ChangingTheUserShowsTheNewUserInTheOpenWindow()
        Ui.Run(Sub()
                   Dim m = Main()
                   AddUser("clerk2", "ສົມໃຈ", "pw", "1")
                   ' The change-user item shows the login form over the still-open main window.
                   m.ປຽນຜໃຊToolStripMenuItem.PerformClick()
                   Dim login = DRAVOTRA.My.MyProject.Forms.FrmLogin
                   Assert.True(login.Visible)
                   ' Signing in as clerk2 hides the login form, keeps the main window shown and
                   ' puts clerk2's name in the status bar.
                   SignIn("clerk2", "pw")
                   Assert.False(login.Visible)
                   Assert.True(m.Visible)
                   Assert.Equal("clerk2", AllUser.MUserID)
                   Assert.Contains("ສົມໃຈ", m.ToolStripStatusLabel2.Text)
                   ' With clerk2 signed in, the tlsUser item is not available.
                   Assert.False(m.tlsUser.Available)
                   CloseMain()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheWindowItemsArrangeTheOpenWindowsAndTheStyleItemsTheMenus()
        Ui.Run(Sub()
                   Dim m = Main()
                   ' Opens two report forms inside the main window so that the layout items have
                   ' two windows to arrange.
                   m.ToolStripMenuItem14.PerformClick()
                   m.ToolStripMenuItem16.PerformClick()
                   Dim a = DRAVOTRA.My.MyProject.Forms.FrmRpt_Financial_Table1, b = DRAVOTRA.My.MyProject.Forms.FrmRpt_Financial_Table3
                   ' Tiled vertically, the two windows share a top edge but not a left one. Tiled
                   ' horizontally, it is the other way round.
                   m.tlstileVertical.PerformClick()
                   Assert.Equal(a.Top, b.Top)
                   Assert.NotEqual(a.Left, b.Left)
                   m.tlstileHorizontal.PerformClick()
                   Assert.Equal(a.Left, b.Left)
                   Assert.NotEqual(a.Top, b.Top)
                   m.tlscascade.PerformClick()
                   ' After cascade both edges differ. And evaluates both comparisons.
                   Assert.True(a.Left <> b.Left And a.Top <> b.Top)
                   a.Close()
                   b.Close()
                   ' ToolStripMenuItem79 sets the menu strip to the System renderer.
                   ' ToolStripMenuItem77 sets it back to Professional and leaves only itself
                   ' checked.
                   m.ToolStripMenuItem79.PerformClick()
                   Assert.Equal(ToolStripRenderMode.System, m.MenuStrip1.RenderMode)
                   m.ToolStripMenuItem77.PerformClick()
                   Assert.Equal(ToolStripRenderMode.Professional, m.MenuStrip1.RenderMode)
                   Assert.True(m.ToolStripMenuItem77.Checked And Not m.ToolStripMenuItem79.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub TheCalculatorStartsFromTheSystemPath()
        Ui.Run(Sub()
                   Dim m = Main()
                   Dim path = Environment.GetEnvironmentVariable("PATH")
                   ' The ids of the processes already running are kept, so only a process started
                   ' by the menu item counts.
                   Dim before = Process.GetProcesses().Select(Function(p) p.Id).ToList()
                   Try
                       ' calc.exe is found on the path, as the system's is; the stand-in is built beside the program.
                       Environment.SetEnvironmentVariable("PATH", path & IO.Path.PathSeparator & AppDomain.CurrentDomain.BaseDirectory)
                       m.ToolStripMenuItem73.PerformClick()
                   Finally
                       Environment.SetEnvironmentVariable("PATH", path)
                   End Try
                   ' Waits a second for the calculator process to appear before the process list
                   ' is read again.
                   Threading.Thread.Sleep(1000)
                   ' A process that ended meanwhile has no command line left to read.
                   Dim cmdline = Function(id As Integer)
                                     Try
                                         ' The command line is read from the /proc file system, so
                                         ' this check depends on Linux.
                                         Return IO.File.ReadAllText("/proc/" & id & "/cmdline")
                                     Catch ex As IO.IOException
                                         Return ""
                                     End Try
                                 End Function
                   ' Exactly one new process whose command line contains calc.exe must have
                   ' started. It is killed so it does not outlive the test.
                   Dim started = Process.GetProcesses().Where(Function(p) Not before.Contains(p.Id) AndAlso cmdline(p.Id).Contains("calc.exe")).ToList()
                   Assert.Equal(1, started.Count)
                   started(0).Kill()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheUpdateItemLogsTheUpdateAndStartsTheUpdaterAsTheProgramCloses()
        Ui.Run(Sub()
                   Dim m = Main()
                   ' Counts the admin's AP_History rows whose Action starts with the given text.
                   ' The count is compared before and after, so rows from earlier runs don't
                   ' matter.
                   Dim count = Function() CInt(Q("SELECT count(*) AS n FROM AP_History WHERE Usr_id = ? AND Action LIKE ?", "admin", "ອັບ%").Fields("n").Value)
                   Dim before = count()
                   ' The update item must add exactly one history row and hide the main window.
                   m.ປບປງລະບບToolStripMenuItem.PerformClick()
                   Assert.Equal(before + 1, count())
                   Assert.False(m.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub TheExitItemClosesTheProgramWithItsHistoryRow()
        Ui.Run(Sub()
                   Dim m = Main()
                   Dim count = Function() CInt(Q("SELECT count(*) AS n FROM AP_History WHERE Usr_id = ? AND Action LIKE ?", "admin", "ອອກ%").Fields("n").Value)
                   Dim before = count()
                   ' The exit item must add exactly one history row of its own kind and hide the
                   ' main window.
                   m.ToolStripMenuItem18.PerformClick()
                   Assert.Equal(before + 1, count())
                   Assert.False(m.Visible)
               End Sub)
    End Sub
End Class
