' Handles the main MDI window's menu clicks that open report, log, notification and maintenance
' forms. Most handlers follow one pattern: hide Panel2, clear the Apimage flag, attach a form's
' default instance as a maximized MDI child and show it. Two forms open modally instead and block
' the main window until they are closed. The program-update handler writes a row to AP_History
' through the shared ADODB connection Conn, then closes the application and starts an updater
' executable from the program folder. Handlers read shared state from AllUser and from the login
' form FrmLogin.
Imports ADODB

Partial Public Class FrmAP_Main
    Inherits System.Windows.Forms.Form

    Private Sub ToolStripMenuItem9_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem9.Click
        ' Hiding Panel2 and clearing Apimage is repeated in each report handler below. The form is
        ' the project's default instance, so a second click reuses the open window, and a closed
        ' one is recreated on its next access.
        Panel2.Visible = False
        Apimage = False
        FrmRpt_Financial_statment.MdiParent = Me
        ' Maximized, the child fills the MDI client area of this window.
        FrmRpt_Financial_statment.WindowState = FormWindowState.Maximized
        FrmRpt_Financial_statment.Show()
    End Sub

    Private Sub ToolStripMenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem10.Click

    End Sub

    Private Sub ToolStripMenuItem14_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem14.Click
        Panel2.Visible = False
        Apimage = False
        FrmRpt_Financial_Table1.MdiParent = Me
        FrmRpt_Financial_Table1.WindowState = FormWindowState.Maximized
        FrmRpt_Financial_Table1.Show()
    End Sub

    Private Sub ToolStripMenuItem15_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem15.Click
        Panel2.Visible = False
        Apimage = False
        FrmRpt_Financial_Table2.MdiParent = Me
        FrmRpt_Financial_Table2.WindowState = FormWindowState.Maximized
        FrmRpt_Financial_Table2.Show()
    End Sub

    Private Sub ToolStripMenuItem16_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem16.Click
        Panel2.Visible = False
        Apimage = False
        FrmRpt_Financial_Table3.MdiParent = Me
        FrmRpt_Financial_Table3.WindowState = FormWindowState.Maximized
        FrmRpt_Financial_Table3.Show()
    End Sub

    Private Sub ToolStripMenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem19.Click
        Panel2.Visible = False

        Apimage = False
        FrmRpt_Fixacc.MdiParent = Me
        FrmRpt_Fixacc.WindowState = FormWindowState.Maximized
        FrmRpt_Fixacc.Show()
    End Sub

    Private Sub ToolStripMenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem20.Click
        Panel2.Visible = False
        Apimage = False
        FrmRpt_Declining.MdiParent = Me
        FrmRpt_Declining.WindowState = FormWindowState.Maximized
        FrmRpt_Declining.Show()
    End Sub

    Private Sub ToolStripMenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem21.Click
        Panel2.Visible = False
        Apimage = False
        FrmRpt_Acc_payable.MdiParent = Me
        FrmRpt_Acc_payable.WindowState = FormWindowState.Maximized
        FrmRpt_Acc_payable.Show()
    End Sub

    Private Sub ToolStripMenuItem22_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem22.Click
        Panel2.Visible = False
        Apimage = False
        FrmRpt_Budget_Expence.MdiParent = Me
        FrmRpt_Budget_Expence.WindowState = FormWindowState.Maximized
        FrmRpt_Budget_Expence.Show()
    End Sub

    Private Sub ToolStripMenuItem8_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem8.Click

    End Sub

    Private Sub ToolStripMenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem24.Click
        Panel2.Visible = False
        ' Unlike the report handlers above, this one leaves Apimage unchanged and hides the
        ' child's title-bar icon.
        FrmRpt_posted_ledgers_Form2_Original.MdiParent = Me
        FrmRpt_posted_ledgers_Form2_Original.WindowState = FormWindowState.Maximized
        FrmRpt_posted_ledgers_Form2_Original.ShowIcon = False
        FrmRpt_posted_ledgers_Form2_Original.Show()
    End Sub

    Private Sub ລບຂມນທງໝດToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລບຂມນທງໝດToolStripMenuItem.Click
        Panel2.Visible = False
        ' Shown modally rather than as an MDI child, so this handler does not return until the
        ' dialog closes.
        Frm_Delete_ALL.ShowDialog()
    End Sub

    Private Sub ຂມນການໃຊງານLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ຂມນການໃຊງານLogToolStripMenuItem.Click
        Panel2.Visible = False
        ' EditActive is reset to False before the log list opens; Apimage is left as it is.
        AllUser.EditActive = False
        Frm_Log_List.MdiParent = Me
        Frm_Log_List.WindowState = FormWindowState.Maximized
        Frm_Log_List.Show()
    End Sub

    Private Sub ToolStripSeparator68_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripSeparator68.Click

    End Sub

    Private Sub ແຈງການToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ແຈງການToolStripMenuItem.Click
        Panel2.Visible = False
        ' Same reset of EditActive as the log list before showing the notifications list.
        AllUser.EditActive = False
        Frm_notifications_List.MdiParent = Me
        Frm_notifications_List.WindowState = FormWindowState.Maximized
        Frm_notifications_List.Show()
    End Sub

    Private Sub ToolStripMenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem23.Click
        ' Opens modally without hiding Panel2 or touching Apimage.
        Frm_mformat.ShowDialog()
    End Sub

    Private Sub ປບປງລະບບToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ປບປງລະບບToolStripMenuItem.Click
        ' certify is written as an empty string and ActDate takes the database server's clock
        ' through Getdate(). Action is fixed Lao text split by zero-width spaces (U+200B). amt is
        ' spliced into the text as the literal 0 rather than bound, so only five placeholders
        ' remain.
        Dim sql As String = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to,amt,LastUser, pcName)  VALUES(N'', Getdate(),  N'ອັບ" & ChrW(&H200B) & "ເດດ" & ChrW(&H200B) & "ໂປ" & ChrW(&H200B) & "ແກມ' , ?, ?, ?, " + 0.ToString + ", ?, ?)"
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = Conn
        cmd.CommandText = sql
        ' ADODB binds these to the ? placeholders by position, not by name. The append order must
        ' therefore match the column order: Usr_id, off_nm, longin_to, then LastUser and pcName
        ' after the literal amt.
        cmd.Parameters.Append(cmd.CreateParameter("Usr_id", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 4000, FrmLogin.txtUserID.Text))
        cmd.Parameters.Append(cmd.CreateParameter("off_nm", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 4000, FrmLogin.txtdp.Text))
        cmd.Parameters.Append(cmd.CreateParameter("longin_to", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 4000, FrmLogin.Cmb_Depart.Text))
        cmd.Parameters.Append(cmd.CreateParameter("LastUser", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 4000, AllUser.MUserName))
        ' Unlike the other four, pcName is sent as a non-Unicode adVarChar.
        cmd.Parameters.Append(cmd.CreateParameter("pcName", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, 4000, AllUser.COMPUTER_NM))
        ' Runs on the shared connection Conn. If the insert throws, the handler stops here, so the
        ' application neither exits nor starts the updater.
        cmd.Execute()
        ' Application.Exit asks the message loops to close and then returns, so the next line
        ' still runs and launches the updater from the program's own folder.
        System.Windows.Forms.Application.Exit()
        Process.Start(My.Application.Info.DirectoryPath + "\Update File.exe")
    End Sub

    Private Sub ລາຍງານການເງນToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍງານການເງນToolStripMenuItem.Click

    End Sub

    Private Sub ໃບດນດຽງປະຈຳf6ຫອງToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບດນດຽງປະຈຳf6ຫອງToolStripMenuItem.Click

    End Sub

End Class
