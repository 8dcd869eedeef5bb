Imports ADODB
''' <summary>
''' The office and supplier ticks (FG1, FG2, FG_SEARCH) and the period pickers this form lacked, as its sibling FrmRpt_BLS has them.
''' </summary>
Partial Public Class FrmRpt_In_come_Core_Out
    Inherits System.Windows.Forms.Form

    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        ' Snaps the picker to the first of its month. Reassigning Value raises this handler again,
        ' but that second pass sets an unchanged value, so it stops there.
        dpMonth.Value = CDate("01" & "/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))
        Dim stDate As Date
        ' This compares the displayed text, so it depends on the picker's format showing the month
        ' number alone. October to December take their year from dpYear, and other months keep
        ' dpMonth's own year.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            ' Assigning DTmonth_from raises DTmonth_from_ValueChanged, which sets dpToDate. The
            ' October to December branches rely on that instead of setting the end date here.
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else

            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value

            ' DateDiff of a value against itself is always 0, so this adds one month to the base
            ' date and steps back a day, giving the month's last day. Example: base 1 Feb 2024
            ' gives 1 Mar 2024, then 29 Feb 2024.
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value)))))


        End If
        Dim d As DateTime = Today()
        Dim nYear As Integer
        Dim nMonth As Integer
        nYear = d.Year
        nYear = Format(dpMonth.Value, "yyyy")
        nMonth = Format(dpMonth.Value, "MM")

        MdStartDate = Format(CDate("01" & "/" & nMonth & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' nMonth is an Integer, so "10" is compared as a number. January to September belong to
        ' the fiscal year that began on 1 October of the previous year. Example: March 2024 gives
        ' 1 Oct 2023 to 29 Feb 2024, the day before the selected month.
        If nMonth < "10" Then

            DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & nYear - 1), "dd/MM/yyyy")
            ' MdStartDate is a "dd-MM-yyyy" string, and DateAdd parses it back with the current
            ' culture before subtracting the day.
            stDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = stDate


        ElseIf nMonth = "10" Then
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & nYear)
            DT_date2.Value = CDate("30" & "/" & "10" & "/" & nYear)
        Else

            ' November and December fall in the fiscal year starting 1 October of the same year.
            ' Example: December 2024 gives 1 Oct 2024 to 30 Nov 2024.
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & nYear)
            stDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = stDate

        End If

        txtNo_id.Text = " ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub

    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged

        ' This is the same last-day-of-month expression as in dpMonth_ValueChanged, with the year
        ' taken from dpYear. The branches below repeat or replace it for some months.
        dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))

        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))
        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else

            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value)))))


        End If

    End Sub

    Private Sub FG2_MouseUpEvent(sender As Object, e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_SelChange(sender As Object, e As EventArgs) Handles FG2.SelChange
        ' Only the tick column can be edited, so names cannot be changed from the grid.
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' Ticks are applied first so the filter strings below are built from the new state.
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub Check_ALL_CUS()
        Dim i As Integer = 0
        If CheckBox1.Checked = True Then

            Do While Not i = FG2.Rows
                FG2.TextMatrix(i, 0) = "1"

                i = i + 1
            Loop
            ch_cmb = 0
        ElseIf CheckBox1.Checked = False Then
            If ch_cmb = 0 Then
                i = 0
                Do While Not i = FG2.Rows
                    FG2.TextMatrix(i, 0) = "0"
                    i = i + 1
                Loop
            Else
                ch_cmb = 1
            End If
        End If

    End Sub

    Private Sub FG_SEARCH_SelChange(sender As Object, e As EventArgs) Handles FG_SEARCH.SelChange

    End Sub

    Private Sub rdo_By_Cus_CheckedChanged(sender As Object, e As EventArgs) Handles rdo_By_Cus.CheckedChanged
        Dim l_search As Integer
        Dim search_2 As Integer
        ' All suppliers: every FG1 row is ticked and the supplier panel is locked. By supplier:
        ' every tick is cleared and the panel is opened.
        If rdo_All_Cus.Checked = True Then
            For search_2 = 0 To FG1.Rows - 1 Step 1
                FG1.TextMatrix(search_2, 0) = 1
            Next
            Panel2.Enabled = False
        Else
            For l_search = 0 To FG1.Rows - 1 Step 1
                FG1.TextMatrix(l_search, 0) = 0

            Next
            Panel2.Enabled = True
        End If
    End Sub

    Private Sub dpAllYear_ValueChanged(sender As Object, e As EventArgs) Handles dpAllYear.ValueChanged
        Dim bdate As DateTime = Now
        ' Takes today's day and month in the year before dpAllYear. For year N this gives N-1. The
        ' string is parsed with the current culture, so the order must be day-first.
        bdate = Format(Date.Now, "dd/MM/" & CDbl(dpAllYear.Text) - 1 & " hh:mm:ss tt")
        dpYear.Value = bdate
        ' The first day of dpMonth's month, in dpYear's year.
        dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
        DTmonth_from.Value = dpMonth.Value
        ' DateDiff of a value with itself is 0, so this adds one month to the first of
        ' DTmonth_from's month in dpAllYear's year and subtracts a day. The result is the last day
        ' of that month, for example 29 for month 2 in a leap year. The range therefore runs from
        ' dpYear's year to dpAllYear's year.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
    End Sub

    Private Sub rdo_All_Cus_MouseClick(sender As Object, e As MouseEventArgs) Handles rdo_All_Cus.MouseClick
        Dim i As Integer
        For i = 0 To FG1.Rows - 1 Step 1
            FG1.TextMatrix(i, 0) = -1
        Next
    End Sub
End Class
