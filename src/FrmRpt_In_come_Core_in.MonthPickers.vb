' Keeps the form's period pickers in step and handles the supplier tick grid FG2. Picking a month
' snaps dpMonth to day 1 and fills dpFromDate, DTmonth_from and dpToDate. It also sets DT_date1
' and DT_date2 to an October-based span ending the day before that month. dpAllYear and
' DTmonth_from recompute the from/to pair from their own year. FG2 ticks and the CheckBox1
' tick-all share the ch_cmb flag, 0 after a tick-all and 1 after a manual tick, which decides
' whether clearing the box also clears the rows.
Imports ADODB
''' <summary>
''' The office or supplier ticks (FG1, FG2, FG_SEARCH) and period handlers, written as its sibling
''' FrmRpt_In_come_budget (and FrmRpt_flows_kong) has them.
''' </summary>
Partial Public Class FrmRpt_In_come_Core_in
    Inherits System.Windows.Forms.Form

    Private Sub dpMonth_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dpMonth.ValueChanged
        ' Moving dpMonth to day 1 raises this handler once more with the snapped value; every
        ' later step reads dpMonth as the first of its month.
        dpMonth.Value = CDate("01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))

        Dim I, II As Integer

        ' For October to December the from-date takes its year from dpYear instead of dpMonth, and
        ' dpToDate is left to the DTmonth_from handler that the next assignment can raise.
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
            ' DateDiff of a date with itself is 0, so one month is added to the start of the month
            ' and a day taken off: March 2024 gives 1 April 2024 minus one day, 31 March 2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If


        I = Today.Year
        I = Format(dpMonth.Value, "yyyy")
        II = Format(dpMonth.Value, "MM")
        ' MdStartDate is the first of the chosen month as dd-MM-yyyy text; MdToDate is always 31
        ' July of that year.
        MdStartDate = Format(CDate("01/" & II & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' II holds the month number, so the test is numeric: January to September fall in the
        ' October year that began the previous calendar year. For March 2024, DT_date1 is 1
        ' October 2023 and DT_date2 is 29 February 2024, the day before MdStartDate.
        If II < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & I - 1), "dd/MM/yyyy")
            Dim DT_date As Date
            DT_date = MdStartDate
            DT_date = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = DT_date
        ElseIf II = "10" Then
            DT_date1.Value = CDate("1/10/" & I)
            DT_date2.Value = CDate("30/09/" & I)
        Else
            DT_date1.Value = CDate("1/10/" & I)
            Dim DT_date As Date
            DT_date = MdStartDate
            DT_date = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = DT_date
        End If

        ' The caption is a fixed label plus the month as MM/yyyy, e.g. 03/2024; load_date runs
        ' last so it sees every picker already set.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
        load_date()
    End Sub

    Private Sub DTmonth_from_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DTmonth_from.ValueChanged
        ' Month end of DTmonth_from in dpYear's year; October and November repeat it, December
        ' resets dpFromDate instead, and other months redo it with dpAllYear's year.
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

    Private Sub FG2_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ' ch_cmb = 1 marks a manual tick before the filters are rebuilt, so a later clearing of
        ' CheckBox1 keeps the user's ticks.
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        ' Only the tick column can be edited; the name column stays read-only.
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Checked sets every FG2 row to "1" and ch_cmb to 0. Unchecked clears the rows only while
    ''' ch_cmb is still 0, meaning the last change was the tick-all itself; after a manual tick,
    ''' ch_cmb is 1 and the ticks stay. With zero rows the loops do nothing.
    ''' </summary>
    Private Sub Check_ALL_CUS()
        Dim RowIndex1 As Integer = 0
        If CheckBox1.Checked = True Then
            While RowIndex1 <> FG2.Rows
                FG2.TextMatrix(RowIndex1, 0) = "1"
                RowIndex1 = RowIndex1 + 1
            End While
            ch_cmb = 0
        ElseIf CheckBox1.Checked = False Then
            If ch_cmb = 0 Then
                RowIndex1 = 0
                While RowIndex1 <> FG2.Rows
                    FG2.TextMatrix(RowIndex1, 0) = "0"
                    RowIndex1 = RowIndex1 + 1
                End While
            Else
                ch_cmb = 1
            End If

        End If
    End Sub

    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange
    End Sub

    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        ' Both radio buttons run the same handler, so either change re-applies one shared state.
        rdo_All_Cus_CheckedChanged(sender, e)
    End Sub

    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim AA_newDate2 As New DateTime
        AA_newDate2 = Now
        ' dpYear ends up in the year before dpAllYear: with dpAllYear in 2025 and today in 2024,
        ' AddYears(0) keeps 2024.
        AA_newDate2 = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = AA_newDate2
        ' Months before October take dpAllYear's year, October to December dpYear's: for dpAllYear
        ' 2025, March gives 1 March 2025 and November gives 1 November 2024.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        ' Setting DTmonth_from can raise its own handler, which writes dpToDate first; the next
        ' line then replaces it with the month end in dpFromDate's year.
        DTmonth_from.Value = dpMonth.Value
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))
    End Sub

    Private Sub rdo_All_Cus_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        For j As Integer = 0 To FG1.Rows - 1
            ' -1 is the VB numeric value of True, so every FG1 row is shown as ticked.
            FG1.TextMatrix(j, 0) = -1
        Next
    End Sub
End Class
