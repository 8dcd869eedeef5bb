' Drives the main MDI window from load to exit. On load it applies the language, stores the
' machine name and work date, and hides menus, with admin-only items set from AllUser.MD_STUSER.
' It then reads the currency, disables buttons from the user's section rows, and opens the
' notifications view when the user's office has one running today. Closing first asks a Yes/No
' question, and only after Yes does FormClosed write an exit row to AP_History and end the
' program. The AllUser values filled at login and load are shared by these handlers and by the SQL
' they build.
Imports ADODB
Partial Public Class FrmAP_Main
    Inherits System.Windows.Forms.Form

    Private Sub FrmAP_Main_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Dim Sql As String

        ' Quotes in each text value are doubled so they stay inside their N'...' literal; certify
        ' is left empty, amt is 0 and the time comes from the server's GETDATE.
        Sql = " insert into AP_History " & _
               "(certify,ActDate, Action, Usr_id,off_nm,longin_to,amt,LastUser, pcName) " & _
               " VALUES(N'', Getdate(),  N'ອອກ​ຈາກ​ໂປ​ແກມ' , N'" & Replace(FrmLogin.txtUserID.Text, "'", "''") & "', " & _
               "N'" & Replace(FrmLogin.txtdp.Text, "'", "''") & "', N'" & Replace(FrmLogin.Cmb_Depart.Text, "'", "''") & "', " & 0 & ", " & _
               "N'" & Replace(AllUser.MUserName, "'", "''") & "', " & _
               "'" & Replace(AllUser.COMPUTER_NM, "'", "''") & "')"
        MDConnection.Conn.Execute(Sql)


        ' Ends the whole program, not just this form, and only after the history row has been
        ' written.
        Application.Exit()
    End Sub

    Private Sub FrmAP_Main_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If MessageBox.Show("ທ່ານຕ້ອງການອອກຈາກໂປຼແກຣມນີ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            Exit Sub
        Else
            ' Cancelling keeps the window open, so FormClosed and its history insert do not run.
            e.Cancel = True
        End If


    End Sub

    Private Sub FrmAP_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LaoToolStripMenuItem.Checked = True
        AllUser.Lang = False

        ' Language data is loaded before SetControlText so the controls get translated text; the
        ' fixed texts set later in this method override the translation for those two menu items.
        MultiLangauge.LoadLng()
        MultiLangauge.Loadlang()
        MultiLangauge.SetControlText(Me)
        MultiLangauge.ChgChildForm()

        ToolStripMenuItem23.Text = "ຕັ້ງຄ່າ ສຳປະສິດ"
        AllUser.MWorkSetting = Today.Date
        Label1.Text = FrmLogin.txt_Depart_id.Text
        ' Stored here because both the status bar and the exit history row read it.
        AllUser.COMPUTER_NM = System.Environment.MachineName.ToString
        MuHideMenu.HideMenu()
        AllUser.MDForMain = "brimetro"
        ' The form must be a container before the notifications form is given it as MdiParent
        ' further down.
        Me.IsMdiContainer = True
        Me.WindowState = FormWindowState.Maximized
        LoadBackground()

        ToolStripStatusLabel2.Text = " ຊື່ຜູ້ນໍາໃຊ້ :  " & AllUser.MUserName & "  |"
        ToolStripStatusLabel3.Text = " ໃຊ້ໃນນາມ :  " & AllUser.Mpermiss & "  |"
        ToolStripStatusLabel4.Text = " ຊື່ຄອມພີວເຕີ :  " & AllUser.COMPUTER_NM & "  |"
        ToolStripStatusLabel5.Text = " ວັນທີ :  " & Format(Date.Today, "dd/MM/yyyy") & "  |"
        ToolStripStatusLabel7.Text = AllUser.MD_SE
        ' Only an exact match on "Admin" shows the user tool, the log, the delete-all and the
        ' announcement items; any other value hides them.
        If AllUser.MD_STUSER = "Admin" Then
            tlsUser.Visible = True
            ລບຂມນທງໝດToolStripMenuItem.Visible = True 'Admin
            ຂມນການໃຊງານLogToolStripMenuItem.Visible = True
            ແຈງການToolStripMenuItem.Visible = True
        Else
            ຂມນການໃຊງານLogToolStripMenuItem.Visible = False
            tlsUser.Visible = False
            ລບຂມນທງໝດToolStripMenuItem.Visible = False 'Admin
            ແຈງການToolStripMenuItem.Visible = False
        End If
        Call Load_Curr()

        Call load_hiden_Bt()
        If AllUser.MD_STUSER = "Admin" Then
            ToolStripMenuItem12.Enabled = True
        Else
            ToolStripMenuItem12.Enabled = False
        End If

        Sql = " AND Notifications.from_date  BETWEEN '" & Format(DateTime.Today, "yyyy-MM-dd") & "' and  '" & Format(DateTime.Today, "yyyy-MM-dd") & "'   "
        Dim dfrom As Integer = 0
        Dim dTo As Integer = 0
        Dim cMonth As Integer = 0
        dfrom = Format(DateTime.Today, "dd")
        dTo = Format(DateTime.Today, "dd")
        cMonth = Format(DateTime.Today, "MM")
        ' Keeps notices whose date range covers today, comparing dates as yyyy-MM-dd text; a
        ' notice running from the 1st to the 10th shows on the 5th but not on the 11th.
        Sql = " AND Notifications.from_date  <= '" & Format(DateTime.Today, "yyyy-MM-dd") & "' and Notifications.to_date>=  '" & Format(DateTime.Today, "yyyy-MM-dd") & "'   "

        Dim RS = AllUser.RSC
        Dim sqlview As String
        sqlview = "SELECT  Notifications.certify,  Notifications_Item.off_id " & _
                    "  FROM         Notifications INNER JOIN     Notifications_Item ON Notifications.certify = Notifications_Item.certify " & _
                    "    where 1=1 and  Notifications_Item.off_id ='" & Replace(AllUser.Off_Id, "'", "''") & "' " & Sql & "    ORDER BY    Notifications.certify  "
        MDConnection.LoadRs(sqlview, AllUser.RSC)
        ' One still open (an earlier user's, or one from the list) is closed, whether or not this
        ' user has one; this user's then loads as a view.
        If Frm_notifications_Show.Visible Then Frm_notifications_Show.Close()
        ' Only the first row's certify goes into SaleID, even when several notices are active for
        ' this office.
        If RS.RecordCount <> 0 Then
            AllUser.EditActive = True
            AllUser.SaleID = RS.Fields("certify").Value.ToString
            Frm_notifications_Show.MdiParent = Me
            Frm_notifications_Show.WindowState = FormWindowState.Maximized
            Frm_notifications_Show.ShowIcon = False
            Frm_notifications_Show.Show()
        End If
        RS = Nothing
        ປບປງລະບບToolStripMenuItem.Text = "ອັບເດດໂປແກມ"
    End Sub
    Private Sub load_hiden_Bt()
        Dim menu_id As String = ""
        Dim INTs As String = ""
        ' User id "a" skips the section lookup, so its buttons keep the state they already had.
        If AllUser.MUserID <> "a" Then
            ' Only rows with Ints = 0 are returned, so each listed menu name disables its matching
            ' button.
            MDConnection.LoadRs("select Menu_Nm,ints  from  Ap_Section_Item where Ints = 0  And Usr_Id= '" & Replace(AllUser.MUserID, "'", "''") & "' Order by Menu_Nm", RSC)
            With RSC
                Do While Not .EOF
                    menu_id = .Fields("Menu_Nm").Value
                    INTs = .Fields("ints").Value
                    If menu_id = "ຮບຈາກToolStripMenuItem" Then
                        If INTs = 0 Then
                            Button8.Enabled = False
                        Else
                            Button8.Enabled = True
                        End If

                    End If
                    If menu_id = "ຈາຍສນຄາໄປພະແນກToolStripMenuItem1" Then
                        If INTs = 0 Then
                            Button9.Enabled = False
                        Else
                            Button9.Enabled = True
                        End If
                    End If
                    ' Without this step the loop never reaches EOF.
                    .MoveNext()
                Loop
            End With
        End If

    End Sub

    Public Sub Load_Curr()
        Dim Rs As New ADODB.Recordset
        Dim s As String = "SELECT * FROM Curr"
        With Rs
            MDConnection.LoadRs(s, Rs)
            ' With an empty Curr table MDCurr keeps whatever value it had; with several rows only
            ' the first is used.
            If .RecordCount <> 0 Then
                AllUser.MDCurr = .Fields("Curr").Value
            End If
            .Close()
        End With

    End Sub

End Class
