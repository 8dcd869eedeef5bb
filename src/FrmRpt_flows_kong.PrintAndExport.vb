Imports ADODB
Partial Public Class FrmRpt_flows_kong
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts the result of one fixed query into the form-level rs and stops with a message when no
    ''' rows come back. The three tables are cross joined, so each owing row is paired with every
    ''' info row and every header row. Real_Price adds the Total_Price sum over Plaid_Num '1' or '0'
    ''' to the Last_Unplaid sum over Plaid_Num '5'. Each part is wrapped in ISNULL, so it gives 0
    ''' rather than NULL when nothing matches. The other three totals have no ISNULL and come back
    ''' NULL when nothing matches.
    ''' </summary>
    Private Sub load_data_to_print_report()
        Dim Sqlspc As String
        Sqlspc = ""
        If rdo_All_Cus.Checked = True Then
            Sqlspc = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            Sqlspc = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " + txtcus_ID.Text
        End If
        rs = New ADODB.Recordset
        With rs
            LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Return
            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs the same query as load_data_to_print_report into the same shared rs, so calling either
    ''' one replaces the other's result. Button5_Click calls it last, after ADD_Header, Load_BILL_ID
    ''' and UPDATE_Bill_Plaid_ID, so it reads the tables only after those three calls have run.
    ''' </summary>
    Private Sub load_data_to_Export_report()
        Dim Sqlspc As String
        Sqlspc = ""
        If rdo_All_Cus.Checked = True Then
            Sqlspc = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            Sqlspc = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " + txtcus_ID.Text
        End If
        rs = New ADODB.Recordset
        With rs
            LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Return
            End If

        End With
    End Sub

    ''' <summary>
    ''' When all customers are chosen, SQLQUERY is blanked and the four steps run at once. When one
    ''' customer is chosen, a probe query on AP_Airline_Bill first checks that the chosen period has
    ''' bills, and the same four steps run only when it returns rows.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If rdo_All_Cus.Checked = True Then
            SQLQUERY = "  "
            ADD_Header()
            Load_BILL_ID()
            UPDATE_Bill_Plaid_ID()
            load_data_to_Export_report()
        ElseIf rdo_By_Cus.Checked = True Then
            ' Counts the FG2 rows whose column 0 is not "0", starting at row 0. The Do body runs
            ' before the test, and the loop ends when i reaches FG2.Rows.
            Dim check_multi As Integer = 0
            Dim i As Integer = 0
            Do
                If FG2.TextMatrix(i, 0) <> "0" Then
                    check_multi = check_multi + 1
                End If
                i = i + 1
            Loop Until i = FG2.Rows
            ' With no marked row and an empty customer filter, the user is asked to pick a
            ' customer. With marked rows but an empty filter, empty data is reported. Both paths
            ' leave before any table is touched.
            If check_multi = 0 And txtcus_ID.Text = "" Then
                MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")
                Exit Sub
            ElseIf check_multi <> 0 And txtcus_ID.Text = "" Then
                MsgBox("Data empty !!")
                Exit Sub
            End If
            ' txtcus_ID.Text is appended as it stands right after each period condition. It must
            ' therefore be empty or hold a clause that can follow that condition, such as one
            ' starting with AND. SQLQUERY keeps only the period condition, without that text.
            If OptDuring.Checked = True Then
                LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)
                SQLQUERY = " WHERE    Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  "
            ElseIf OptMonth.Checked = True Then
                ' The Text of dpMonth, DTmonth_from and dpYear is used as a quoted month or year
                ' number, the same way dpMonth_ValueChanged reads dpMonth.Text when it compares it
                ' with "10".
                LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)

                SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "
            ElseIf OptGrp.Checked = True Then
                ' CDate parses the label texts under the current culture, and they are then
                ' reformatted as yyyy-MM-dd. This branch and the Opt6month branch build identical
                ' queries.
                LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)

                SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
            ElseIf Opt6month.Checked = True Then
                LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)

                SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
            ElseIf OptYear.Checked = True Then
                LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "' " & txtcus_ID.Text & "  ", rs)

                SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"
            End If
            ' The four steps run only when the probe returned rows.
            With rs
                If .RecordCount > 0 Then
                    ADD_Header()
                    Load_BILL_ID()
                    UPDATE_Bill_Plaid_ID()
                    load_data_to_Export_report()
                ElseIf .RecordCount <= 0 Then
                    MsgBox("Data empty !!")
                    Exit Sub
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Keeps dpYear one year before dpAllYear. For example, dpAllYear in 2024 gives dpYear today's
    ''' day and month in 2023. Setting dpYear raises dpYear_ValueChanged, which sets dpAllYear again
    ''' from today's date, so the pair settles instead of looping.
    ''' </summary>
    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim AA_newDate2 As New DateTime
        AA_newDate2 = Now
        AA_newDate2 = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = AA_newDate2
        ' Months 1 to 9 take dpAllYear's year, and months 10 to 12 take dpYear's year, one
        ' earlier. With dpAllYear 2024, November gives 1/11/2023 and March gives 1/03/2024.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        DTmonth_from.Value = dpMonth.Value
        ' DateDiff of a value with itself is 0, so this is the first of the month, plus one month,
        ' minus one day: the last day of that month. November 2023 gives 30 November 2023. CDate
        ' reads the month/year string under the current culture. This line runs after DTmonth_from
        ' is set, so it overrides the end date that DTmonth_from_ValueChanged wrote.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))
    End Sub

    ''' <summary>
    ''' Writes -1, the checked value of a grid checkbox, into column 0 of every FG1 row, header row
    ''' 0 included.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For j As Integer = 0 To FG1.Rows - 1
            FG1.TextMatrix(j, 0) = -1
        Next
    End Sub
    ''' <summary>
    ''' Choosing all customers marks every FG1 row checked, just as Button2_Click does.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        For j As Integer = 0 To FG1.Rows - 1
            FG1.TextMatrix(j, 0) = -1
        Next
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Snaps the picked date to the first of its month, with CDate rules reading the string under
    ''' the current culture. If the day was not already 1, this assignment raises ValueChanged
    ''' again. That nested pass finds the value unchanged and runs the rest of the handler, and then
    ''' the outer pass repeats it with the same value.
    ''' </summary>
    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        dpMonth.Value = "01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value)
        ' October to December take dpYear's year and leave dpToDate to DTmonth_from_ValueChanged,
        ' which the DTmonth_from assignment raises. All other months take their own year and set
        ' dpToDate here.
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
        ' This local Today hides the Today property inside this handler. The Format strings
        ' assigned to YearX and MonthX are converted to Integer on assignment.
        Dim Today As Datetime = DateTime.Today
        Dim YearX As Integer = Today.Year
        Dim MonthX As Integer
        Dim AA_Save_Date1 As DateTime
        Dim AA_Save_Date2 As DateTime
        YearX = Format(dpMonth.Value, "yyyy")
        MonthX = Format(dpMonth.Value, "MM")
        ' MdStartDate becomes the first of the picked month, and MdToDate is set to 31 July of the
        ' same year.
        MdStartDate = Format(CDate("01/" & MonthX & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' MonthX is compared with "10" as a number. DT_date1 to DT_date2 spans the months before
        ' the picked one, counted from the preceding 1 October. March 2024 gives 1/10/2023 to
        ' 29/02/2024, and November 2024 gives 1/10/2024 to 31/10/2024.
        If MonthX < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & YearX - 1), "dd/MM/yyyy")
            AA_Save_Date1 = MdStartDate
            AA_Save_Date1 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = AA_Save_Date1
        ElseIf MonthX = "10" Then
            DT_date1.Value = CDate("1/10/" & YearX)
            DT_date2.Value = CDate("30/09/" & YearX)
        Else
            DT_date1.Value = CDate("1/10/" & YearX)
            AA_Save_Date2 = MdStartDate
            AA_Save_Date2 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = AA_Save_Date2
        End If
        ' The month's period title is written into txtNo_id, as LoadHalfYear does for its month
        ' range.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub

    ''' <summary>
    ''' Sets dpToDate to the last day of DTmonth_from's month. The first line uses dpYear's year.
    ''' October and November repeat that same result. December keeps it and sets dpFromDate from
    ''' dpMonth and dpYear instead. Every other month recomputes it with dpAllYear's year. For
    ''' February with dpAllYear 2024, the end is 1 February 2024 plus one month minus one day, which
    ''' is 29 February 2024.
    ''' </summary>
    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged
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

    ''' <summary>
    ''' Mirror of dpAllYear_ValueChanged: dpAllYear becomes today's date moved to dpYear's year plus
    ''' one. dpFromDate is then rebuilt with the same October split, and DTmonth_from takes
    ''' dpMonth's value.
    ''' </summary>
    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim AA_newDate2 As New DateTime
        AA_newDate2 = Now
        AA_newDate2 = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = AA_newDate2
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        DTmonth_from.Value = dpMonth.Value
    End Sub

End Class
