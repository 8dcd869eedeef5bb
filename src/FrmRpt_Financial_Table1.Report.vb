' Builds and shows a period report for a set of offices picked in grid FG1. The report button
' first clears and then sets the Ck flag on matching AP_Office rows. It then fills the period
' captions txtT1–txtT4 in English or in the non-English text and calls SUM_OPENSUPP. Finally it
' loads report rows from RPT_In_come_by_cat or its item table and fills named text objects of a
' Crystal report before opening it in a FrmPreview window. CheckBox5 picks the item-level layout
' over the category-level one. loaddate and Inst give a one-month date range and per-currency
' supplier bill and payment rows in RPT_OPEN_SUPP.
Partial Public Class FrmRpt_Financial_Table1
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' CloseFrom is called before Me.Close, so it runs while the form and its controls still
        ' exist.
        Call CloseFrom()
        Me.Close()
    End Sub
    Private Sub ADD_Header()
        ' Only forwards to UPDATE_Edit_Header, which Button3_Click therefore runs before any
        ' report data is queried.
        Call UPDATE_Edit_Header()
    End Sub
    Private Sub loaddate()

        ' Builds the first day of the chosen month as day/month/year text; this relies on the
        ' picker parsing the text day first.
        dpFromDate.Text = "01" & "/" & dpMonth.Text & "/" & dpYear.Text
        ' Last day of the month: add one month to the 1st, then step back one day, so month 2 of a
        ' leap year ends on the 29th and month 4 on the 30th.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)

    End Sub
    Private Sub Inst()
        ' Appends rows to RPT_OPEN_SUPP for every supplier bill and payment dated inside
        ' dpFromDate..dpToDate; nothing here clears the table first, so each call adds the rows
        ' again.
        Dim SqlIn As String
        ' Currency decides the target column: a LAK bill's amount goes into Bill_AMT_LAK, and this
        ' insert leaves the THB and USD amount columns unset. Both bounds are formatted
        ' yyyy-MM-dd, and BETWEEN includes both ends.
        SqlIn = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
                " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                " FROM  dbo.Stock_in " & _
                " where 1=1 AND  Stock_in.Curr='LAK' " & _
                " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(SqlIn)


        SqlIn = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
                " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
                " FROM  dbo.Stock_in " & _
                " where 1=1 AND  Stock_in.Curr='THB' " & _
                " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(SqlIn)


        SqlIn = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
                " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                " FROM  dbo.Stock_in " & _
                " where 1=1 AND  Stock_in.Curr='USD' " & _
                " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"
        Conn.Execute(SqlIn)

        ' Payments come from Bill_paid_SuppNEW: Lft_no and Lft_Dt fill Bill_Plaid and Dt_Plaid,
        ' and Paid_All goes into the PAY_AMT column of the payment's currency, so payment rows
        ' leave Bill_no and Bill_Dt unset.
        SqlIn = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
                " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                " FROM  dbo.Bill_paid_SuppNEW " & _
                " where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK' " & _
                " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(SqlIn)


        SqlIn = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
                " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                " FROM  dbo.Bill_paid_SuppNEW " & _
                " where 1=1 AND  Bill_paid_SuppNEW.Curr='THB' " & _
                " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(SqlIn)


        ' Only LAK, THB and USD rows are copied; bills or payments in any other currency never
        ' reach RPT_OPEN_SUPP.
        SqlIn = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
                " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                " FROM  dbo.Bill_paid_SuppNEW " & _
                " where 1=1 AND  Bill_paid_SuppNEW.Curr='USD' " & _
                " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(SqlIn)

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim i As Integer
        Dim Sql_s As String
        ' Order matters here: header update and rate setting first, then office flags, then the
        ' shared filter fields, then SUM_OPENSUPP, and only then the report query.
        Call ADD_Header()
        Call RateSetting()
        ' Clears every office's Ck flag first, so offices picked on an earlier run are not still
        ' marked.
        Conn.Execute("UPDATE AP_Office Set Ck=0")
        For i = 0 To FG1.Rows - 1
            ' Rows whose first cell is "0" are skipped; any other value, including an empty cell,
            ' marks offices by the code in the second cell.
            If FG1.TextMatrix(i, 0) <> "0" Then
                ' The >= and <= on the same value amount to equality on the off_id prefix. For
                ' example, code 01 marks 010203 and 01020304 but not 0102 (length 4) or 020101.
                ' Quotes in the code are doubled before being embedded.
                Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')>='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "' and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')<='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "' and  (len(AP_Office.off_id)=6 or len(AP_Office.off_id)=8)   "
                Sql_s = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " & Office_code & ""
                Conn.Execute(Sql_s)
            End If
        Next
        ' Sql becomes a filter on offices with Ck = 1, and S_code and Open_code are emptied, all
        ' before SUM_OPENSUPP is called.
        Sql = "and AP_Office.ck='1'   "
        S_code = ""
        Open_code = ""

        Dim mo As Integer

        ' Lang True gives English captions, otherwise the non-English ones; both branches fill the
        ' same four boxes for each option.
        If Lang = True Then
            If OptMonth.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                ' The previous-period label is the month before dpMonth, so a March selection
                ' reads To 02/ followed by the year.
                txtT4.Text = "To " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")

            ElseIf OptGrp.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = ""
                txtT3.Text = "Previous"
                txtT4.Text = ""
            ElseIf Opt6month.Checked = True Then
            ElseIf OptMonth_to_month.Checked = True Then
            Else
                ' Year option: the previous-period label is one less than DT_year1's year, stored
                ' as a number in txtT4.
                mo = Year(DT_year1.Value)
                mo = mo - 1
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                txtT4.Text = mo
            End If
        Else

            If OptMonth.Checked = True Then
                txtT1.Text = "ເດືອນນີ້ ປິດບັນຊີ ວັນທີ:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ເດືອນຜ່ານມາ"
                txtT4.Text = "ຮອດ " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")

            ElseIf OptGrp.Checked = True Then
                txtT1.Text = "ເຄື່ອນໄຫວໃນງວດນີ້"
                txtT2.Text = ""
                txtT3.Text = "ງວດຜ່ານມາ"
                txtT4.Text = ""
            ElseIf Opt6month.Checked = True Then
            ElseIf OptMonth_to_month.Checked = True Then
            Else
                mo = Year(DT_year1.Value)
                mo = mo - 1
                txtT1.Text = "ປີນີ້ ປິດບັນຊີ ວັນທີ:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ປີຜ່ານມາ"
                txtT4.Text = mo
            End If
        End If

        ' SUM_OPENSUPP runs only after the office flags and the shared filter fields have been set
        ' above.
        Call SUM_OPENSUPP()
        ' Index 0 gives no heading. In English, 1 and 2 give fixed texts and any other index
        ' leaves Head_RPT unchanged; otherwise the combo's own text is used.
        If ComboBox1.SelectedIndex > 0 Then
            If Lang = True Then
                If ComboBox1.SelectedIndex = 1 Then
                    Head_RPT = "Before Adjustment"
                ElseIf ComboBox1.SelectedIndex = 2 Then
                    Head_RPT = "After Adjustment"
                End If
            Else
                Head_RPT = ComboBox1.Text
            End If
        Else
            Head_RPT = ""
        End If


        ' CheckBox5 selects the item-level report; unchecked gives the category-level report
        ' below.
        If CheckBox5.Checked = True Then
            If Lang = True Then
                Dim Sql_up As String
                ' Copies the English category name onto each item row with the same sf_id, so the
                ' item report prints names in the chosen language.
                Sql_up = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm_E from RPT_In_come_by_cat where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                Conn.Execute(Sql_up)
            Else
                Dim Sql_up As String
                ' Same copy, but with the non-English category name.
                Sql_up = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm from RPT_In_come_by_cat where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                Conn.Execute(Sql_up)
            End If
            Dim a As String
            ' The inner join drops item rows whose AC_code has no ACC_CODE entry. The cross join
            ' with the office matching Off_Id repeats its name, address and logo on every row for
            ' the report header.
            a = "    SELECT    RPT_In_come_by_cat_item.sf_id,  RPT_In_come_by_cat_item.sf_nm,   RPT_In_come_by_cat_item.AC_code as AC_code_item ,  ACC_CODE.Name_L,ACC_CODE.Name_E , RPT_In_come_by_cat_item.amt_dr   ,       RPT_In_come_by_cat_item.amt_cr   , RPT_In_come_by_cat_item.Total_amt   ,RPT_In_come_by_cat_item.Total_amt2   ,     dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL,    dbo.AP_Office.Off_ProvL,   dbo.AP_Office.Tel, dbo.AP_Office.Fax,  dbo.AP_Office.com_logo      FROM        RPT_In_come_by_cat_item INNER JOIN                 ACC_CODE ON RPT_In_come_by_cat_item.AC_code = ACC_CODE.AC_code      CROSS JOIN            dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace([Off_Id], "'", "''") & "' order by RPT_In_come_by_cat_item.sf_id , RPT_In_come_by_cat_item.AC_code  "
            LoadRs(a, rs)
            ' With no rows, a message is shown and the handler leaves before any report object is
            ' created.
            If rs.RecordCount = 0 Then MsgBox("Data empty", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Check") : Exit Sub
            '********************Call Crystal Report. **************************************
            If Lang = True Then
                Dim Rrpt As New CrystalReport_Income_by_cat_Item_E
                Dim f As New FrmPreview
                Dim txtObj As CrystalDecisions.CrystalReports.Engine.TextObject
                ' Text objects are looked up by name, so these names must exist in the report
                ' layout; the English and non-English item layouts use the same names.
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text9")
                txtObj.Text = Me.txtT1.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text6")
                txtObj.Text = Me.txtT2.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text21")
                txtObj.Text = Me.txtT3.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text12")
                txtObj.Text = Me.txtT4.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text24")
                txtObj.Text = Me.txtheader1.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text1")
                ' Text1 joins the adjustment heading with txtNo_id, for example After Adjustment
                ' followed by the number text.
                txtObj.Text = Head_RPT & txtNo_id.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text5")
                txtObj.Text = Me.txtSig1.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text7")
                txtObj.Text = Me.txtSig2.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text4")
                txtObj.Text = Me.txtSig3.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text3")
                txtObj.Text = Me.txtSig4.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text2")
                txtObj.Text = Me.txtplace.Text
                ' The data source is bound after the text objects are filled. The preview is then
                ' shown modeless and maximised, so this form stays usable.
                Rrpt.SetDataSource(rs)
                Rrpt.Refresh()
                f.ReportViewer.ReportSource = Rrpt
                f.ReportViewer.DisplayGroupTree = False
                f.WindowState = FormWindowState.Maximized
                f.Show()
                ' Only the local reference is dropped; the viewer still holds the report.
                Rrpt = Nothing
            Else
                Dim Rrpt As New CrystalReport_Income_by_cat_Item
                Dim f As New FrmPreview
                Dim txtObj As CrystalDecisions.CrystalReports.Engine.TextObject
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text9")
                txtObj.Text = Me.txtT1.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text6")
                txtObj.Text = Me.txtT2.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text21")
                txtObj.Text = Me.txtT3.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text12")
                txtObj.Text = Me.txtT4.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text24")
                txtObj.Text = Me.txtheader1.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text1")
                txtObj.Text = Head_RPT & txtNo_id.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text5")
                txtObj.Text = Me.txtSig1.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text7")
                txtObj.Text = Me.txtSig2.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text4")
                txtObj.Text = Me.txtSig3.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text3")
                txtObj.Text = Me.txtSig4.Text
                txtObj = Rrpt.ReportDefinition.ReportObjects("Text2")
                txtObj.Text = Me.txtplace.Text
                Rrpt.SetDataSource(rs)
                Rrpt.Refresh()
                f.ReportViewer.ReportSource = Rrpt
                f.ReportViewer.DisplayGroupTree = False
                f.WindowState = FormWindowState.Maximized
                f.Show()
                Rrpt = Nothing
            End If
        Else
            Dim a As String
            ' Category-level data is one row per RPT_In_come_by_cat entry ordered by sf_id, again
            ' crossed with the chosen office for the header fields.
            a = " SELECT  RPT_In_come_by_cat.no, RPT_In_come_by_cat.SF_id, RPT_In_come_by_cat.AC_code, RPT_In_come_by_cat.SF_nm, RPT_In_come_by_cat.SF_nm_E, RPT_In_come_by_cat.Total , RPT_In_come_by_cat.amt   ,    RPT_In_come_by_cat.amt2    , RPT_In_come_by_cat.open_amt  , RPT_In_come_by_cat.close_amt , RPT_In_come_by_cat.Grp ,  dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo   FROM         RPT_In_come_by_cat  CROSS JOIN         dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace([Off_Id], "'", "''") & "' order by RPT_In_come_by_cat.sf_id "
            LoadRs(a, rs)
            ' An empty result ends the handler with the same message, before the report class is
            ' created.
            If rs.RecordCount = 0 Then MsgBox("Data empty", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Check") : Exit Sub
            '********************Call Crystal Report. **************************************

            Dim Rrpt As New CrystalReport_Financial_Table1
            Dim f As New FrmPreview
            Dim txtObj As CrystalDecisions.CrystalReports.Engine.TextObject
            If chk_kip.Checked = True Then
            Else
            End If

            txtObj = Rrpt.ReportDefinition.ReportObjects("Text9")
            txtObj.Text = Me.txtT1.Text
            txtObj = Rrpt.ReportDefinition.ReportObjects("Text6")
            txtObj.Text = Me.txtT2.Text
            txtObj = Rrpt.ReportDefinition.ReportObjects("Text21")
            txtObj.Text = Me.txtT3.Text
            ' This layout takes the previous-period label in Text11, not Text12 as in the item
            ' reports.
            txtObj = Rrpt.ReportDefinition.ReportObjects("Text11")
            txtObj.Text = Me.txtT4.Text
            txtObj = Rrpt.ReportDefinition.ReportObjects("Text24")
            txtObj.Text = Me.txtheader1.Text
            txtObj = Rrpt.ReportDefinition.ReportObjects("Text1")
            ' Same heading rule as the item reports: Head_RPT, possibly empty, followed by
            ' txtNo_id.
            txtObj.Text = Head_RPT & Me.txtNo_id.Text
            txtObj = Rrpt.ReportDefinition.ReportObjects("Text5")
            txtObj.Text = Me.txtSig1.Text
            txtObj = Rrpt.ReportDefinition.ReportObjects("Text7")
            txtObj.Text = Me.txtSig2.Text
            txtObj = Rrpt.ReportDefinition.ReportObjects("Text4")
            txtObj.Text = Me.txtSig3.Text
            txtObj = Rrpt.ReportDefinition.ReportObjects("Text3")
            txtObj.Text = Me.txtSig4.Text
            txtObj = Rrpt.ReportDefinition.ReportObjects("Text2")
            txtObj.Text = Me.txtplace.Text
            Rrpt.SetDataSource(rs)
            Rrpt.Refresh()
            f.ReportViewer.ReportSource = Rrpt
            f.ReportViewer.DisplayGroupTree = False
            f.WindowState = FormWindowState.Maximized
            f.Show()
            ' As above, the preview keeps the report alive after this reference is cleared.
            Rrpt = Nothing
        End If
    End Sub
End Class
