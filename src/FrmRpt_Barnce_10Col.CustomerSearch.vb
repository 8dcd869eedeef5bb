Imports ADODB
Partial Public Class FrmRpt_Barnce_10Col
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Loads the report rows into rs with one fixed query and stops with a message when it returns
    ''' nothing. The Checked tests at the top only set the local sql_bill.
    ''' </summary>
    Private Sub load_data_to_Export_report()
        Dim sql_bill As String = ""
        If rdo_All_Cus.Checked = True Then
            sql_bill = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sql_bill = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If
        rs = New ADODB.Recordset
        With rs
            ' The CROSS JOINs pair every owing row with every AP_Airline_info row and every header
            ' row. The four Real_* columns are scalar subqueries over the whole owing table, so
            ' each row carries the same totals. Real_Price adds Total_Price for Plaid_Num '1' or
            ' '0' to Last_Unplaid for '5', and each part is wrapped in ISNULL so an empty group
            ' adds 0. The other three sums are not wrapped, so they come back NULL when no row
            ' matches.
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            ' Using <= 0 rather than = 0 also covers the -1 that ADO reports when a recordset
            ' cannot give its count.
            If .RecordCount <= 0 Then MsgBox("Data empty", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Check") : Exit Sub
        End With
    End Sub

    ''' <summary>
    ''' Runs the report either for all customers or, with rdo_By_Cus, after checking the customer
    ''' choice and that the chosen period contains bills. The report steps run only when those
    ''' checks pass; each failed check shows a message and leaves SQLQUERY and the report untouched.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        With rs
            If rdo_All_Cus.Checked = True Then

                ' Blanks replace any date clause left in SQLQUERY by an earlier by-customer run,
                ' before the report steps below read it.
                SQLQUERY = "  "
                ' The by-customer path calls the same four methods in the same order once a bill
                ' is found in the chosen period.
                Call ADD_Header()

                Call Load_BILL_ID()
                Call UPDATE_Bill_Plaid_ID()
                Call load_data_to_Export_report()

            ElseIf rdo_By_Cus.Checked = True Then
                ' i counts FG2 rows whose tick column is not "0". With no FG2 rows the loop does
                ' not run and i stays 0.
                Dim i, j As Integer : i = 0

                For j = 0 To FG2.Rows - 1
                    If Not FG2.TextMatrix(j, 0) = "0" Then
                        i = i + 1
                    End If
                Next

                ' The first message asks the user to choose a customer when nothing is ticked. A
                ' tick without customer text gets "Data empty !!". Ticks do not matter once
                ' txtcus_ID has text.
                If i = 0 And txtcus_ID.Text = "" Then
                    MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")
                    Exit Sub
                ElseIf (Not i = 0) And txtcus_ID.Text = "" Then
                    MsgBox("Data empty !!")
                    Exit Sub
                    '======================== Check By Date

                End If

                ' Each period option does two things. It runs a probe query on AP_Airline_Bill
                ' with txtcus_ID.Text appended after the date condition, and it stores the same
                ' date condition, without the customer text, in SQLQUERY. Dates are formatted
                ' yyyy-MM-dd, so the SQL literal does not depend on the client culture.
                If OptDuring.Checked = True Then
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & _
                         Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & _
                         Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)

                    SQLQUERY = " WHERE    Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & _
                                          "AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  "

                ElseIf OptMonth.Checked = True Then

                    ' Both months and the year are passed as quoted picker text, so they rely on
                    ' the pickers showing bare numbers. Example: months "03" and "05" with year
                    ' text Y match bills from March to May of year Y.
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)

                    SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "

                ElseIf OptGrp.Checked = True Then
                    ' The quarter option takes its range from lblFromDate and lblToDate through
                    ' CDate. Text that does not parse as a date in the current culture raises an
                    ' error here, before any query runs.
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & _
                                     Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & _
                                      Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)

                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & _
                                           Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & _
                                           Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"

                ElseIf Opt6month.Checked = True Then
                    ' The half-year option reads the same two labels as the quarter option, so
                    ' both depend on those labels holding the current range.
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & _
                                    Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & _
                                     Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)

                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & _
                                           Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & _
                                           Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"

                ElseIf OptYear.Checked = True Then
                    ' Only the year is filtered, using dpAllYear's text.
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "' " & txtcus_ID.Text & "  ", rs)

                    SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"
                End If
                ' RecordCount comes from whichever probe query ran. If no period option is
                ' checked, nothing was loaded in this click and the count is whatever rs already
                ' held.
                If .RecordCount > 0 Then

                    Call ADD_Header()

                    Call Load_BILL_ID()
                    Call UPDATE_Bill_Plaid_ID()
                    Call load_data_to_Export_report()

                ElseIf .RecordCount <= 0 Then
                    MsgBox("Data empty !!")
                    Exit Sub
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Keeps dpYear one year behind dpAllYear. Setting dpYear raises dpYear_ValueChanged, which
    ''' writes dpAllYear back as dpYear plus one. That value has the same year, so the exchange
    ''' settles after at most one more round.
    ''' </summary>
    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim D_NOW As Date = Now
        ' Today shifted by whole years, so the result keeps today's day and month in the year
        ' before dpAllYear. Example: dpAllYear in year Y gives dpYear in Y-1.
        D_NOW = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = D_NOW
        ' Months before October take dpAllYear's year and October to December take dpYear's, one
        ' year earlier, which places each month inside a fiscal year starting in October. Example:
        ' with dpAllYear in Y, March gives 1 March Y and November gives 1 November Y-1.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        ' Copying dpMonth into DTmonth_from raises DTmonth_from_ValueChanged, which sets dpToDate
        ' again.
        DTmonth_from.Value = dpMonth.Value
        ' DateDiff of a value against itself is always 0, so this adds exactly one month to the
        ' date parsed from the month/year text and then goes back one day. When that text parses
        ' to day 1, the result is the month's last day, e.g. 31 March.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))


    End Sub

    ''' <summary>
    ''' Writes -1 into every tick cell. The grid handlers treat any text other than "0" as ticked,
    ''' so every office counts as selected.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim r As Integer

        For r = 0 To FG1.Rows - 1
            FG1.TextMatrix(r, 0) = -1
        Next

    End Sub

    ''' <summary>
    ''' Choosing "all customers" with the mouse ticks every office row, the same way as
    ''' Button2_Click.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        Dim r As Integer
        For r = 0 To FG1.Rows - 1
            FG1.TextMatrix(r, 0) = -1
        Next

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Sets the month period: the start and end pickers, the fiscal-year range DT_date1 to DT_date2
    ''' before the month, and the caption.
    ''' </summary>
    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        Dim yyyy As Integer
        Dim mm As Integer
        Dim datenow As Date
        ' Snaps the picker to day 1 of its month. Assigning Value inside its own handler raises it
        ' once more, but that second pass already sees day 1, so the value does not change again
        ' and the recursion stops.
        dpMonth.Value = CDate("01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))

        ' The test reads the picker's displayed text, so it relies on a format that shows only the
        ' month number. The three branches for 10, 11 and 12 are identical and take the year from
        ' dpYear.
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
            ' For months 1 to 9 the year comes from dpMonth itself, and dpToDate is set here
            ' directly rather than only through DTmonth_from_ValueChanged.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If

        datenow = Today
        yyyy = datenow.Year
        ' yyyy and mm end as the year and month of dpMonth; Format returns text that VB converts
        ' to Integer.
        yyyy = Format(dpMonth.Value, "yyyy")
        mm = Format(dpMonth.Value, "MM")
        ' MdStartDate is day 1 of the selected month as dd-MM-yyyy text. MdToDate is always 31
        ' July of that year.
        MdStartDate = Format(CDate("01/" & mm & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' mm is an Integer and "10" a String, so VB compares them as numbers. Before October, the
        ' fiscal year to date runs from 1 October of the year before to the day before this month.
        ' Example: March of Y gives 1 October Y-1 to the last day of February Y.
        If mm < "10" Then
            Me.DT_date1.Value = Format(CDate("1/10/" & yyyy - 1), "dd/MM/yyyy")
            Dim nextday As Date
            nextday = MdStartDate
            ' DateAdd turns the dd-MM-yyyy text into a Date and steps back one day, which handles
            ' 28, 29, 30 and 31 day months. Example: 01-03-Y gives the last day of February.
            nextday = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = nextday
        ElseIf mm = "10" Then
            ' October opens the fiscal year, so no earlier month exists. DT_date2 is given 30
            ' September of the same year.
            DT_date1.Value = CDate("1/10/" & yyyy)
            DT_date2.Value = CDate("30/09/" & yyyy)
        Else
            ' November and December start the fiscal year on 1 October of the same year and end
            ' the day before the selected month.
            DT_date1.Value = CDate("1/10/" & yyyy)
            Dim nextday As Date
            nextday = MdStartDate
            nextday = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = nextday

        End If
        Call Call_Title()
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub

    ''' <summary>
    ''' dpToDate is first set to the end of DTmonth_from's month in dpYear's year. The branches then
    ''' recompute it for October and November with the same year. December instead resets dpFromDate
    ''' and keeps the first result. Months 1 to 9 use dpAllYear's year, matching the split used in
    ''' dpAllYear_ValueChanged.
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
    ''' Mirror of dpAllYear_ValueChanged: dpAllYear is placed one year after dpYear, and then the
    ''' month start and DTmonth_from are recomputed from the new years.
    ''' </summary>
    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim D_NOW As Date = Now
        D_NOW = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = D_NOW
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        DTmonth_from.Value = dpMonth.Value

    End Sub

    ''' <summary>
    ''' Keeps the caption and, for the date-range option only, the fiscal year-to-date range in step
    ''' with dpFromDate. dpToDate_ValueChanged holds the same logic, so whichever picker changes
    ''' last sets DT_date1 and DT_date2.
    ''' </summary>
    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        Dim yyyy As Integer
        Dim mm As Integer
        Dim datenow As Date
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked = True Then
            datenow = Today
            yyyy = datenow.Year
            yyyy = Format(dpFromDate.Value, "yyyy")
            mm = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & mm & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            If mm < "10" Then

                ' The formatted text is converted back to a Date by the Value assignment, so it
                ' relies on a day-first culture, like the CDate literals.
                Me.DT_date1.Value = Format(CDate("1/10/" & yyyy - 1), "dd/MM/yyyy")


                Dim nextday As Date
                nextday = MdStartDate
                nextday = DateAdd("d", -1, MdStartDate)

                ' Before October the year-to-date range ends at dpToDate itself, not at the day
                ' before the start month.
                DT_date2.Value = dpToDate.Value

            ElseIf mm = "10" Then

                DT_date1.Value = CDate("1/10/" & yyyy)
                DT_date2.Value = CDate("30/09/" & yyyy)

            Else

                DT_date1.Value = CDate("1/10/" & yyyy)
                Dim nextday As Date
                nextday = MdStartDate
                nextday = DateAdd("d", -1, MdStartDate)

                ' November and December end the range on the day before the first of the start
                ' month.
                DT_date2.Value = nextday

            End If
        End If


    End Sub

    ''' <summary>
    ''' A change of the quarter's year reruns the quarter handler so the range follows the new year.
    ''' </summary>
    Private Sub DTgrpYR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Enables only the inputs of the checked period option. If no option is checked, nothing
    ''' changes.
    ''' </summary>
    Private Sub Enable_Search_Data()
        If OptDuring.Checked = True Then
            dpFromDate.Enabled = True
            dpToDate.Enabled = True

            dpMonth.Enabled = False
            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = False
            DT_year2.Enabled = False
        ElseIf OptMonth.Checked = True Then
            dpMonth.Enabled = True

            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = False
            DT_year2.Enabled = False
            dpFromDate.Enabled = False
            dpToDate.Enabled = False
        ElseIf OptGrp.Checked = True Then
            dpMonth.Enabled = False

            Cmbgrp.Enabled = True
            DateTimePicker1.Enabled = True
            DateTimePicker2.Enabled = True
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = False
            DT_year2.Enabled = False
            dpFromDate.Enabled = False
            dpToDate.Enabled = False
        ElseIf Opt6month.Checked = True Then
            dpMonth.Enabled = False

            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = True
            DT6month.Enabled = True
            DT6month2.Enabled = True
            DT_year1.Enabled = False
            DT_year2.Enabled = False
            dpFromDate.Enabled = False
            dpToDate.Enabled = False
        ElseIf OptYear.Checked = True Then
            dpMonth.Enabled = False

            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = True
            DT_year2.Enabled = True
            dpFromDate.Enabled = False
            dpToDate.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds FG1 with the offices Off_Id may see, one row per office. Each row is an unticked
    ''' box ("0"), off_id and off_nm, in off_id order.
    ''' </summary>
    Private Sub Load_Main_CUS()
        If Off_Id = "00" Then
            ' Head office "00" lists only the two-character offices, leaving itself out.
            Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & Off_Id & "'  "
        ElseIf Len(Off_Id) = 6 Or Len(Off_Id) = 8 Or Len(Off_Id) = 10 Then
            ' For ids of length 6, 8 or 10, the >= and <= on the same prefix act as an equality
            ' test. That matches the office itself and every office whose id starts with it.
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Off_Id & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id & "'       "
        Else
            ' Any other length lists only the direct children, whose ids are two characters
            ' longer, without the office itself. For example, "0102" matches "010201" but not
            ' "0102" or "01020101".
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Off_Id & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id & "'  and  AP_Office.off_id <>'" & Off_Id & "'   and  len(AP_Office.off_id)='" & Len(Off_Id) + 2 & "'  "
        End If


        rs = New ADODB.Recordset
        With Me.FG1
            ' Column 0 holds the per-office tick box; new rows start unticked ("0").
            .set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
            ' Declares three columns: the pipes separate them, < left-aligns, and the padding sets
            ' the widths.
            .FormatString = "    |<              |<                          "
            ' Rows = 0 clears earlier results, so AddItem below starts from an empty grid.
            .Rows = 0
        End With
        With rs
            ' "where 1=1" lets Office_code always start with "and", whichever branch built it.
            LoadRs("SELECT   *  FROM   AP_Office where 1=1  " & Office_code & "  ORDER BY off_id", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' A NULL name becomes an empty string through DBNull.ToString, so no row is
                    ' skipped.
                    Me.FG1.AddItem("0" & vbTab & .Fields("off_id").Value.ToString & vbTab & _
                   .Fields("off_nm").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' One row is kept so the grid is not left empty when no office matches.
                Me.FG1.Rows = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds FG2 from the names in column 1 of FG_SEARCH. Each supplier row starts unticked. An
    ''' empty FG_SEARCH skips the loop and leaves FG2 with no rows.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        Rs = New Recordset
        FG2.Rows = 0
        Dim RowCount As Integer = 0
        ' Runs one query per selected name. A name shared by several suppliers adds each of them,
        ' once per matching FG_SEARCH row.
        Do While RowCount <> FG_SEARCH.Rows
            ' Quotes are doubled for the SQL literal. The N prefix keeps Lao names as Unicode.
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(RowCount, 1), "'", "''") & "'"
            With Rs
                Call LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", Rs)
                If .RecordCount > 0 Then
                    Do Until .EOF
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    Loop
                ElseIf FG2.Rows = 0 Then
                    ' A blank row is added only while FG2 is still empty, so matches for later
                    ' names are appended after it.
                    FG2.Rows = 1
                End If
            End With
            RowCount = RowCount + 1
        Loop
    End Sub

    ''' <summary>
    ''' The order of the three calls matters. Load_SUB_CUS rebuilds FG2 with every box unticked,
    ''' Check_ALL_CUS then applies CheckBox1, and only then is the search clause built from FG2's
    ''' ticks.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim RowCount As Integer = 0
        ' Rebuilds FG_SEARCH from scratch. Column 0 holds the FG1 row index and column 1 the name.
        ' Any text other than "0" counts as checked.
        FG_SEARCH.Rows = 0
        Do While RowCount <> FG1.Rows
            If FG1.TextMatrix(RowCount, 0) <> "0" Then
                FG_SEARCH.AddItem(RowCount & vbTab & FG1.TextMatrix(RowCount, 1))
            ElseIf FG1.TextMatrix(RowCount, 0) = "0" Then
                ' ch_cmb = 1 makes cmbMain_Cus_all_CheckedChanged keep the individual checks when
                ' the box is cleared here.
                ch_cmb = 1
                ' Clearing the box raises its CheckedChanged only when it was ticked. Because
                ' ch_cmb is 1, that handler does not untick the rows.
                Me.cmbMain_Cus_all.Checked = False
            End If
            RowCount = RowCount + 1
        Loop
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Same flow as FG1_KeyUpEvent, for ticks changed with the mouse.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim RowCount As Integer = 0
        FG_SEARCH.Rows = 0
        Do While RowCount <> FG1.Rows
            If FG1.TextMatrix(RowCount, 0) <> "0" Then
                FG_SEARCH.AddItem(RowCount & vbTab & FG1.TextMatrix(RowCount, 1))
            ElseIf FG1.TextMatrix(RowCount, 0) = "0" Then
                ch_cmb = 1
                Me.cmbMain_Cus_all.Checked = False
            End If
            RowCount = RowCount + 1
        Loop
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG1_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        ' Only the check box column can be edited.
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim RowCount As Integer = 0
        ' Checking the box ticks every row and copies them all into FG_SEARCH. ch_cmb returns to 0
        ' so a later manual uncheck clears all rows.
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            Do While RowCount <> FG1.Rows
                ' The row is ticked before the test, so the test passes for every row and all rows
                ' are copied.
                FG1.TextMatrix(RowCount, 0) = "1"
                If FG1.TextMatrix(RowCount, 0) <> "0" Then
                    FG_SEARCH.AddItem(RowCount & vbTab & FG1.TextMatrix(RowCount, 1))
                End If
                RowCount = RowCount + 1
            Loop
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            ' ch_cmb = 0 means the user cleared the box, so every row is unticked and FG_SEARCH
            ' stays empty.
            If ch_cmb = 0 Then
                RowCount = 0
                FG_SEARCH.Rows = 0
                Do While RowCount <> FG1.Rows
                    FG1.TextMatrix(RowCount, 0) = "0"
                    If FG1.TextMatrix(RowCount, 0) <> "0" Then
                        FG_SEARCH.AddItem(RowCount & vbTab & FG1.TextMatrix(RowCount, 1))
                    End If
                    RowCount = RowCount + 1
                Loop
            ElseIf ch_cmb = 1 Then
                ch_cmb = 1
            End If
        End If
        ' FG2 is rebuilt on every change of the box, including the programmatic clears made from
        ' the grid handlers.
        Load_SUB_CUS()
    End Sub

    ''' <summary>
    ''' Enables the quarter inputs and sets the period from the selected quarter. Forcing
    ''' SelectedIndex to 0 re-enters this handler once with a selection. Example: index 1 gives 1
    ''' April to 30 June of DateTimePicker1's year. Assigning a Date to Text converts it to culture
    ''' text, which the picker then parses.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Call Enable_Search_Data()
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If

        ' A year picked in DateTimePicker1 (enabled with the quarter option) is kept.
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = CDate(MWorkSetting)

        If Cmbgrp.SelectedIndex = 0 Then

            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 3, CDate("01/01/" & Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 3, CDate("01/04/" & Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 3, CDate("01/07/" & Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 3, CDate("01/10/" & Year(DateTimePicker1.Value)))))
        End If
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Choosing the January or July half recomputes the range through the six-month handler.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        DT6month_ValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Runs on both check and uncheck. Setting DT_year1 raises DT_year1_ValueChanged, which sets
    ''' the same calendar-year range. The lines below then set it again: 1 January to 12 months on,
    ''' minus one day, which is 31 December.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Call Enable_Search_Data()
        DT_year1.Value = CDate(MWorkSetting)
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 12, CDate("01/01/" & Year(DT_year1.Value)))))
        ' Reads Value right after Text was set, so the year comes from the picker's parse of that
        ' text.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        ' This handles rdo_All_Cus only. Its CheckedChanged also fires when choosing rdo_By_Cus
        ' unchecks it, which is how the second branch runs.
        If rdo_All_Cus.Checked = True Then
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
        ElseIf rdo_By_Cus.Checked = True Then
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        End If
    End Sub

    Private Sub Check_ALL_CUS()
        ' Ticks or clears every supplier in FG2 as CheckBox1 says; after a grid click (ch_cmb = 1)
        ' the other ticks stay.
        If CheckBox1.Checked = True Then
            For i As Integer = 0 To FG2.Rows - 1
                FG2.TextMatrix(i, 0) = "1"
            Next
            ch_cmb = 0
        ElseIf ch_cmb = 0 Then
            For i As Integer = 0 To FG2.Rows - 1
                FG2.TextMatrix(i, 0) = "0"
            Next
        End If
    End Sub

    Private Sub SET_SQL_SEARCH_CUS_NAME()
        ' The first ticked name opens the clause with WHERE and each later one adds OR.
        Dim ch As Integer = 1
        txtSearch_cus_name.Text = ""
        For i As Integer = 0 To FG2.Rows - 1
            If FG2.TextMatrix(i, 0) <> "0" Then
                If ch = 0 Then
                    txtSearch_cus_name.Text &= "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "'   "
                Else
                    txtSearch_cus_name.Text &= "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "' "
                    ch = 0
                End If
            ElseIf ch_cmb = 1 And CheckBox1.Checked Then
                CheckBox1.Checked = False : Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies the all-suppliers box to FG2 first, then rebuilds the clause from the resulting
    ''' ticks.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ' ch_cmb = 1 marks the change as coming from the grid, so clearing CheckBox1 in
        ' SET_SQL_SEARCH_CUS_NAME keeps the individual ticks.
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG2_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ' Same as the key handler, for mouse clicks in FG2.
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        ' Only the tick column can be edited.
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange

    End Sub

    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        ' All offices ticked and the picker panel locked, or none ticked and the panel open.
        For i As Integer = 0 To FG1.Rows - 1
            ' Runs on both check and uncheck of rdo_By_Cus. IIf returns 1 or 0, which the grid
            ' stores as "1" or "0".
            FG1.TextMatrix(i, 0) = IIf(rdo_All_Cus.Checked, 1, 0)
        Next
        Panel2.Enabled = Not rdo_All_Cus.Checked
    End Sub
End Class
