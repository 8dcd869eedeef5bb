' Sums monthly installation and water figures over a chosen date range and fills two flex grids
' from database tables for a report form. All reads go through the shared recordset rs via LoadRs
' and all writes through Conn.Execute, so each loader replaces whatever rs held before. Form load
' sets up grid layouts and the donor list and reads header and signature text, then checks
' OptMonth. The three option handlers (OptDuring, OptMonth, OptGrp) each set dpFromDate/dpToDate
' and a period label in txtNo_id, then call LoadData_WT, which sums only rows inside that range.
Imports ADODB
Partial Public Class FrmRpt_CVM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds FG_AC_Book from every AP_Airline_plaid row that has a matching AP_Airline_Bill.
    ''' Rows = 1 keeps only the header row before appending. Each row is tab-separated: position,
    ''' Bill_Plaid, date as yyyy-MM-dd, Bill_ID.
    ''' </summary>
    Private Sub Load_BILL_Plaid_date_Plaid()
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
                                     "  FROM         dbo.AP_Airline_plaid INNER JOIN   " & _
                                         " dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' AbsolutePosition is the 1-based record index, so the first column numbers
                    ' the rows 1, 2, 3 and so on.
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & (.Fields("Bill_Plaid").Value).ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & (.Fields("Bill_ID").Value).ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the same join and fills FG_AC_Book the same way as Load_BILL_Plaid_date_Plaid.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
                                     "  FROM         dbo.AP_Airline_plaid INNER JOIN   " & _
                                         " dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & (.Fields("Bill_Plaid").Value).ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & (.Fields("Bill_ID").Value).ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub

    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub

    Private Sub FrmRpt_CVM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Loadlang()
        SetControlText(Me)
        ChgChildForm()
        ' In FormatString, '|' separates columns and '^', '<' and '>' set centre, left and right
        ' alignment. LoadData fills only the first five of these thirteen columns.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ  |<ເນື້ໃນ (ລາວ)     |<ເນື້ໃນ (ອັງກິດ)        |<ຫົວໜ່ວຍ|>ປະລິມານນ້ຳຈຳໜ່າຍ|>ລາຍຮັບທຸລະກິດ|>ລາຍຈ່າຍທຸລະກິດ|>C 1       |>C 2     |>V 2+3  |>Vອຫນ      |>C ຄ.ຄ "

        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "
        ' Columns 5 and 6 (kong and phk from LoadData2) render as checkboxes. They are hidden
        ' along with column 8 (List_id), so they hold row data without being shown.
        FG_AC.ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColHidden(8) = True
        FG_AC.ColHidden(5) = True
        FG_AC.ColHidden(6) = True

        Rdo_kip.Checked = True
        Cmb_donner.Items.Clear()
        ' "All" is added first so that index 0 is the unfiltered choice, with donor symbols from
        ' AP_Donnor after it.
        Cmb_donner.Items.Add("All")
        load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0
        shr_cuntry = ""
        Call Load_Header()
        ' Checking OptMonth fires OptMonth_CheckedChanged when this changes its state, which sets
        ' the month range and runs LoadData_WT.
        OptMonth.Checked = True
        chk_kip.Checked = True
    End Sub
    ''' <summary>
    ''' Flags rows in range through st. It first clears st on every row of the table, then sets st=1
    ''' only on rows that match AllUser.Office_com2 and the inclusive BETWEEN on DT_Month. The
    ''' totals query repeats the same filter and groups by st, so matched rows fall into the st=1
    ''' group, and only the first returned row is read.
    ''' </summary>
    Public Sub LoadData_WT()
        Dim Strsql As String
        Strsql = ("  update Monthly_installation set st=0 ")
        Conn.Execute(Strsql)
        ' Dates go into the SQL as yyyy-MM-dd literals. Office_com2 is appended after "1=1"
        ' unchanged.
        Strsql = ("  update Monthly_installation set st=1  where   1=1 " & AllUser.Office_com2 & " and  DT_Month BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'   ")
        Conn.Execute(Strsql)

        With rs

            Strsql = (" SELECT   SUM (txtQty) as txtQty ,SUM (txtAmt) as txtAmt  ,SUM  (txtpeang_out) as txtpeang_out " & _
          " from Monthly_installation " & _
      " where   1=1 " & AllUser.Office_com2 & " and  DT_Month BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'    group by st   ")
            Call LoadRs(Strsql, rs)
            If .RecordCount > 0 Then
                txtQty.Text = Format(CDbl(.Fields("txtQty").Value), "#,##0.00")
                txtAmt.Text = Format(CDbl(.Fields("txtAmt").Value), "#,##0.00")
            Else
                ' With no rows, txtQty_lit is zeroed here too, although the water block below sets
                ' it again.
                txtQty.Text = "0.00"
                txtQty_lit.Text = "0.00"
                txtAmt.Text = "0.00"
            End If
        End With
        ' Repeats the st flagging and summing for Monthly_water. Of its three sums, only Qty_lit
        ' is shown.
        Strsql = ("  update Monthly_water set st=0 ")
        Conn.Execute(Strsql)
        Strsql = ("  update Monthly_water set st=1  where   1=1 " & AllUser.Office_com2 & " and  DT_Month BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'   ")
        Conn.Execute(Strsql)
        With rs


            Strsql = (" SELECT   SUM (Qty_lit) as txtQty_lit ,SUM (Qty_Pay) as txtQty_Pay  ,SUM  (Amt_pay) as txtAmt_pay " & _
                     " from Monthly_water " & _
                     " where   1=1 " & AllUser.Office_com2 & " and  DT_Month BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'    group by st   ")
            Call LoadRs(Strsql, rs)
            If .RecordCount > 0 Then
                txtQty_lit.Text = Format(CDbl(.Fields("txtQty_lit").Value), "#,##0.00")
            Else

                txtQty_lit.Text = "0.00"
            End If
        End With
    End Sub
    ''' <summary>
    ''' Fills the header, the four signature boxes and the place from Header row ID '28'.
    ''' UPDATE_Edit_Header writes these same boxes back to that row. Bill_no is read but not shown
    ''' here; the option handlers set txtNo_id instead.
    ''' </summary>
    Private Sub Load_Header()
        With rs
            Call LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='28' ", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = (.Fields("Header_name").Value).ToString
                txtSig1.Text = (.Fields("Signatur_1").Value).ToString
                txtSig2.Text = (.Fields("Signatur_2").Value).ToString
                txtSig3.Text = (.Fields("Signatur_3").Value).ToString
                txtSig4.Text = (.Fields("Signatur_4").Value).ToString
                txtplace.Text = (.Fields("Locate_Bill").Value).ToString

                .MoveNext()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Lists every CVM row, ordered by SF_id, into the first five FG_AC_Book columns. With no rows,
    ''' Rows = 2 leaves one blank data row under the header.
    ''' </summary>
    Public Sub LoadData()
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT  *  from   CVM  order by  SF_id ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & (.Fields("SF_id").Value).ToString & vbTab & (.Fields("SF_nm").Value).ToString & vbTab & (.Fields("SF_nm_E").Value).ToString & vbTab & (.Fields("Unit").Value).ToString)
                    .MoveNext()
                Loop
            Else
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub
    Public Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            Dim Strsql As String
            ' Filters on SF_id, Rpt_id and Rpt_id_row taken from txtSF_id, TextBox2 and txtID_R.
            ' Single quotes are doubled before each value goes into an N'...' literal, so a quote
            ' in the input stays inside the string.
            Strsql = ("SELECT *  from   CVM_Item where SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'  and Rpt_id=N'" & Replace(TextBox2.Text, "'", "''") & "'  and Rpt_id_row=N'" & Replace(txtID_R.Text, "'", "''") & "'   order by  AC_code ")
            Call LoadRs(Strsql, rs)
            If .RecordCount > 0 Then
                Do While Not .EOF

                    FG_AC.AddItem(.AbsolutePosition & vbTab & (.Fields("SF_Iten_id").Value).ToString & vbTab & (.Fields("AC_code").Value).ToString & vbTab & (.Fields("SF_Iten_nm").Value).ToString & vbTab & (.Fields("chk").Value).ToString & vbTab & (.Fields("kong").Value).ToString & vbTab & (.Fields("phk").Value).ToString & vbTab & (.Fields("List").Value).ToString & vbTab & (.Fields("List_id").Value).ToString)
                    .MoveNext()
                Loop
            Else
                FG_AC.Rows = 2
            End If
        End With
    End Sub
    Private Sub UPDATE_Edit_Header()
        ' Bill_no is saved from txtNo_id, which holds the period label built by the option
        ' handlers.
        Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE ID='28'  ")
    End Sub
    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck. Only the fiscal-range block is guarded by
    ''' Checked, so the dates, the label and the totals refresh either way. Both ends of the range
    ''' become AllUser.MWorkSetting, which makes a single-day range.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Enable_Search_Data()
        dpFromDate.Value = AllUser.MWorkSetting
        dpToDate.Value = AllUser.MWorkSetting
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim dThisYear As Integer
            Dim iMonth As Integer
            dThisYear = Today.Year
            dThisYear = Format(dpFromDate.Value, "yyyy")
            iMonth = Format(dpFromDate.Value, "MM")
            ' MdStartDate is the first of dpFromDate's month as dd-MM-yyyy, e.g. "01-03-2024".
            ' MdToDate is 31 July of dpToDate's year.
            MdStartDate = Format(CDate("01" & "/" & iMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' With Option Strict off, iMonth is compared as a number. From month 3/2024,
            ' DT_date1..DT_date2 runs from 01/10/2023 to dpToDate. Month 10 gives 01/10 to 30/09
            ' of the same year. Months 11 and 12 run from 01/10 of that year to the day before the
            ' month starts.
            If iMonth < "10" Then
                ' & binds more loosely than -, so dThisYear - 1 is computed first: 2024 gives
                ' "1/10/2023".
                DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & dThisYear - 1), "dd/MM/yyyy")
                Dim mmdToDate As Date
                mmdToDate = MdStartDate
                mmdToDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf iMonth = "10" Then
                DT_date1.Value = "1" & "/" & "10" & "/" & dThisYear
                DT_date2.Value = "30" & "/" & "09" & "/" & dThisYear
            Else
                DT_date1.Value = "1" & "/" & "10" & "/" & dThisYear
                Dim mmdToDate As Date
                mmdToDate = MdStartDate
                mmdToDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = mmdToDate
            End If
        End If
        Call LoadData_WT()
    End Sub

    ''' <summary>
    ''' dpMonth starts at AllUser.MWorkSetting. When its Text is "10", "11" or "12", dpFromDate
    ''' becomes the first of the month in dpYear's year, and dpToDate keeps its earlier value.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Enable_Search_Data()
        dpMonth.Value = AllUser.MWorkSetting

        If dpMonth.Text = "10" Then
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
            ' Replaces the value just built from dpAllYear with one that uses dpMonth's own year.
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            ' DateDiff of a value with itself is 0, so this gives the first of the month plus one
            ' month minus one day, which is the month's last day. For March 2024, "3/2024" plus
            ' one month is 1 April 2024, and one day less is 31 March 2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If
        Dim dThisYear As Integer
        Dim iMonth As Integer
        dThisYear = Today.Year
        dThisYear = Format(dpMonth.Value, "yyyy")
        iMonth = Format(dpMonth.Value, "MM")
        MdStartDate = Format(CDate("01" & "/" & iMonth & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' Unlike OptDuring, the early-month branch ends DT_date2 on the day before the month
        ' starts, so March 2024 gives 01/10/2023 to 29/02/2024. November 2024 gives 01/10/2024 to
        ' 31/10/2024. October gives 01/10 to 30/09 of the same year.
        If iMonth < "10" Then
            DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & dThisYear - 1), "dd/MM/yyyy")
            Dim mmdToDate As Date
            mmdToDate = MdStartDate
            mmdToDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = mmdToDate
        ElseIf iMonth = "10" Then
            DT_date1.Value = "1" & "/" & "10" & "/" & dThisYear
            DT_date2.Value = "30" & "/" & "09" & "/" & dThisYear
        Else
            DT_date1.Value = "1" & "/" & "10" & "/" & dThisYear
            Dim mmdToDate As Date
            mmdToDate = MdStartDate
            mmdToDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = mmdToDate
        End If
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
        Call LoadData_WT()
    End Sub

    ''' <summary>
    ''' Cmbgrp index 0 to 3 picks the quarter that starts in January, April, July or October of
    ''' DateTimePicker1's year. The end date is the start plus three months minus one day, so index
    ''' 1 in 2024 gives 01/04/2024 to 30/06/2024. If Cmbgrp is empty, it is set to index 0 first.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Enable_Search_Data()
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        DateTimePicker1.Value = AllUser.MWorkSetting
        If Cmbgrp.SelectedIndex = 0 Then
            ' The range is assigned through Text, so each picker parses the date's string form.
            dpFromDate.Text = CDate("01" & "/" & "01" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01" & "/" & "01" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01" & "/" & "04" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01" & "/" & "04" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01" & "/" & "07" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01" & "/" & "07" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01" & "/" & "10" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01" & "/" & "10" & "/" & Year(DateTimePicker1.Value))))
        End If
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
        Call LoadData_WT()
    End Sub
End Class
