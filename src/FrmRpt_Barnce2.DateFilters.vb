Partial Public Class FrmRpt_Barnce2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the report query and leaves the rows in the shared rs. The owing rows are CROSS JOINed
    ''' with AP_Airline_info and AP_Airline_Rpt_Header, so each owing row repeats once for every
    ''' info row and every header row. The four Real_ totals are subqueries over the whole owing
    ''' table, so every row carries the same values. Real_Price adds Total_Price where Plaid_Num is
    ''' '1' or '0' to Last_Unplaid where Plaid_Num is '5'. ISNULL turns an empty group into 0, so
    ''' 1000 with no '5' rows gives 1000. The other three totals have no ISNULL, so they come back
    ''' NULL when no row matches.
    ''' </summary>
    Private Sub load_data_to_Export_report()
        Dim MQUERY20 As String = ""
        If rdo_All_Cus.Checked = True Then
            MQUERY20 = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            ' In by-customer mode the text of txtcus_ID is appended straight after the condition,
            ' so it has to be SQL that can follow it. The Button5_Click queries append it the same
            ' way.
            MQUERY20 = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If
        ' The new Recordset replaces the form-level rs that Button5_Click also reads through its
        ' With block.
        rs = New ADODB.Recordset
        With rs
            LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            ' With ADO, RecordCount can be -1 when the count is not known, so the test <= 0 treats
            ' that case as empty too.
            If .RecordCount <= 0 Then
                MsgBox("Data empty", vbInformation, "Check")
                Exit Sub
            End If
        End With
    End Sub
    ''' <summary>
    ''' All-customers mode runs ADD_Header, Load_BILL_ID, UPDATE_Bill_Plaid_ID and
    ''' load_data_to_Export_report in that order with no checks. By-customer mode first checks the
    ''' FG2 grid and txtcus_ID. It then runs a Date_Bill query for the chosen period and runs the
    ''' same four steps only when rows come back. Before those steps run, SQLQUERY is set to the
    ''' period's WHERE clause, without the customer text.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With rs
            If rdo_All_Cus.Checked = True Then
                ' In all-customers mode SQLQUERY holds blanks instead of a date clause.
                SQLQUERY = "  "

                ADD_Header()
                Load_BILL_ID()
                UPDATE_Bill_Plaid_ID()
                load_data_to_Export_report()

            ElseIf rdo_By_Cus.Checked = True Then
                Dim t As Integer = 0
                Dim r As Integer
                Dim s As Integer = 0
                ' t counts the FG2 rows whose column 0 holds anything other than "0".
                For r = 0 To FG2.Rows - 1
                    If Not FG2.TextMatrix(r, 0) = "0" Then
                        t = t + 1
                    End If
                Next r
                ' Both messages stop the run, so a non-empty txtcus_ID is needed to go on. With no
                ' marked rows the first message is shown, and with marked rows the "Data empty"
                ' message.
                If t = 0 And txtcus_ID.Text = "" Then
                    MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !", , )
                    Exit Sub
                ElseIf Not t = 0 And txtcus_ID.Text = "" Then
                    MsgBox("Data empty !!", , )
                    Exit Sub
                End If
                If OptDuring.Checked = True Then
                    ' Dates go into the SQL as yyyy-MM-dd, so 5 March 2024 becomes '2024-03-05'.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = " WHERE    Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  "
                ElseIf OptMonth.Checked = True Then
                    ' The picker texts go into the SQL as they are. dpMonth_ValueChanged compares
                    ' dpMonth.Text with "10", so that picker shows a bare month number. The range
                    ' covers months dpMonth through DTmonth_from in the year dpYear.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "
                ElseIf OptGrp.Checked = True Then
                    ' The group range comes from the label texts through CDate, so lblFromDate and
                    ' lblToDate must hold date text the current culture can parse.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
                ElseIf Opt6month.Checked = True Then
                    ' The six-month option reads the same two labels as the group option.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
                ElseIf OptYear.Checked = True Then
                    ' The year option filters on the year shown in dpAllYear alone.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "' " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"
                End If

                ' rs was just refilled by the period branch, so this checks that branch's result.
                If .RecordCount > 0 Then

                    ADD_Header()
                    Load_BILL_ID()

                    UPDATE_Bill_Plaid_ID()

                    load_data_to_Export_report()

                ElseIf .RecordCount <= 0 Then
                    MsgBox("Data empty !!", , )
                    Exit Sub
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Sets dpYear to one year before dpAllYear by shifting today's date. For example, with
    ''' dpAllYear in 2025 and today in 2024, AddYears(0) gives 2024.
    ''' </summary>
    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim DATENOW As Date = Now
        DATENOW = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = DATENOW
        ' The from-date is day 1 of dpMonth's month. Months January to September take dpAllYear's
        ' year and October to December take dpYear's year, following an October start. With
        ' dpAllYear 2025, March gives 1/03/2025 and November gives 1/11/2024.
        dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        DTmonth_from.Value = dpMonth.Value
        ' DateDiff of a value with itself is 0, so the offset is always one month. The code builds
        ' the first of the month, moves one month on and steps back one day to reach the month's
        ' last day. February 2024 gives 01/03/2024, then 29/02/2024.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))
    End Sub

    ''' <summary>
    ''' Writes "-1" into column 0 of every FG1 row.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For r As Integer = 0 To FG1.Rows - 1
            FG1.TextMatrix(r, 0) = "-1"
        Next r
    End Sub

    ''' <summary>
    ''' Choosing all customers marks every FG1 row with "-1", as Button2_Click does.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        For r As Integer = 0 To FG1.Rows - 1
            FG1.TextMatrix(r, 0) = "-1"
        Next r
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' For October to December the from-date takes dpYear's year and dpToDate is left alone.
    ''' Setting DTmonth_from raises DTmonth_from_ValueChanged, which recomputes it. Other months
    ''' take dpMonth's own year and set the month end here.
    ''' </summary>
    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        If dpMonth.Text = "10" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If
        Dim sday_1 As Date
        Dim smonth_1 As Integer
        Dim syear_1 As Integer

        sday_1 = Date.Today
        syear_1 = sday_1.Year
        syear_1 = Format(dpMonth.Value, "yyyy")
        smonth_1 = Format(dpMonth.Value, "MM")
        ' MdStartDate becomes the first of the chosen month as dd-MM-yyyy text. MdToDate is always
        ' 31 July of that year.
        MdStartDate = Format(CDate("01" & "/" & smonth_1 & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' smonth_1 is an Integer, so it is compared with "10" as a number. DT_date1 and DT_date2
        ' run from 1 October to the day before the chosen month. March 2024 gives 01/10/2023 to
        ' 29/02/2024, and November 2024 gives 01/10/2024 to 31/10/2024.
        If smonth_1 < "10" Then
            DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & syear_1 - 1), "dd/MM/yyyy")
            Dim roww_date2 As Date = MdStartDate
            roww_date2 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = roww_date2
        ElseIf smonth_1 = "10" Then
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & syear_1)
            DT_date2.Value = CDate("30" & "/" & "09" & "/" & syear_1)
        Else
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & syear_1)
            Dim roww_date2 As Date = MdStartDate
            roww_date2 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = roww_date2
        End If
        ' The label shows the chosen month as MM/yyyy.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub

    ''' <summary>
    ''' The first line sets dpToDate to the month's end in dpYear's year, and October and November
    ''' repeat that. December sets dpFromDate instead and keeps that end date. Other months use
    ''' dpAllYear's year, so March with dpAllYear 2024 gives 31/03/2024. DTmonth_from.Text is
    ''' compared with "10", so this picker also shows a bare month number.
    ''' </summary>
    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If

    End Sub

    ''' <summary>
    ''' Mirrors dpAllYear_ValueChanged: dpAllYear is moved to one year after dpYear, then the
    ''' from-date is rebuilt with the same October split.
    ''' </summary>
    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim DATENOW As Date = Now
        DATENOW = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = DATENOW
        dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        DTmonth_from.Value = dpMonth.Value
    End Sub


    ''' <summary>
    ''' Changing the group year reruns the group handler so the range follows the new year.
    ''' </summary>
    Private Sub DTgrpYR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        Call Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub


    ''' <summary>
    ''' The label always updates, but DT_date1 and DT_date2 change only in date-range mode.
    ''' dpToDate_ValueChanged sets the same pair the same way, so either picker keeps them in step.
    ''' </summary>
    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked = True Then

            Dim sday_1 As Date
            Dim smonth_1 As Integer
            Dim syear_1 As Integer

            sday_1 = Date.Today
            syear_1 = sday_1.Year
            syear_1 = Format(dpFromDate.Value, "yyyy")
            smonth_1 = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01" & "/" & smonth_1 & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' For from-months before October the range ends at dpToDate. From 15/03/2024 to
            ' 20/04/2024 gives 01/10/2023 to 20/04/2024. November and December end at the day
            ' before the from-month starts.
            If smonth_1 < "10" Then
                DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & syear_1 - 1), "dd/MM/yyyy")
                Dim roww_date2 As Date = MdStartDate
                roww_date2 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf smonth_1 = "10" Then
                DT_date1.Value = CDate("1" & "/" & "10" & "/" & syear_1)
                DT_date2.Value = CDate("30" & "/" & "09" & "/" & syear_1)
            Else
                DT_date1.Value = CDate("1" & "/" & "10" & "/" & syear_1)
                Dim roww_date2 As Date = MdStartDate
                roww_date2 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = roww_date2
            End If

        End If
    End Sub
End Class
