' Builds a ten-column balance report for the offices ticked in grid FG1 and previews it with
' Crystal Reports. The report handler saves the header and sets the Ck flag on each ticked office.
' It then calls SUM_OPENSUPP and reads RPT_Barande_10Col back, joined with account names and the
' current office's address details. loaddate turns the chosen month and year into that month's
' first and last day.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.OleDb
Imports excel = Microsoft.Office.Interop.Excel
Partial Public Class FrmRpt_Barnce_10Col
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub

    Private Sub ADD_Header()
        UPDATE_Edit_Header()
    End Sub

    Private Sub loaddate()
        ' For month 02 and year 2024, the from date is 01/02/2024, adding a month gives
        ' 01/03/2024, and taking off one day gives 29/02/2024, which handles month lengths and
        ' leap years.
        Me.dpFromDate.Text = "01/" & Me.dpMonth.Text & "/" & Me.dpYear.Text
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        Me.dpToDate.Value = DateAdd(DateInterval.Day, -1, Me.dpToDate.Value)
    End Sub

    ''' <summary>
    ''' The report button, written as FrmRpt_Barnce_Yearly and FrmRpt_Barnce2 have theirs: the
    ''' header is saved, the offices ticked in FG1 are flagged (AP_Office.Ck, which SUM_OPENSUPP
    ''' reads), RPT_Barande_10Col is rebuilt and its accounts with amounts are previewed.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ADD_Header()
        ' Clears every flag first so offices ticked in an earlier run are not kept.
        Conn.Execute("UPDATE AP_Office Set Ck=0")
        For i As Integer = 0 To FG1.Rows - 1
            ' Column 0 holds the tick, and any value other than "0", blank included, counts as
            ' ticked.
            If FG1.TextMatrix(i, 0) <> "0" Then
                ' Both bounds compare the first Len(code) characters of off_id with the same code,
                ' so code "01" flags every office whose id starts with "01".
                Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')>='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "' and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')<='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "'   "
                Conn.Execute("UPDATE AP_Office Set Ck=1 WHERE  1=1 " & Office_code)
            End If
        Next
        S_code = ""
        Open_code = ""
        SUM_OPENSUPP()
        Dim rs As New ADODB.Recordset
        ' The CROSS JOIN with the single office Off_Id adds its header details to every account
        ' row. Only rows whose six amount columns add up to more than zero are kept.
        LoadRs(" SELECT RPT_Barande_10Col.*, ACC_CODE.Name_L, ACC_CODE.Name_E, AP_Office.off_nm, AP_Office.off_StrtL, AP_Office.off_NoL, AP_Office.off_VillageL, AP_Office.Off_DistL, AP_Office.Off_ProvL, AP_Office.Tel, AP_Office.Fax, AP_Office.com_logo " & _
               " FROM RPT_Barande_10Col INNER JOIN ACC_CODE ON RPT_Barande_10Col.ac_code = ACC_CODE.AC_CODE CROSS JOIN AP_Office " & _
               " WHERE AP_Office.off_id='" & Replace(Off_Id, "'", "''") & "' and RPT_Barande_10Col.open_amt_dr + RPT_Barande_10Col.open_amt_cr + RPT_Barande_10Col.Pream_dr + RPT_Barande_10Col.Pream_cr + RPT_Barande_10Col.amt_dr + RPT_Barande_10Col.amt_cr > 0 order by RPT_Barande_10Col.ac_code ", rs)
        ' With no rows, the user sees a message and no report opens.
        If rs.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If
        Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportClass
        ' Both branches build the same report, and only the currency label in Text20 differs.
        If Rdo_kip.Checked = True Then
            rpt = New CrystalReport_Barance_10Col
            rpt.ReportDefinition.ReportObjects("Text20").Text = "ສະກຸນເງິນ : LAK"
        Else
            rpt = New CrystalReport_Barance_10Col
            rpt.ReportDefinition.ReportObjects("Text20").Text = "ສະກຸນເງິນ : USD"
        End If
        rpt.ReportDefinition.ReportObjects("Text14").Text = txtNo_id.Text
        rpt.ReportDefinition.ReportObjects("Text2").Text = txtheader1.Text
        rpt.ReportDefinition.ReportObjects("Text45").Text = txtSig1.Text
        rpt.ReportDefinition.ReportObjects("Text46").Text = txtSig2.Text
        rpt.ReportDefinition.ReportObjects("Text47").Text = txtSig3.Text
        rpt.ReportDefinition.ReportObjects("Text18").Text = txtSig4.Text
        rpt.ReportDefinition.ReportObjects("Text48").Text = txtplace.Text
        ' The text objects are filled before the data is bound. The preview opens maximized and
        ' does not block this form.
        rpt.SetDataSource(rs)
        rpt.Refresh()
        Dim FrmR As New FrmPreview
        FrmR.ReportViewer.ReportSource = rpt
        FrmR.ReportViewer.DisplayGroupTree = False
        FrmR.WindowState = FormWindowState.Maximized
        FrmR.Show()
    End Sub
End Class
