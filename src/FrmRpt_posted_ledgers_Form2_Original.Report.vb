' Lets the user pick offices and an account range and previews posted ledger lines as a Crystal
' report. The view button saves the header, flags the ticked offices, runs Load_data, and then
' fills RPT_Ledgers rows with reference numbers, second account codes, names and, if chosen,
' descriptions through update joins. The rows are joined with the current office's address and
' bound to one of several report classes, chosen by the language and user-layout options. The
' search and all-accounts controls only fill and enable the range boxes.
Partial Public Class FrmRpt_posted_ledgers_Form2_Original
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call CloseFrom()
        Me.Close()

    End Sub

    Private Sub ADD_Header()

        ' The view button calls this before anything else, so the header fields are saved before
        ' the report is built.
        Call UPDATE_Edit_Header()

    End Sub

    ''' <summary>
    ''' The view button, written as the sibling ledger forms have theirs: the header is saved, the
    ''' offices ticked in FG1 are flagged (AP_Office.Ck, which the loaders read), RPT_Ledgers is
    ''' filled by Load_data, its accounts are named in the chosen language, and the lines of all
    ''' accounts or of the account range are previewed.
    ''' </summary>
    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ADD_Header()
        RateSetting()
        ' Clears every flag first, so only offices ticked in this run end up with Ck=1.
        Conn.Execute("UPDATE AP_Office Set Ck=0")
        For i As Integer = 0 To FG1.Rows - 1
            ' Any column 0 value other than "0" counts as ticked; column 1 holds the office id
            ' prefix.
            If FG1.TextMatrix(i, 0) <> "0" Then
                ' Example: id "01" keeps offices whose first two id characters are both >= and <=
                ' "01". Office_code keeps only the last ticked office's filter after the loop.
                AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')>='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "' and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')<='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "'   "
                Conn.Execute("UPDATE AP_Office Set Ck=1 WHERE  1=1 " & AllUser.Office_code)
            End If
        Next
        Sql = "and AP_Office.ck='1'   "
        AllUser.S_code = ""
        AllUser.Open_code = ""
        Call Load_data()
        ' These updates come after Load_data because they change the rows it wrote. Rows with no
        ' matching certify or account keep their values.
        Conn.Execute("update RPT_Ledgers set  Referno =gen_jn.Referno from gen_jn where  RPT_Ledgers.certify= gen_jn.certify ")
        Conn.Execute("update RPT_Ledgers set  Ac_code_N =ACC_CODE.AC_CODE2 from ACC_CODE where  RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE ")
        If Rdo_EN.Checked = True Then
            Conn.Execute("   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_E from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE")
        Else
            Conn.Execute("   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE")
        End If
        If Chk_Discript.Checked = True Then
            ' English takes AP_ACC_Gen.descripe, any other language takes descrip.
            Conn.Execute("   update RPT_Ledgers set  descrip =AP_ACC_Gen." & IIf(Rdo_EN.Checked, "descripe", "descrip") & " from AP_ACC_Gen where  RPT_Ledgers.certify= AP_ACC_Gen.certify  ")
        End If
        ' The CROSS JOIN, limited to AllUser.Off_Id, puts the current office's name, address and
        ' logo on every row.
        Dim st As String = " SELECT  " & AllUser.mformat & "  as mformat  , RPT_Ledgers.*, dbo.AP_Office.off_nm, dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, AP_Office.com_logo " & _
                           "  ,dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE, dbo.AP_Office.off_VillageE, dbo.AP_Office.Off_DistE, dbo.AP_Office.Off_ProvE  from RPT_Ledgers  CROSS JOIN  dbo.AP_Office  where 1=1 " & _
                           "  and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' "
        If Rdo_acc_all.Checked = False Then
            ' Each bound compares a prefix as long as itself. Example: from "11" to "119" keeps
            ' codes whose first two characters are >= "11" and whose first three are <= "119".
            st = st & "    and  left(ac_code,'" & Len(txtacc_from.Text) & "')>='" & Replace(txtacc_from.Text, "'", "''") & "' and  left(ac_code,'" & Len(txtacc_to.Text) & "')<='" & Replace(txtacc_to.Text, "'", "''") & "' "
        End If
        LoadRs(st & "    order by   ac_code, date_work ", rs)
        If rs.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If
        Dim objrpt As CrystalDecisions.CrystalReports.Engine.ReportClass
        ' CheckBox5 picks the user layout in English or the local language. Otherwise Rdo_LAO
        ' wins, then Rdo_EN, and with neither checked the L_E layout is used.
        If CheckBox5.Checked = True Then
            If Rdo_EN.Checked = True Then objrpt = New CrystalReport_posted_ledgers_Form2_E_User Else objrpt = New CrystalReport_posted_ledgers_Form2_User
        ElseIf Rdo_LAO.Checked = True Then
            objrpt = New CrystalReport_posted_ledgers_Form2
        ElseIf Rdo_EN.Checked = True Then
            objrpt = New CrystalReport_posted_ledgers_Form2_E
        Else
            objrpt = New CrystalReport_posted_ledgers_Form2_L_E
        End If
        ' Each report class that can be chosen here is looked up by these object names.
        objrpt.ReportDefinition.ReportObjects("Text13").Text = txtNo_id.Text
        objrpt.ReportDefinition.ReportObjects("Text2").Text = txtheader1.Text
        objrpt.ReportDefinition.ReportObjects("Text45").Text = txtSig1.Text
        objrpt.ReportDefinition.ReportObjects("Text46").Text = txtSig2.Text
        objrpt.ReportDefinition.ReportObjects("Text47").Text = txtSig3.Text
        objrpt.ReportDefinition.ReportObjects("Text18").Text = txtSig4.Text
        objrpt.ReportDefinition.ReportObjects("Text48").Text = txtplace.Text
        objrpt.SetDataSource(rs)
        objrpt.Refresh()
        Dim Frm As New FrmPreview
        Frm.ReportViewer.ReportSource = objrpt
        Frm.ReportViewer.DisplayGroupTree = False
        Frm.WindowState = FormWindowState.Maximized
        Frm.Show()
    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        ' Picks one account from the chart for the account range.
        Frm_Acccode_items2.ShowDialog()
        If AllUser.Acc_Code = "" Then Exit Sub
        ' One picked account fills both bounds, so the range covers that code's prefix.
        txtacc_from.Text = AllUser.Acc_Code
        txtacc_to.Text = AllUser.Acc_Code
    End Sub

    Private Sub Rdo_acc_all_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Rdo_acc_all.CheckedChanged
        ' The range boxes can only be edited when all accounts is not chosen.
        txtacc_from.Enabled = Not Rdo_acc_all.Checked
        txtacc_to.Enabled = Not Rdo_acc_all.Checked
    End Sub
End Class
