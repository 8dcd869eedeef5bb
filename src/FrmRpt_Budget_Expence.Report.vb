' The form builds and previews a budget expense report for the offices ticked in grid FG1. Button3
' runs ADD_Header and RateSetting first. It then resets and sets the Ck flag on AP_Office rows and
' points the shared Sql filter at Ck='1' before calling SUM_OPENSUPP. Next it sets the period
' captions in txtT1 to txtT4 by language and period option. Last, it loads either the per-category
' item rows (CheckBox5 ticked) or the RPT_Budget_Expence rows into a Crystal report shown in
' FrmPreview. loaddate turns the month and year pickers into a first-to-last-day range, and Inst
' copies supplier bills and payments for that range into RPT_OPEN_SUPP.
Partial Public Class FrmRpt_Budget_Expence
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CloseFrom runs before the form closes, so any work it does happens while the form is still
    ''' open.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub
 
    ''' <summary>
    ''' Only delegates to UPDATE_Edit_Header; Button3 calls it before any report table is touched.
    ''' </summary>
    Private Sub ADD_Header()
        UPDATE_Edit_Header()
    End Sub
    ''' <summary>
    ''' Builds the first day of the chosen month as a day-first string, then derives the last day.
    ''' For example, month 02 and year 2024 give 01/02/2024, then 01/03/2024, then 29/02/2024. The
    ''' result depends on the picker reading the string day first.
    ''' </summary>
    Private Sub loaddate()
        dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text

        ' Adding one month to the first day lands on the first day of the next month, whatever the
        ' month's length.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)

        ' Stepping back one day gives the month's last day, so the range covers the whole month.
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub

    ''' <summary>
    ''' Runs six INSERT ... SELECT statements into RPT_OPEN_SUPP, three for bills from Stock_in and
    ''' three for payments from Bill_paid_SuppNEW. Each currency's amount goes into its own column,
    ''' so each inserted row fills one amount column. Only LAK, THB and USD rows are copied. The
    ''' method only inserts, so RPT_OPEN_SUPP must be cleared beforehand if earlier rows are
    ''' unwanted.
    ''' </summary>
    Private Sub Inst()
        Dim strSql, strSql1, strSql2, sqlStr, sqlStr1, sqlStr2 As String

        ' BETWEEN includes both ends, so bills dated on the first or the last day of the range are
        ' both copied; dates are sent as yyyy-MM-dd strings.
        strSql = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK)" _
                & " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " _
                & " FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='LAK' " _
                & " AND   Stock_in.Bill_Dt   BETWEEN '" & Format((Me.dpFromDate.Value), "yyyy-MM-dd") & "' and  '" & Format((Me.dpToDate.Value), "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(strSql)


        strSql1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB)" _
                & " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" _
                & " FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='THB' " _
                & " AND   Stock_in.Bill_Dt   BETWEEN '" & Format((Me.dpFromDate.Value), "yyyy-MM-dd") & "' and  '" & Format((Me.dpToDate.Value), "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(strSql1)

        strSql2 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD)" _
             & " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " _
                & " FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='USD' " _
                & " AND   Stock_in.Bill_Dt   BETWEEN '" & Format((Me.dpFromDate.Value), "yyyy-MM-dd") & "' and  '" & Format((Me.dpToDate.Value), "yyyy-MM-dd") & "'"
        MDConnection.Conn.Execute(strSql2)

        '===========================================================================PAY
        sqlStr = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK)" _
                & " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " _
                & " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK' " _
                & " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format((Me.dpFromDate.Value), "yyyy-MM-dd") & "' and  '" & Format((Me.dpToDate.Value), "yyyy-MM-dd") & "' "
        ' Payment rows are stored with Lft_no as Bill_Plaid, Lft_Dt as Dt_Plaid and Paid_All in
        ' the currency's PAY_AMT column. They are filtered on Lft_Dt rather than a bill date.
        MDConnection.Conn.Execute(sqlStr)


        sqlStr1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB)" _
                & " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " _
                & " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='THB' " _
                & " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format((Me.dpFromDate.Value), "yyyy-MM-dd") & "' and  '" & Format((Me.dpToDate.Value), "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(sqlStr1)

        sqlStr2 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD)" _
             & " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " _
             & " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='USD' " _
             & " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format((Me.dpFromDate.Value), "yyyy-MM-dd") & "' and  '" & Format((Me.dpToDate.Value), "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(sqlStr2)

    End Sub

    ''' <summary>
    ''' Order matters here: office flags are set before the Sql filter and SUM_OPENSUPP. Captions
    ''' are filled before the report text objects copy them.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim N_Month As Integer
        ADD_Header()
        Call RateSetting()


        Dim strSql, sqlStr, SqlOff As String
        Dim F As Integer
        Dim O As CrystalDecisions.CrystalReports.Engine.TextObject
        Dim OffValue As String

        ' Clears every office flag first, so offices ticked in an earlier run do not stay
        ' selected.
        MDConnection.Conn.Execute("UPDATE AP_Office Set Ck=0")
        ' A row counts as selected when column 0 is anything but "0"; column 1 holds an office
        ' code prefix.
        For F = 0 To Me.FG1.Rows - 1
            If Me.FG1.TextMatrix(F, 0) <> "0" Then

                OffValue = Replace(FG1.TextMatrix(F, 1), "'", "''")
                ' Matches offices whose id starts with the prefix and has length 6 or 8. For
                ' example, prefix 01 gives left(off_id,'2') between '01' and '01'. After the loop,
                ' Office_code holds the filter of the last selected row.
                AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(F, 1)) & "')>='" & OffValue & "' and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(F, 1)) & "')<='" & OffValue & "' and  (len(AP_Office.off_id)=6 or len(AP_Office.off_id)=8)   "
                SqlOff = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " & AllUser.Office_code & ""
                MDConnection.Conn.Execute(SqlOff)
            End If
        Next F

        ' Sets the shared Sql filter to the flagged offices and clears S_code and Open_code before
        ' SUM_OPENSUPP runs.
        Sql = "and AP_Office.ck='1'   "
        AllUser.S_code = ""
        AllUser.Open_code = ""
        Call SUM_OPENSUPP()

        '=========================
        If ComboBox1.SelectedIndex > 0 Then
            ' This branch runs only when an item past index 0 is chosen; index 0 leaves Head_RPT
            ' empty. In English, indexes 1 and 2 get fixed wording, and any other index leaves
            ' Head_RPT unchanged. The other language copies the combo's own text.
            If AllUser.Lang = True Then
                If Me.ComboBox1.SelectedIndex = 1 Then
                    AllUser.Head_RPT = "Before Adjustment"
                ElseIf Me.ComboBox1.SelectedIndex = 2 Then
                    AllUser.Head_RPT = "After Adjustment"
                End If
            Else
                AllUser.Head_RPT = Me.ComboBox1.Text
            End If
        Else
            AllUser.Head_RPT = ""
        End If

        ' These captions are later copied into text objects Text9, Text6, Text21 and Text12 of the
        ' category report. The Opt6month and OptMonth_to_month branches leave whatever the text
        ' boxes already held.
        If AllUser.Lang = True Then
            If Me.OptMonth.Checked = True Then

                Me.txtT1.Text = "This Year:"
                Me.txtT2.Text = Format(Me.dpToDate.Value, "dd/MM/yyyy")
                Me.txtT3.Text = "Previous"
                ' Shows the month before dpMonth; for example, 03/2024 gives "To 02/2024".
                Me.txtT4.Text = "To " & Format(DateAdd("m", -1, Me.dpMonth.Value), "MM/yyyy")
            ElseIf Me.OptGrp.Checked = True Then
                Me.txtT1.Text = "This Year:"
                Me.txtT2.Text = ""
                Me.txtT3.Text = "Previous"
                Me.txtT4.Text = ""
            ElseIf Me.Opt6month.Checked = True Then

            ElseIf OptMonth_to_month.Checked = True Then

            Else
                ' Holds the year before DT_year1's year, for example 2024 gives 2023. It is
                ' written into txtT4 as a number converted to text.
                N_Month = Year(Me.DT_year1.Value)

                N_Month = N_Month - 1
                Me.txtT1.Text = "This Year:"
                Me.txtT2.Text = Format(Me.dpToDate.Value, "dd/MM/yyyy")
                Me.txtT3.Text = "Previous"
                Me.txtT4.Text = N_Month
            End If
        Else
            ' Sets the same four captions with the alternate-language wording, using the same date
            ' formats as the English branch.
            If Me.OptMonth.Checked = True Then

                Me.txtT1.Text = "ເດືອນນີ້ ປິດບັນຊີ ວັນທີ:"
                Me.txtT2.Text = Format(Me.dpToDate.Value, "dd/MM/yyyy")
                Me.txtT3.Text = "ເດືອນຜ່ານມາ"
                Me.txtT4.Text = "ຮອດ " & Format(DateAdd("m", -1, Me.dpMonth.Value), "MM/yyyy")
            ElseIf Me.OptGrp.Checked = True Then
                Me.txtT1.Text = "ເຄື່ອນໄຫວໃນງວດນີ້"
                Me.txtT2.Text = ""
                Me.txtT3.Text = "ງວດຜ່ານມາ"
                Me.txtT4.Text = ""
            ElseIf Me.Opt6month.Checked = True Then

            ElseIf OptMonth_to_month.Checked = True Then

            Else
                N_Month = Year(Me.DT_year1.Value)

                N_Month = N_Month - 1
                Me.txtT1.Text = "ປີນີ້ ປິດບັນຊີ ວັນທີ:"
                Me.txtT2.Text = Format(Me.dpToDate.Value, "dd/MM/yyyy")
                Me.txtT3.Text = "ປີຜ່ານມາ"
                Me.txtT4.Text = N_Month
            End If
        End If

        '==================================================
        If Me.CheckBox5.Checked = True Then
            '===========================================================================Report
            If AllUser.Lang = True Then

                ' Copies the category name from RPT_In_come_by_cat into each item row by sf_id
                ' before the select, so the report shows names in the chosen language.
                strSql = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm_E from RPT_In_come_by_cat where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                MDConnection.Conn.Execute(strSql)
            Else

                strSql = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm from RPT_In_come_by_cat where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                MDConnection.Conn.Execute(strSql)
            End If

            ' The inner join drops item rows whose AC_code has no ACC_CODE match. The cross join
            ' with the single office row for AllUser.Off_Id repeats the office header fields on
            ' every row. Rows are sorted by sf_id, then AC_code.
            strSql = "    SELECT    RPT_In_come_by_cat_item.sf_id,  RPT_In_come_by_cat_item.sf_nm," _
                   & "   RPT_In_come_by_cat_item.AC_code as AC_code_item ,  ACC_CODE.Name_L,ACC_CODE.Name_E , RPT_In_come_by_cat_item.amt_dr   ,      " _
                   & " RPT_In_come_by_cat_item.amt_cr   , RPT_In_come_by_cat_item.Total_amt " _
                   & "  ,RPT_In_come_by_cat_item.Total_amt2   ,    " _
                   & " dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL," _
                   & " dbo.AP_Office.Off_DistL,    dbo.AP_Office.Off_ProvL,   dbo.AP_Office.Tel, dbo.AP_Office.Fax, " _
                   & " dbo.AP_Office.com_logo     " _
                   & " FROM        RPT_In_come_by_cat_item INNER JOIN                 ACC_CODE ON RPT_In_come_by_cat_item.AC_code = ACC_CODE.AC_code      CROSS JOIN            dbo.AP_Office    where 1=1  " _
                   & "  and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' order by RPT_In_come_by_cat_item.sf_id , RPT_In_come_by_cat_item.AC_code  "

            ' LoadRs fills rs; on no rows the user is told and the handler exits before any report
            ' object is created.
            Call LoadRs(strSql, rs)
            If Me.rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
            Dim Report As CrystalReport_Income_by_cat_Item_E
            Dim F2 As FrmPreview
            Dim O1 As CrystalDecisions.CrystalReports.Engine.TextObject
            Dim Report1 As CrystalReport_Income_by_cat_Item
            Dim F3 As FrmPreview
            Dim O2 As CrystalDecisions.CrystalReports.Engine.TextObject
            ' Each report class is filled the same way. The text object names must exist in that
            ' report's layout for the lookups to return an object.
            If AllUser.Lang = True Then
                Report = New CrystalReport_Income_by_cat_Item_E
                F2 = New FrmPreview

                O1 = Report.ReportDefinition.ReportObjects("Text9")
                O1.Text = txtT1.Text
                O1 = Report.ReportDefinition.ReportObjects("Text6")
                O1.Text = txtT2.Text
                O1 = Report.ReportDefinition.ReportObjects("Text21")
                O1.Text = txtT3.Text
                O1 = Report.ReportDefinition.ReportObjects("Text12")
                O1.Text = txtT4.Text
                O1 = Report.ReportDefinition.ReportObjects("Text24")
                O1.Text = txtheader1.Text
                O1 = Report.ReportDefinition.ReportObjects("Text1")
                ' Head_RPT and txtNo_id are joined with no separator between them.
                O1.Text = AllUser.Head_RPT & Me.txtNo_id.Text
                O1 = Report.ReportDefinition.ReportObjects("Text5")
                O1.Text = txtSig1.Text
                O1 = Report.ReportDefinition.ReportObjects("Text7")
                O1.Text = txtSig2.Text
                O1 = Report.ReportDefinition.ReportObjects("Text4")
                O1.Text = txtSig3.Text
                O1 = Report.ReportDefinition.ReportObjects("Text3")
                O1.Text = txtSig4.Text
                O1 = Report.ReportDefinition.ReportObjects("Text2")
                O1.Text = txtplace.Text

                ' The data source is attached and refreshed before the viewer gets the report.
                Report.SetDataSource(rs)
                Report.Refresh()

                F2.ReportViewer.ReportSource = Report
                F2.ReportViewer.DisplayGroupTree = False
                F2.WindowState = FormWindowState.Maximized
                F2.Show()
                ' Clearing the local variable does not close the preview, because the viewer still
                ' holds the report.
                Report = Nothing

            Else

                Report1 = New CrystalReport_Income_by_cat_Item
                F3 = New FrmPreview

                O2 = Report1.ReportDefinition.ReportObjects("Text9")
                O2.Text = txtT1.Text
                O2 = Report1.ReportDefinition.ReportObjects("Text6")
                O2.Text = txtT2.Text
                O2 = Report1.ReportDefinition.ReportObjects("Text21")
                O2.Text = txtT3.Text
                O2 = Report1.ReportDefinition.ReportObjects("Text12")
                O2.Text = txtT4.Text
                O2 = Report1.ReportDefinition.ReportObjects("Text24")
                O2.Text = txtheader1.Text
                O2 = Report1.ReportDefinition.ReportObjects("Text1")
                O2.Text = AllUser.Head_RPT & Me.txtNo_id.Text
                O2 = Report1.ReportDefinition.ReportObjects("Text5")
                O2.Text = txtSig1.Text
                O2 = Report1.ReportDefinition.ReportObjects("Text7")
                O2.Text = txtSig2.Text
                O2 = Report1.ReportDefinition.ReportObjects("Text4")
                O2.Text = txtSig3.Text
                O2 = Report1.ReportDefinition.ReportObjects("Text3")
                O2.Text = txtSig4.Text
                O2 = Report1.ReportDefinition.ReportObjects("Text2")
                O2.Text = txtplace.Text

                Report1.SetDataSource(rs)
                Report1.Refresh()

                F3.ReportViewer.ReportSource = Report1
                F3.ReportViewer.DisplayGroupTree = False
                F3.WindowState = FormWindowState.Maximized
                F3.Show()
                Report1 = Nothing
            End If
        Else
            ' Selects every RPT_Budget_Expence column plus the office header fields for
            ' AllUser.Off_Id, sorted by ac_code.
            sqlStr = " SELECT  RPT_Budget_Expence.* , " _
                   & " dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL," _
                   & "      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL," _
                   & " dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo   FROM         RPT_Budget_Expence  CROSS JOIN         dbo.AP_Office" _
                   & "    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' order by RPT_Budget_Expence.ac_code "

            '==============================================================
            Call LoadRs(sqlStr, rs)
            ' On an empty result the handler stops before creating the report or the preview form.
            If Me.rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If

            Dim Report As CrystalReport_Budget_Expence
            Dim F2 As FrmPreview
            Report = New CrystalReport_Budget_Expence
            F2 = New FrmPreview

            If Me.chk_kip.Checked = True Then

            Else

            End If

            ' This report takes only the header, signature and place texts; the period captions in
            ' txtT1 to txtT4 are not copied into it.
            O = Report.ReportDefinition.ReportObjects("Text24")
            O.Text = txtheader1.Text
            O = Report.ReportDefinition.ReportObjects("Text1")
            O.Text = AllUser.Head_RPT & Me.txtNo_id.Text
            O = Report.ReportDefinition.ReportObjects("Text5")
            O.Text = txtSig1.Text
            O = Report.ReportDefinition.ReportObjects("Text7")
            O.Text = txtSig2.Text
            O = Report.ReportDefinition.ReportObjects("Text4")
            O.Text = txtSig3.Text
            O = Report.ReportDefinition.ReportObjects("Text3")
            O.Text = txtSig4.Text
            O = Report.ReportDefinition.ReportObjects("Text2")
            O.Text = txtplace.Text

            ' As in the other path, the data is bound and refreshed before the viewer is shown
            ' maximized with the group tree hidden.
            Report.SetDataSource(rs)
            Report.Refresh()

            F2.ReportViewer.ReportSource = Report
            F2.ReportViewer.DisplayGroupTree = False
            F2.WindowState = FormWindowState.Maximized
            F2.Show()
            Report = Nothing

        End If

    End Sub

End Class
