' Builds and previews a LAK or USD balance report for the offices ticked in grid FG1. The report
' button saves the header, resets and sets the AP_Office.Ck flags from the grid, and calls
' SUM_OPENSUPP. It then loads RPT_Barande with account names and the current office's details into
' a Crystal report. loaddate turns the month and year pickers into the first and last day of that
' month.
Imports ADODB
Partial Public Class FrmRpt_Barnce
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub
#Region "Save Method"
    Private Sub ADD_Header()
        UPDATE_Edit_Header()
    End Sub


    Private Sub loaddate()
        dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text
        ' Going one month past day 01 and back one day gives the month's last day, so February of
        ' a leap year ends on the 29th.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub

#End Region

    ''' <summary>
    ''' The report button, written as FrmRpt_Barnce_Yearly and FrmRpt_Barnce2 have theirs: the
    ''' header is saved, the offices ticked in FG1 are flagged (AP_Office.Ck, which SUM_OPENSUPP
    ''' reads), RPT_Barande is rebuilt and its accounts with amounts are previewed.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ADD_Header()
        ' Clearing every flag first stops offices ticked in an earlier run from staying selected.
        Conn.Execute("UPDATE AP_Office Set Ck=0")
        For i As Integer = 0 To FG1.Rows - 1
            If FG1.TextMatrix(i, 0) <> "0" Then
                ' Both bounds use the same code, so this matches offices whose off_id starts with
                ' it; a code of "01" selects "01", "015" and so on. Quotes are doubled to keep the
                ' SQL literal intact.
                Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')>='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "' and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')<='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "'   "
                Conn.Execute("UPDATE AP_Office Set Ck=1 WHERE  1=1 " & Office_code)
            End If
        Next
        S_code = ""
        Open_code = ""
        SUM_OPENSUPP()
        Dim rs As New ADODB.Recordset
        LoadRs(" SELECT RPT_Barande.*, ACC_CODE.Name_L, ACC_CODE.Name_E, AP_Office.off_nm, AP_Office.off_StrtL, AP_Office.off_NoL, AP_Office.off_VillageL, AP_Office.Off_DistL, AP_Office.Off_ProvL, AP_Office.Tel, AP_Office.Fax, AP_Office.com_logo " & _
               " FROM RPT_Barande INNER JOIN ACC_CODE ON RPT_Barande.ac_code = ACC_CODE.AC_CODE CROSS JOIN AP_Office " & _
               " WHERE AP_Office.off_id='" & Replace(Off_Id, "'", "''") & "' and RPT_Barande.open_amt_dr + RPT_Barande.open_amt_cr + RPT_Barande.amt_dr + RPT_Barande.amt_cr > 0 order by RPT_Barande.ac_code ", rs)
        If rs.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If
        Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportClass
        ' The template follows the currency option, and Text20 labels the currency as LAK or USD.
        If Rdo_kip.Checked = True Then
            rpt = New CrystalReport_Barance
            rpt.ReportDefinition.ReportObjects("Text20").Text = "ສະກຸນເງິນ : LAK"
        Else
            rpt = New CrystalReport_Barance_USD
            rpt.ReportDefinition.ReportObjects("Text20").Text = "ສະກຸນເງິນ : USD"
        End If
        rpt.ReportDefinition.ReportObjects("Text14").Text = txtNo_id.Text
        rpt.ReportDefinition.ReportObjects("Text2").Text = txtheader1.Text
        rpt.ReportDefinition.ReportObjects("Text45").Text = txtSig1.Text
        rpt.ReportDefinition.ReportObjects("Text46").Text = txtSig2.Text
        rpt.ReportDefinition.ReportObjects("Text47").Text = txtSig3.Text
        rpt.ReportDefinition.ReportObjects("Text18").Text = txtSig4.Text
        rpt.ReportDefinition.ReportObjects("Text48").Text = txtplace.Text
        ' The data source must be set before Refresh so the preview shows these rows.
        rpt.SetDataSource(rs)
        rpt.Refresh()
        Dim FrmR As New FrmPreview
        FrmR.ReportViewer.ReportSource = rpt
        FrmR.ReportViewer.DisplayGroupTree = False
        FrmR.WindowState = FormWindowState.Maximized
        FrmR.Show()
    End Sub
End Class
