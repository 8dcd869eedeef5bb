Partial Public Class FrmRpt_Statement_of_cash_flows1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the owing rows into the shared rs. The CROSS JOIN pairs each one with every
    ''' AP_Airline_info row and every AP_Airline_Rpt_Header row, so the result is empty if either of
    ''' those tables is empty. The Real_* subqueries have no link to the outer row, so every row
    ''' carries the same totals.
    ''' </summary>
    Private Sub load_data_to_print_report()
        Dim sql As String = ""

        If rdo_All_Cus.Checked = True Then
            sql = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sql = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text & ""
        End If
        rs = New ADODB.Recordset
        With rs
            ' Real_Price adds Total_Price over Plaid_Num '1' or '0' to Last_Unplaid over Plaid_Num
            ' '5'. Each part is wrapped in ISNULL, so 1,000 with no '5' rows gives 1,000. The
            ' other Real_* columns have no ISNULL and come back null when no row matches.
            LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,  " & _
                  " dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,  " & _
                  " dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,  " & _
                  " dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K," & _
                  "  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid," & _
                  "  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,  " & _
                  " dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,   " & _
                  " ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,  " & _
                  " (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U  " & _
                  " FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN" & _
                  "  dbo.AP_Airline_info  CROSS JOIN  " & _
                  "  dbo.AP_Airline_Rpt_Header  " & _
                  " ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)

            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs the same query as load_data_to_print_report, so a column or total changed in one has to
    ''' be changed in both to keep print and export in the same shape.
    ''' </summary>
    Private Sub load_data_to_Export_report()
        Dim sql As String = ""
        If rdo_All_Cus.Checked = True Then
            sql = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sql = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text & ""
        End If

        rs = New ADODB.Recordset
        With rs
            LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,  " & _
                 " dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,  " & _
                 " dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,  " & _
                 " dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K," & _
                  "  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid," & _
                  "  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,  " & _
                 " dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,   " & _
                 " ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,  " & _
                 " (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U  " & _
                 " FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN" & _
                 "  dbo.AP_Airline_info  CROSS JOIN  " & _
                 "  dbo.AP_Airline_Rpt_Header  " & _
                 " ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)

            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
        End With

    End Sub
    ''' <summary>
    ''' Both branches end with ADD_Header, Load_BILL_ID, UPDATE_Bill_Plaid_ID and
    ''' load_data_to_Export_report, in that order. The shared SQLQUERY is always assigned before
    ''' they run: blanks for all customers, or the chosen period condition.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs)
        With rs
            If rdo_All_Cus.Checked = True Then
                SQLQUERY = "  "
                ADD_Header()
                Load_BILL_ID()
                Call UPDATE_Bill_Plaid_ID()
                Call load_data_to_Export_report()

            ElseIf rdo_By_Cus.Checked = True Then

                ' Counts FG2 rows whose first column is not "0". A zero count with an empty
                ' txtcus_ID shows a prompt, and a nonzero count with an empty txtcus_ID reports no
                ' data. Either way the period checks run only when txtcus_ID has text.
                Dim a As Int32 = 0
                For i As Int32 = 0 To FG2.Rows - 1
                    If FG2.TextMatrix(i, 0) <> "0" Then
                        a = a + 1
                    End If
                Next
                If a = 0 And txtcus_ID.Text = "" Then
                    MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")
                    Exit Sub
                End If

                If a <> 0 And txtcus_ID.Text = "" Then
                    MsgBox("Data empty !!")
                    Exit Sub

                End If


                If OptDuring.Checked Then

                    ' Each period option first loads matching AP_Airline_Bill dates into rs, with
                    ' the txtcus_ID text appended, to test that the period has data. SQLQUERY gets
                    ' the same date condition without that text. Dates go out as yyyy-MM-dd, and
                    ' BETWEEN includes both ends.
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = " WHERE    Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & _
                                     "AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  "

                ElseIf OptMonth.Checked Then

                    ' The bounds are the picker texts, so dpMonth and DTmonth_from must show only
                    ' a month number and dpYear only a year.
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "

                ElseIf OptGrp.Checked Then

                    ' OptGrp and Opt6month use the same filter, built from lblFromDate and
                    ' lblToDate. CDate must be able to parse both labels, or this throws before
                    ' any query runs.
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"

                ElseIf Opt6month.Checked Then

                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"

                ElseIf OptYear.Checked Then
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "' " & txtcus_ID.Text & "  ", rs)

                    SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"

                End If
                ' Only a non-empty check result leads to the report steps; otherwise a message is
                ' shown and nothing is rebuilt.
                If .RecordCount > 0 Then
                    Call ADD_Header()
                    Call Load_BILL_ID()
                    Call UPDATE_Bill_Plaid_ID()
                    Call load_data_to_Export_report()
                    Exit Sub
                ElseIf .RecordCount <= 0 Then
                    MsgBox("Data empty !!")
                    Exit Sub
                End If
            End If
        End With
    End Sub

    Private Sub dpAllYear_ValueChanged(sender As Object, e As EventArgs) Handles dpAllYear.ValueChanged
        Dim D As Date = DateAndTime.Now
        ' Sets dpYear to today's month and day in the year before dpAllYear's, so Y gives Y-1.
        ' dpYear_ValueChanged does the reverse (+1), so the two handlers set each other, and the
        ' chain stops once an assignment leaves a value unchanged.
        D = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = D

        ' Takes the first of dpMonth's month. The year comes from dpAllYear for months 1 to 9 and
        ' from dpYear for months 10 to 12, giving an October-to-September span; month 11 with
        ' dpYear Y gives the first of November Y. The string is built day first.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        DTmonth_from.Value = dpMonth.Value
        ' DateDiff of a date with itself is 0. So this takes the first of DTmonth_from's month in
        ' dpFromDate's year, adds one month and steps back a day, giving the month's last day;
        ' month 4 gives day 30.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)
        For i As Integer = 0 To FG1.Rows - 1
            FG1.TextMatrix(i, 0) = -1
        Next
    End Sub

    Private Sub rdo_All_Cus_MouseClick(sender As Object, e As MouseEventArgs) Handles rdo_All_Cus.MouseClick
        ' Puts -1 in column 0 of every FG1 row, row 0 included, as Button2_Click does.
        For i As Integer = 0 To FG1.Rows - 1
            FG1.TextMatrix(i, 0) = -1
        Next
    End Sub

    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button2_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub CrystalReportViewer1_Load(sender As Object, e As EventArgs)

    End Sub

    Private Sub dpMonth_ValueChanged(sender As Object, e As EventArgs) Handles dpMonth.ValueChanged
        ' These compare the displayed text, so dpMonth must show only the month number. Months 10
        ' to 12 take dpYear's year and leave dpToDate to the DTmonth_from handler, which runs when
        ' that value changes. Months 1 to 9 take dpMonth's own year and set dpToDate here.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
            
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
            
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else

            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))

        End If

        Dim CurrentDate As DateTime = DateTime.Today
        Dim YearNow As Integer = CurrentDate.Year
        ' YearNow ends up as dpMonth's year, replacing the Today value read just above.
        YearNow = Format(dpMonth.Value, "yyyy")
        Dim Month_Value As Integer = Format(dpMonth.Value, "MM")
        ' MdStartDate is the first of the chosen month and MdToDate is day 31 of month 7 of the
        ' same year, both held as dd-MM-yyyy strings.
        MdStartDate = Format(CDate("01/" & Month_Value & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' Month_Value is an Integer, so "10" is converted and the test is numeric. For month 3 of
        ' year Y, DT_date1 is the first of October Y-1 and DT_date2 is the last day of February Y.
        ' For month 11, the span is the first of October Y through 31 October Y.
        If Month_Value < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & YearNow - 1), "dd/MM/yyyy")
            Dim D_date = MdStartDate
            ' MdStartDate is a string, so DateAdd parses it back to a date before stepping back
            ' one day.
            D_date = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = D_date
        ElseIf Month_Value = "10" Then
            DT_date1.Value = CDate("1/10/" & YearNow)
            DT_date2.Value = CDate("30/09/" & YearNow)

        Else
            DT_date1.Value = CDate("1/10/" & YearNow)
            Dim D_date = MdStartDate
            D_date = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = D_date
        End If
        ' The caption is a fixed prefix followed by the chosen month as MM/yyyy.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub

    Private Sub DTmonth_from_ValueChanged(sender As Object, e As EventArgs) Handles DTmonth_from.ValueChanged
        ' Sets dpToDate to the last day of DTmonth_from's month in dpYear's year. Months 10 and 11
        ' repeat this, and month 12 keeps it and also resets dpFromDate from dpMonth. Months 1 to
        ' 9 redo it with dpAllYear's year, so month 4 ends on day 30 of that year.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))

        Else

            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))


        End If


    End Sub

    Private Sub dpYear_ValueChanged(sender As Object, e As EventArgs) Handles dpYear.ValueChanged

        Dim D As Date = DateAndTime.Now
        ' Keeps dpAllYear one year after dpYear, then rebuilds dpFromDate with the same
        ' month-based year choice as dpAllYear_ValueChanged.
        D = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = D


        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        ' When this changes DTmonth_from, its handler recomputes dpToDate.
        DTmonth_from.Value = dpMonth.Value
    End Sub
End Class
