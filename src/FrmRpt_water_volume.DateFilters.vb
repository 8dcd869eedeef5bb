Imports System.Data.OleDb
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports System.Windows.Forms

Partial Public Class FrmRpt_water_volume
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles no event here. It builds the WHERE clause kept in SQLQUERY from the chosen period
    ''' and runs the report steps in a fixed order: ADD_Header, Load_BILL_ID, UPDATE_Bill_Plaid_ID,
    ''' then load_data_to_Export_report. The all-customers path uses a blank filter and skips the
    ''' row check.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With rs
            If rdo_All_Cus.Checked = True Then
                SQLQUERY = "  "
                ADD_Header()
                Load_BILL_ID()
                UPDATE_Bill_Plaid_ID()
                load_data_to_Export_report()
            ElseIf rdo_By_Cus.Checked = True Then
                ' Counts the FG2 rows whose column 0 is not "0", meaning rows that are marked.
                Dim i As Integer
                Dim CountRow As Integer = 0
                For i = 0 To FG2.Rows - 1
                    If FG2.TextMatrix(i, 0) <> "0" Then
                        CountRow = CountRow + 1
                    End If
                Next
                ' With no marked row and no customer text, the user is asked to pick a customer.
                ' Marked rows without customer text count as empty data.
                If CountRow = 0 And txtcus_ID.Text = "" Then
                    MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")
                    Exit Sub
                ElseIf CountRow <> 0 And txtcus_ID.Text = "" Then
                    MsgBox("Data empty !!")
                    Exit Sub
                End If

                If OptDuring.Checked = True Then
                    ' This probe query only decides whether any bill matches. It appends
                    ' txtcus_ID.Text as it stands after the date test, while SQLQUERY keeps only
                    ' the date part.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = " WHERE    Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  "

                ElseIf OptMonth.Checked = True Then
                    ' Months are compared between the two pickers' texts within dpYear's year. For
                    ' example, "03" to "05" in 2024 covers March to May 2024.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "

                ElseIf OptGrp.Checked = True Then
                    ' Quarter mode reads its range from the two labels, parsed with CDate and
                    ' written as yyyy-MM-dd.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"


                ElseIf Opt6month.Checked = True Then
                    ' Half-year mode uses the same label range as quarter mode.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"


                ElseIf OptYear.Checked = True Then
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "' " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"
                End If
                ' rs holds whatever the probe query above loaded.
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
    ''' <summary>
    ''' Keeps dpYear one year before dpAllYear by moving today's date. If dpAllYear is 2024 and
    ''' today is 10/05/2025, AddYears(-2) gives 10/05/2023. Setting dpYear raises its own handler,
    ''' which sets dpAllYear back to the same year.
    ''' </summary>
    Private Sub dpAllYear_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim md As Date
        md = Now
        md = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        Me.dpYear.Value = md
        ' October to December belong to dpYear's year, and other months to dpAllYear's year. With
        ' dpAllYear 2024, March gives 1/03/2024 and November gives 1/11/2023.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        DTmonth_from.Value = dpMonth.Value
        ' The DateDiff of a value with itself is 0, so this is the month start plus one month
        ' minus one day. March 2024 gives 31/3/2024.
        dpToDate.Value = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, DateDiff(DateInterval.Month, DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim I As Integer
        ' Marks every FG1 row, header included, by writing -1 to column 0.
        For I = 0 To FG1.Rows - 1
            FG1.TextMatrix(I, 0) = -1
        Next
    End Sub
    Private Sub rdo_All_Cus_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        Dim I As Integer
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

    Private Sub dpMonth_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        ' Pins the picker to the 1st of its month. Re-setting Value raises this handler once more
        ' with an unchanged value.
        dpMonth.Value = CDate("01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))
        ' This relies on the picker showing the month number as its text.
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
            ' January to September use the picker's own year and also set dpToDate to the last day
            ' of that month.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, DateDiff(DateInterval.Month, DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If
        Dim MdYear As Integer = Today.Year
        MdYear = Format(dpMonth.Value, "yyyy")
        Dim MonthStar As Integer = Format(dpMonth.Value, "MM")
        ' MdStartDate is the first of the month as a dd-MM-yyyy string. MdToDate is 31 July of the
        ' same year.
        MdStartDate = (Format(CDate("01/" + CStr(MonthStar) + "/" + CStr(Year(dpMonth.Value))), "dd-MM-yyyy"))
        MdToDate = (Format(CDate("31/07/" + CStr(Year(dpMonth.Value))), "dd-MM-yyyy"))
        ' The string is converted to a number, so the comparison is numeric. Before October, the
        ' range runs from 1 October of the previous year to the day before this month. March 2024
        ' gives 1/10/2023 to 29/2/2024.
        If MonthStar < "10" Then
            DT_date1.Value = Format(CDate("1/10" + "/" + CStr(MdYear - 1)), "dd/MM/yyyy")
            Dim dtEnd As DateTime
            dtEnd = MdStartDate
            dtEnd = DateAdd(DateInterval.Day, -1, MdStartDate)
            DT_date2.Value = dtEnd
        ElseIf MonthStar = "10" Then
            DT_date1.Value = CDate("1" + "/10/" + CStr(MdYear))
            DT_date2.Value = CDate("30" + "/09/" + CStr(MdYear))
        Else
            ' For November or December, the range runs from 1 October to the day before this
            ' month. December 2024 gives 1/10/2024 to 30/11/2024.
            DT_date1.Value = CDate("1" + "/10/" + CStr(MdYear))
            Dim dtEnd As DateTime
            dtEnd = MdStartDate
            dtEnd = DateAdd(DateInterval.Day, -1, MdStartDate)
            DT_date2.Value = dtEnd
        End If
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
        ' Reloads the data once the dates and the caption are set.
        LoadData_WT()

    End Sub
    Private Sub DTmonth_from_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged
        ' Sets dpToDate to the last day of DTmonth_from's month in dpYear's year. The branches
        ' below can then replace it.
        dpToDate.Value = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, DateDiff(DateInterval.Month, DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, DateDiff(DateInterval.Month, DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, DateDiff(DateInterval.Month, DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            ' December changes the start date instead of the end date.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else
            ' January to September take dpAllYear's year. March with dpAllYear 2024 gives
            ' 31/3/2024.
            dpToDate.Value = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, DateDiff(DateInterval.Month, DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If
    End Sub
    Private Sub dpYear_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim md As Date
        md = Now
        ' Mirrors dpAllYear_ValueChanged by placing dpAllYear one year after dpYear.
        md = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        Me.dpAllYear.Value = md
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        DTmonth_from.Value = dpMonth.Value
    End Sub
    Private Sub dpFromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        ' Both this handler and dpToDate_ValueChanged rebuild the caption from the current pair of
        ' dates.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim MdYear As Integer = Today.Year
            MdYear = Format(dpFromDate.Value, "yyyy")
            Dim MonthStar As Integer = Format(dpFromDate.Value, "MM")
            MdStartDate = (Format(CDate("01/" + CStr(MonthStar) + "/" + CStr(Year(dpFromDate.Value))), "dd-MM-yyyy"))
            MdToDate = (Format(CDate("31/07/" + CStr(Year(dpToDate.Value))), "dd-MM-yyyy"))
            ' This is the same fiscal comparison range as in dpMonth_ValueChanged. The difference
            ' is that before October the range ends at dpToDate rather than the day before the
            ' month starts.
            If MonthStar < "10" Then
                DT_date1.Value = Format(CDate("1/10" + "/" + CStr(MdYear - 1)), "dd/MM/yyyy")
                Dim dtEnd As DateTime
                dtEnd = MdStartDate
                dtEnd = DateAdd(DateInterval.Day, -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf MonthStar = "10" Then
                DT_date1.Value = CDate("1" + "/10/" + CStr(MdYear))
                DT_date2.Value = CDate("30" + "/09/" + CStr(MdYear))
            Else
                DT_date1.Value = CDate("1" + "/10/" + CStr(MdYear))
                Dim dtEnd As DateTime
                dtEnd = MdStartDate
                dtEnd = DateAdd(DateInterval.Day, -1, MdStartDate)
                DT_date2.Value = dtEnd
            End If
        End If
    End Sub
    Private Sub DTgrpYR_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        ' Changing the quarter's year reuses the quarter-combo logic to recompute the dates.
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub
    Private Sub DT6month_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        ' Index 0 is January to June, for example 1/1/2024 to 30/6/2024. Any other index is July
        ' to December, ending 31/12.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 6, CDate("01/07/" & Year(DT6month.Value))))

        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
        LoadData_WT()
    End Sub
    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A blank SQLQUERY means the report runs without a period filter.
        SQLQUERY = ""
        Inst()
        ADD_Header()
        Load_data_To_Report_ENG()
    End Sub


    Private Sub Load_data_To_Report_ENG()

    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub
End Class
