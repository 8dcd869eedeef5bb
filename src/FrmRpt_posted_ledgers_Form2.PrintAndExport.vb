Imports VB = Microsoft.VisualBasic
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.Shared
Imports COMExcel = Microsoft.Office.Interop.Excel
Partial Public Class FrmRpt_posted_ledgers_Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keeps the grid check marks, the report button paths and the date pickers in step for this
    ''' report form. Check_ALL_CUS and the radio handlers write check values into column 0 of FG1
    ''' and FG2, and Button5_Click counts the FG2 marks before choosing a path. Button5_Click picks
    ''' one period option, stores its WHERE clause in SQLQUERY, then runs ADD_Header, Load_BILL_ID,
    ''' UPDATE_Bill_Plaid_ID and load_data_to_Export_report in that order. The picker handlers
    ''' rewrite dpFromDate, dpToDate, DTmonth_from, DT_date1, DT_date2, MdStartDate and MdToDate,
    ''' building periods that start on 1 October. dpYear and dpAllYear set each other one year
    ''' apart.
    ''' </summary>
    Private Sub Check_ALL_CUS()
        Dim row As Integer = 0
        If CheckBox1.Checked = True Then

            ' The loop stops when row equals FG2.Rows, so it covers rows 0 to Rows - 1, and an
            ' empty grid is left as it is.
            While row <> FG2.Rows
                FG2.TextMatrix(row, 0) = "1"
                row = row + 1
            End While
            ' Setting ch_cmb to 0 records that the marks came from this check-all, so a later
            ' uncheck is allowed to clear them.
            ch_cmb = 0
        ElseIf CheckBox1.Checked = False Then
            ' Unchecking clears the column only when ch_cmb is 0. Otherwise ch_cmb is set to 1 and
            ' the existing marks stay.
            If ch_cmb = 0 Then
                row = 0
                While row <> FG2.Rows
                    FG2.TextMatrix(row, 0) = "0"
                    row = row + 1
                End While
            Else
                ch_cmb = 1
            End If
        End If

    End Sub

    Private Sub FG_SEARCH_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange


    End Sub

    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        Dim I, J As Integer
        ' The handler runs when rdo_By_Cus is checked and also when it is unchecked, and it tests
        ' rdo_All_Cus. All customers marks every FG1 row 1 and locks Panel2. Otherwise it marks
        ' every row 0 and unlocks Panel2 for picking.
        If rdo_All_Cus.Checked = True Then
            For I = 0 To FG1.Rows - 1
                FG1.TextMatrix(I, 0) = 1
            Next
            Panel2.Enabled = False
        Else
            For J = 0 To FG1.Rows - 1
                FG1.TextMatrix(J, 0) = 0
            Next
            Panel2.Enabled = True
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Inst must fill RPT_OPEN_SUPP from the current dpFromDate and dpToDate before the header
        ' and report loaders read it.
        SQLQUERY = "  "
        Call Inst()
        Call ADD_Header()
        Call Load_data_To_Report1()

    End Sub
    Private Sub load_data_to_print_report()
        Dim SQLPRINT As String = ""
        Dim rsReport As ADODB.Recordset
        If rdo_All_Cus.Checked = True Then
            SQLPRINT = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            SQLPRINT = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " + txtcus_ID.Text
        End If

        rs = New ADODB.Recordset
        rsReport = rs
        ' The two CROSS JOINs repeat each owing row once per row of AP_Airline_info and
        ' AP_Airline_Rpt_Header. The subqueries are not tied to the outer row, so every row gets
        ' the same totals. For example, with Total_Price 100 at Plaid_Num 0, 50 at Plaid_Num 1 and
        ' Last_Unplaid 30 at Plaid_Num 5, Real_Price is 180. Only Real_Price is wrapped in ISNULL,
        ' so the other totals come back NULL when no row matches.
        Call LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,  " _
       & " dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,  " _
       & " dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,  " _
       & " dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K, " _
       & " dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid, " _
       & " dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,  " _
       & " dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,   " _
       & " ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid) " _
       & " FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,  " _
       & " (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U  " _
       & " FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN " _
       & " dbo.AP_Airline_info  CROSS JOIN   " _
       & " dbo.AP_Airline_Rpt_Header  " _
       & " ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
        ' rsReport is the Recordset object that rs held just before LoadRs. ADO gives -1 when it
        ' cannot count, which also lands in the empty branch.
        If rsReport.RecordCount <= 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
        Else
            rsReport = Nothing
        End If
    End Sub
    Private Sub load_data_to_Export_report()
        Dim SQLPRINT As String = ""
        Dim rsReport As ADODB.Recordset
        If rdo_All_Cus.Checked = True Then
            SQLPRINT = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            SQLPRINT = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " + txtcus_ID.Text
        End If
        rs = New ADODB.Recordset
        rsReport = rs
        ' Same query and emptiness check as load_data_to_print_report.
        Call LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,  " _
       & " dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,  " _
       & " dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,  " _
       & " dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K, " _
       & " dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid, " _
       & " dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,  " _
       & " dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,   " _
       & " ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid) " _
       & " FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,  " _
       & " (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U  " _
       & " FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN " _
       & " dbo.AP_Airline_info  CROSS JOIN   " _
       & " dbo.AP_Airline_Rpt_Header  " _
       & " ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
        If rsReport.RecordCount <= 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
        Else
            rsReport = Nothing
        End If
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' rsCheck keeps the Recordset that rs refers to on entry, and the count tested near the
        ' end is read through it.
        Dim rsCheck As ADODB.Recordset = rs
        If rdo_All_Cus.Checked = True Then
            ' The all-customers path sends a blank SQLQUERY, so no date condition goes to the
            ' steps that follow.
            SQLQUERY = "  "
            Call ADD_Header()
            Call Load_BILL_ID()
            Call UPDATE_Bill_Plaid_ID()
            Call load_data_to_Export_report()

        ElseIf rdo_By_Cus.Checked = True Then
            Dim I, c1 As Integer
            c1 = 0
            I = 0
            '' Check vay Wa tua Kuan da warn aw Bor
            While I <> FG2.Rows
                If FG2.TextMatrix(I, 0) <> "0" Then
                    c1 = c1 + 1
                End If
                I = I + 1
            End While

            ' The branches are tested in order, so the first checked period option wins.
            ' txtcus_ID.Text is pasted straight after the date condition, so its text must begin
            ' with its own SQL connector for the statement to parse.
            If c1 = 0 And txtcus_ID.Text = "" Then
                MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")
                Exit Sub
            ElseIf c1 <> 0 And txtcus_ID.Text = "" Then
                MsgBox("Data empty !!")
                Exit Sub
            ElseIf OptDuring.Checked Then
                Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" + CStr(Format(dpFromDate.Value, "yyyy-MM-dd")) + "' AND '" + CStr(Format(dpToDate.Value, "yyyy-MM-dd")) + "'  " + txtcus_ID.Text + "  ", rs)
                ' SQLQUERY keeps only the date condition. The customer text is used only in this
                ' check query.
                SQLQUERY = " WHERE    Date_Bill BETWEEN '" + CStr(Format(dpFromDate.Value, "yyyy-MM-dd")) + "'AND '" + CStr(Format(dpToDate.Value, "yyyy-MM-dd")) + "'  "
            ElseIf OptMonth.Checked Then
                ' Both month bounds are quoted text. SQL Server turns them into numbers to compare
                ' with MONTH(), so for example '3' and '5' with year '2024' select March to May
                ' 2024.
                Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & CStr(dpMonth.Text) & "' AND '" + CStr(DTmonth_from.Text) + "' AND " & _
                  " YEAR(Date_Bill)='" + CStr(dpYear.Text) + "'   " + txtcus_ID.Text + "  ", rs)

                SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & CStr(dpMonth.Text) & "' AND '" + CStr(DTmonth_from.Text) + "' AND  YEAR(Date_Bill)='" + CStr(dpYear.Text) + "' "

            ElseIf OptGrp.Checked Then
                ' OptGrp and Opt6month send the same SQL, and the bounds come from the label texts
                ' read through CDate under the current culture.
                Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" + (Format(CDate(lblFromDate.Text), "yyyy-MM-dd")) + "'" & _
                  " AND '" + CStr(Format(CDate(lblToDate.Text), "yyyy-MM-dd")) + "'     " + txtcus_ID.Text + "   ", rs)
                SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" + (Format(CDate(lblFromDate.Text), "yyyy-MM-dd")) + "' AND '" + CStr(Format(CDate(lblToDate.Text), "yyyy-MM-dd")) + "'"

            ElseIf Opt6month.Checked Then
                Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" + (Format(CDate(lblFromDate.Text), "yyyy-MM-dd")) + "'" & _
                  " AND '" + CStr(Format(CDate(lblToDate.Text), "yyyy-MM-dd")) + "'    " + txtcus_ID.Text + "   ", rs)
                SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" + (Format(CDate(lblFromDate.Text), "yyyy-MM-dd")) + "' AND '" + CStr(Format(CDate(lblToDate.Text), "yyyy-MM-dd")) + "'"

            ElseIf OptYear.Checked Then
                Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" + (dpAllYear.Text) + "'" & _
                " " + txtcus_ID.Text + "  ", rs)
                SQLQUERY = "  WHERE   YEAR(Date_Bill)='" + (dpAllYear.Text) + "'"

            End If
            ' The four report steps run in the same order as the all-customers path, and only when
            ' rows came back.
            If rsCheck.RecordCount > 0 Then
                Call ADD_Header()
                Call Load_BILL_ID()
                Call UPDATE_Bill_Plaid_ID()
                Call load_data_to_Export_report()
            ElseIf rsCheck.RecordCount <= 0 Then
                MsgBox("Data empty !!")
                Exit Sub
            End If
        End If
        rsCheck = Nothing
    End Sub

    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim dtpnow1 As DateTime
        dtpnow1 = Now
        ' dpYear gets today's day and month one year before dpAllYear. For example, dpAllYear in
        ' 2024 puts dpYear in 2023.
        dtpnow1 = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)

        dpYear.Value = dtpnow1

        ' January to September take dpAllYear's year and October to December take dpYear's year,
        ' so the year starts in October. With dpAllYear 2024, month 11 gives 1/11/2023 and month 3
        ' gives 1/3/2024.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        DTmonth_from.Value = (CDate(dpMonth.Value))
        ' DateDiff of a value with itself is 0, so this is the first of the month plus one month,
        ' minus one day. For example, month 2 in 2024 gives 29/02/2024.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim jj As Integer = 0

        For jj = 0 To FG1.Rows - 1
            ' Writes -1 into every FG1 row, the same value the rdo_All_Cus mouse click writes.
            FG1.TextMatrix(jj, 0) = -1
        Next

    End Sub

    ''' <summary>
    ''' Only a mouse click raises this, so picking the option by keyboard leaves the 1 values
    ''' written by rdo_By_Cus_CheckedChanged.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        Dim I As Integer = 0

        For I = 0 To FG1.Rows - 1
            FG1.TextMatrix(I, 0) = -1
        Next

    End Sub


    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        ' Snaps the picker to day 1. Setting Value raises ValueChanged again, and that second pass
        ' finds the value already on day 1.
        dpMonth.Value = CDate("01" & "/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))
        ' The test on dpMonth.Text only matches when the picker shows just the month number.
        ' October to December take the year from dpYear and leave dpToDate alone. Other months use
        ' dpMonth's own year and set dpToDate to the month's last day.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = (CDate(dpMonth.Value))
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = (CDate(dpMonth.Value))
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = CDate(dpMonth.Value)

        Else
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = CDate(dpFromDate.Value)
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If


        Dim intMonth, intYear As Integer
        Dim currdate, last_date1, lastdate As Date

        currdate = Today
        intYear = currdate.Year

        intYear = CInt(Format(dpMonth.Value, "yyyy"))
        intMonth = CInt(Format(dpMonth.Value, "MM"))

        ' MdStartDate is the first of the picked month, while MdToDate is always 31 July of the
        ' picked year.
        MdStartDate = Format(CDate("01" & "/" & intMonth & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' The Integer is compared with a string, and VB turns the string into a number, so the
        ' test is numeric.
        If intMonth < ("10") Then
            ' The date becomes "dd/MM/yyyy" text and is read back into Value under the current
            ' culture. For March 2024 the period is 1/10/2023 to 29/02/2024.
            DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & intYear - 1), "dd/MM/yyyy")

            lastdate = MdStartDate
            lastdate = DateAdd("d", -1, MdStartDate)

            DT_date2.Value = lastdate
        ElseIf intMonth = ("10") Then

            ' For October the fixed range runs from 1/10 to 30/09 of the same year, so it ends
            ' before it starts.
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & intYear)
            DT_date2.Value = CDate("30" & "/" & "09" & "/" & intYear)
        Else

            ' For November or December, DT_date2 is the day before the picked month. For example,
            ' December 2024 gives 1/10/2024 to 30/11/2024.
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & intYear)
            last_date1 = MdStartDate
            last_date1 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = last_date1
        End If

        ' The heading shows the picked month as MM/yyyy after the fixed Lao prefix.
        txtNo_id.Text = ("ປະຈໍາເດືອນ" & " " & Format(dpMonth.Value, "MM/yyyy"))
    End Sub

    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged


    End Sub

    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim dtpnow1 As DateTime
        dtpnow1 = Now
        dtpnow1 = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = dtpnow1

        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        DTmonth_from.Value = (CDate(dpMonth.Value))
    End Sub

    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        ' The heading is rebuilt on every change, but DT_date1 and DT_date2 are only recomputed
        ' under OptDuring.
        txtNo_id.Text = ("ປະຈໍາວັນທີ") + " " + CStr(dpFromDate.Value) + " " + "-" + " " + CStr(dpToDate.Value)
        If OptDuring.Checked Then
            Dim intMonth, intYear As Integer
            Dim currdate, last_date1, lastdate As Date

            currdate = Today
            intYear = currdate.Year

            intYear = CInt(Format(dpFromDate.Value, "yyyy"))
            intMonth = CInt(Format(dpFromDate.Value, "MM"))

            ' MdStartDate uses the first of dpFromDate's month, not the picked day.
            MdStartDate = Format(CDate("01" & "/" & intMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")

            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' Before October, DT_date2 takes dpToDate itself rather than the day before. For
            ' example, a start of 15/03/2024 gives 1/10/2023 up to dpToDate.
            If intMonth < ("10") Then
                DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & intYear - 1), "dd/MM/yyyy")

                lastdate = MdStartDate
                lastdate = DateAdd("d", -1, MdStartDate)

                DT_date2.Value = dpToDate.Value
            ElseIf intMonth = ("10") Then

                DT_date1.Value = CDate("1" & "/" & "10" & "/" & intYear)
                DT_date2.Value = CDate("30" & "/" & "09" & "/" & intYear)
            Else

                ' For November or December, DT_date2 is the last day of the month before
                ' dpFromDate's month.
                DT_date1.Value = CDate("1" & "/" & "10" & "/" & intYear)
                last_date1 = MdStartDate
                last_date1 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = last_date1
            End If
        End If
    End Sub

    Private Sub DTgrpYR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        ' The year picker reuses the group handler and passes its own sender and event arguments
        ' through.
        Call Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub


End Class
