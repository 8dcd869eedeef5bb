Imports ADODB
Partial Public Class FrmRpt_water_install
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the export chain (ADD_Header, Load_BILL_ID, UPDATE_Bill_Plaid_ID,
    ''' load_data_to_Export_report), with the date condition left in SQLQUERY for those steps. In
    ''' by-customer mode the chain runs only after a probe query on AP_Airline_Bill finds at least
    ''' one row.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Inside this block, .RecordCount refers to rs, which each LoadRs call below fills.
        With rs
            If rdo_All_Cus.Checked = True Then
                ' For all customers there is no date condition and no probe, so the chain always
                ' runs.
                SQLQUERY = "  "
                ADD_Header()
                Load_BILL_ID()
                UPDATE_Bill_Plaid_ID()
                load_data_to_Export_report()
            ElseIf rdo_By_Cus.Checked = True Then
                '------------------for by customer-----------------
                Dim i, xI As Integer
                xI = 0
                ' Counts the FG2 rows whose column 0 is not "0", header row 0 included.
                For i = 0 To FG2.Rows - 1
                    If FG2.TextMatrix(i, 0) <> "0" Then xI = xI + 1

                Next
                ' If txtcus_ID is empty, the handler always stops: with no counted rows it shows a
                ' prompt, and otherwise it shows "Data empty !!". The probes below therefore
                ' always append a non-empty txtcus_ID text after their date condition.
                If xI = 0 And txtcus_ID.Text = "" Then
                    MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")
                    Exit Sub
                End If
                If xI <> 0 And txtcus_ID.Text = "" Then
                    MsgBox("Data empty !!")
                    Exit Sub
                End If
                '---------------------------------------------------------------
                If OptDuring.Checked = True Then
                    ' The probe includes the txtcus_ID text, but SQLQUERY keeps only the date
                    ' condition. A customer filter therefore reaches the export steps only through
                    ' whatever they read themselves.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = " WHERE    Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  "
                ElseIf OptMonth.Checked = True Then
                    ' Month numbers from dpMonth through DTmonth_from, within the dpYear year, are
                    ' compared as quoted text taken from the pickers' displayed values.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "
                ElseIf OptGrp.Checked = True Then
                    ' OptGrp and Opt6month build the same range from the lblFromDate and lblToDate
                    ' captions, which must parse with CDate.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
                ElseIf Opt6month.Checked = True Then
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
                ElseIf OptYear.Checked = True Then
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "' " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"
                End If
                ' If no period option is checked, no probe runs, and rs keeps whatever the last
                ' query left in it.
                If .RecordCount > 0 Then
                    ADD_Header()
                    Load_BILL_ID()
                    UPDATE_Bill_Plaid_ID()
                    load_data_to_Export_report()
                ElseIf .RecordCount <= 0 Then
                    MsgBox("Data empty !!")
                    Exit Sub
                End If
            End If
        End With
    End Sub

    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim DATE_1 As Date
        Dim Thisyear As String
        DATE_1 = Now
        ' Keeps today's day and month but uses the year before dpAllYear. For example, today
        ' 15/03/2024 with dpAllYear at 2025 gives 15/03/2024. Setting dpYear raises
        ' dpYear_ValueChanged, which moves dpAllYear back to one year after dpYear.
        DATE_1 = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = DATE_1

        ' Months 1 to 9 take dpAllYear's year and months 10 to 12 take dpYear's year. With dpMonth
        ' in March, dpAllYear 2025 and dpYear 2024, this gives 1/03/2025. The day-first string
        ' parses as intended only under a day/month/year culture.
        dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        DTmonth_from.Value = dpMonth.Value
        ' DateDiff of a value with itself is 0, so this always adds one month to the parsed
        ' month/year string and subtracts a day. If that string parses as 1 March 2025, the result
        ' is 31 March 2025.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(CStr(Month(DTmonth_from.Value)) & "/" & CStr(Year(dpFromDate.Value)))))

    End Sub

    ''' <summary>
    ''' Writes -1 into column 0 of every FG1 row, header row 0 included.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim x As Integer
        For x = 0 To FG1.Rows - 1
            FG1.TextMatrix(x, 0) = -1
        Next
    End Sub

    ''' <summary>
    ''' Applies the same -1 marking to all FG1 rows when the all-customers option is clicked.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        Dim i As Integer
        For i = 0 To FG1.Rows - 1
            FG1.TextMatrix(i, 0) = -1
        Next
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        Dim DATE_1 As Date
        Dim StartDay As Double
        Dim endDay As Double
        Dim Thisyear As Integer
        Dim EndMonth As String
        Dim Thismonth As Integer
        Dim Thisday As String
        ' Snaps dpMonth to the first of its month. The assignment raises this handler again, but
        ' the second pass leaves the value unchanged, so no further event follows.
        dpMonth.Value = "01" & "/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value)
        ' Compared as displayed text, months 10 to 12 take dpYear's year and leave dpToDate to
        ' DTmonth_from_ValueChanged. Other months use dpMonth's own year and set dpToDate here.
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

            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(CStr(Month(DTmonth_from.Value)) & "/" & CStr(Year(dpMonth.Value)))))
        End If
        DATE_1 = Today
        Thisyear = DATE_1.Year
        Thisyear = Format(dpMonth.Value, "yyyy")
        Thismonth = Format(dpMonth.Value, "MM")
        ' MdStartDate is the first of the chosen month, and MdToDate is 31 July of its year, both
        ' held as dd-MM-yyyy strings.
        MdStartDate = Format(CDate("01" & "/" & Thismonth & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31" & "/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' Thismonth is an Integer, so the test is numeric. Before October the span runs from 1
        ' October of the previous year to the day before the chosen month. For example, March 2024
        ' gives 01/10/2023 to 29/02/2024. November and December start on 1 October of the same
        ' year, so December 2024 gives 01/10/2024 to 30/11/2024.
        If Thismonth < "10" Then
            DT_date1.Value = Format(CDate("1" & "/10/" & Thisyear - 1), "dd/MM/yyyy")
            DATE_1 = MdStartDate
            DATE_1 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = DATE_1
        ElseIf Thismonth = "10" Then
            DT_date1.Value = "1" & "/10/" & Thisyear
            DT_date2.Value = "30/09/" & Thisyear
        Else
            DT_date1.Value = "1" & "/10/" & Thisyear
            DATE_1 = MdStartDate
            DATE_1 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = DATE_1
        End If

        ' The caption is set before LoadData_WT reloads with the new dates.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
        LoadData_WT()
    End Sub

    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(CStr(Month(DTmonth_from.Value)) & "/" & CStr(Year(dpYear.Value)))))

        ' The line above already gives the month end with dpYear's year, so branches 10 and 11
        ' only repeat it. Month 12 keeps that end and also resets dpFromDate. Every other month
        ' recomputes the end with dpAllYear's year.
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(CStr(Month(DTmonth_from.Value)) & "/" & CStr(Year(dpYear.Value)))))

        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(CStr(Month(DTmonth_from.Value)) & "/" & CStr(Year(dpYear.Value)))))

        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(CStr(Month(DTmonth_from.Value)) & "/" & CStr(Year(dpAllYear.Value)))))

        End If

    End Sub

    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim DATE_1 As Date
        Dim Thisyear As String
        Dim ThisMonth As String
        DATE_1 = Now
        ' Mirrors dpAllYear_ValueChanged: dpAllYear becomes one year after dpYear, keeping today's
        ' day and month.
        DATE_1 = Today.AddYears(Year(Me.dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = DATE_1

        dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        DTmonth_from.Value = dpMonth.Value

    End Sub

    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim DATE_1 As Date
        Dim StartDay As Double
        Dim endDay As Double
        Dim Thisyear As Integer
        Dim EndMonth As String
        Dim Thismonth As Integer
        Dim Thisday As String


        ' The fiscal span below is filled only while OptDuring is checked, and it follows the same
        ' month rules as dpMonth_ValueChanged.
        If OptDuring.Checked = True Then

            DATE_1 = Today
            Thisyear = DATE_1.Year
            Thisyear = Format(dpFromDate.Value, "yyyy")

            Thismonth = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01" & "/" & Thismonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If Thismonth < "10" Then
                DT_date1.Value = Format(CDate("1" & "/10/" & Thisyear - 1), "dd/MM/yyyy")
                DATE_1 = MdStartDate
                DATE_1 = DateAdd("d", -1, MdStartDate)
                ' Unlike the dpMonth handler, months before October end DT_date2 at dpToDate, not
                ' at the day before the chosen month.
                DT_date2.Value = dpToDate.Value
            ElseIf Thismonth = "10" Then
                DT_date1.Value = "1" & "/10/" & Thisyear
                DT_date2.Value = "30/09/" & Thisyear
            Else
                DT_date1.Value = "1" & "/10/" & Thisyear
                DATE_1 = MdStartDate
                DATE_1 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = DATE_1
            End If
        End If
    End Sub

    Private Sub DTgrpYR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        ' A change of group year recomputes through the group combo's own handler.
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Index 0 gives 1 January to 30 June, and any other index gives 1 July to 31 December. For
    ''' 2024, index 0 gives 01/01/2024 to 30/06/2024. Setting the pickers' Text also raises their
    ''' ValueChanged handlers.
    ''' </summary>
    Private Sub DT6month_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01" & "/01" & "/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01" & "/01" & "/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01" & "/07" & "/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01" & "/07" & "/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
        LoadData_WT()
    End Sub

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SQLQUERY is cleared before Inst and the header and report steps run.
        SQLQUERY = ""

        Inst()
        ADD_Header()
        Load_data_To_Report_ENG()
    End Sub
    Private Sub Load_data_To_Report_ENG()

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Only refreshes the caption with the current from and to dates, and loads nothing.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

    End Sub

End Class
