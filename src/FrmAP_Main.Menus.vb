Partial Public Class FrmAP_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>Switches this window to Lao, as its ລ item does.</summary>
    Sub LangLao()
        LaoToolStripMenuItem_Click(Nothing, Nothing)
    End Sub

    ''' <summary>Switches this window to English, as its E item does.</summary>
    Sub LangEng()
        EToolStripMenuItem_Click(Nothing, Nothing)
    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click, tlsOffice.Click
        FrmOffice.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click, tlsStaff.Click
        FrmStaff_item.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem13.Click, tlsPass.Click
        FrmChange_Password.ShowDialog()
    End Sub

    ''' <summary>
    ''' Backs the database up into the file the user names. The data live in PostgreSQL here, so
    ''' its own dump program writes the file, with the settings MDConnection connected with.
    ''' </summary>
    Private Sub ToolStripMenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem17.Click, tlsBackup.Click
        Dim dlg As New SaveFileDialog
        dlg.FileName = MDDatabaName & "_" & Format(Date.Today, "yyyyMMdd") & ".backup"
        If dlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        Dim p As New ProcessStartInfo("pg_dump", "-F c -h " & MDServerName & " -U " & MDServerUser & " -f """ & dlg.FileName & """ " & MDDatabaName)
        p.UseShellExecute = False
        p.EnvironmentVariables("PGPASSWORD") = MDServerPassword
        Dim dump As Process = Process.Start(p)
        dump.WaitForExit()
        If dump.ExitCode = 0 Then
            MsgBox("ສຳຮອງຂໍ້ມູນສຳເລັດ: " & dlg.FileName)
        Else
            MsgBox("ສຳຮອງຂໍ້ມູນບໍ່ສຳເລັດ", MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>The expense plan: a new plan in Frm_Budget, as the voucher items open their entry forms.</summary>
    Private Sub ແຜນລາຍຈຍToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ແຜນລາຍຈຍToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False
        Frm_Budget.MdiParent = Me
        Frm_Budget.WindowState = FormWindowState.Maximized
        Frm_Budget.Show()
    End Sub

    Private Sub tlscascade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlscascade.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub tlstileHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlstileHorizontal.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub tlstileVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlstileVertical.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    ''' <summary>Menu style: XP (the menus' manager), Office 2003 (professional) or the system's.</summary>
    Private Sub MenuStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem76.Click, ToolStripMenuItem77.Click, ToolStripMenuItem79.Click
        Dim mode As ToolStripRenderMode = ToolStripRenderMode.ManagerRenderMode
        If sender Is ToolStripMenuItem77 Then mode = ToolStripRenderMode.Professional
        If sender Is ToolStripMenuItem79 Then mode = ToolStripRenderMode.System
        MenuStrip1.RenderMode = mode
        Menu7.RenderMode = mode
        ToolStripMenuItem76.Checked = sender Is ToolStripMenuItem76
        ToolStripMenuItem77.Checked = sender Is ToolStripMenuItem77
        ToolStripMenuItem79.Checked = sender Is ToolStripMenuItem79
    End Sub

    ''' <summary>Contact: the office's name, address and numbers, as AP_Office holds them.</summary>
    Private Sub ToolStripMenuItem82_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem82.Click
        Dim rs As ADODB.Recordset = MDConnection.Query("SELECT off_nm, off_VillageL, Off_DistL, Off_ProvL, Tel, Fax FROM AP_Office WHERE off_id = ?", AllUser.Off_Id)
        If rs.RecordCount = 0 Then Exit Sub
        MsgBox(rs.Fields("off_nm").Value.ToString & vbCrLf & rs.Fields("off_VillageL").Value.ToString & " " & rs.Fields("Off_DistL").Value.ToString & " " & rs.Fields("Off_ProvL").Value.ToString & vbCrLf & _
               "Tel: " & rs.Fields("Tel").Value.ToString & "   Fax: " & rs.Fields("Fax").Value.ToString, MsgBoxStyle.Information, ToolStripMenuItem82.Text)
    End Sub
End Class
