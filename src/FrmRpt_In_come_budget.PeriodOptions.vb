' Turns the report's period options into concrete date ranges: each option handler first calls
' Enable_Search_Data so that only its own pickers and combos stay editable, then derives
' dpFromDate and dpToDate from MWorkSetting and writes a period caption into txtNo_id. The
' day-by-day and month options also fill DT_date1 and DT_date2 with a range that starts on 1
' October, and the quarter combo fills DD1 and DD2 with the preceding quarter. The month, quarter
' and year paths end by calling load_date after the ranges are set, so it sees the new values. All
' date literals are built day-first, so CDate relies on the current culture reading them as
' day/month/year.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.OleDb
Imports CrystalDecisions.Windows.Forms
Partial Public Class FrmRpt_In_come_budget
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' CheckedChanged fires both when the option is checked and when it is unchecked. The picker
    ''' reset and the caption run in both cases, while the range work below runs only when the
    ''' option is checked.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Call Enable_Search_Data()

        dpFromDate.Value = MWorkSetting
        dpToDate.Value = MWorkSetting
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked = True Then
            Dim m_year As Integer
            m_year = Today.Year
            Dim current_year As Integer
            Dim Current_Month As Integer
            current_year = Format(dpFromDate.Value, "yyyy")
            Current_Month = Format(dpFromDate.Value, "MM")
            ' MdStartDate is the first day of dpFromDate's month, and MdToDate is 31 July of
            ' dpToDate's year, both stored as "dd-MM-yyyy" text.
            MdStartDate = Format(CDate("01/" & Current_Month & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' Current_Month is an Integer, so it is compared with "10" as a number. For a start in
            ' March 2024 the first branch gives DT_date1 = 01/10/2023 and DT_date2 = dpToDate.
            If Current_Month < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & (current_year - 1)), "dd/MM/yyyy")
                DT_date2.Value = dpToDate.Value
            ElseIf Current_Month = "10" Then
                DT_date1.Value = "1/10/" & current_year
                DT_date2.Value = "30/09/" & current_year
            Else
                ' For November or December the range runs from 1 October of the same year to the
                ' day before the selected month. For November 2023 that is 01/10/2023 to
                ' 31/10/2023.
                DT_date1.Value = "1/10/" & current_year
                DT_date2.Value = DateAdd("d", -1, MdStartDate)
            End If
        End If
    End Sub

    Private Sub OptMonth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Call Enable_Search_Data()

        dpMonth.Value = MWorkSetting
        ' dpMonth.Text is matched against "10", "11" and "12", so these branches depend on the
        ' picker's display format showing only the month number. October to December take the year
        ' from dpYear, and every other month takes it from dpAllYear.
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
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
            ' The value from dpAllYear is overwritten here with dpMonth's own year, so only the
            ' year on dpMonth counts for January to September.
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            ' The DateDiff of a value with itself is 0, so this adds one month to the 1st of the
            ' selected month and steps back one day. For 3/2024 that is 01/04/2024 minus one day,
            ' giving 31/03/2024. The October to December branches leave dpToDate unchanged.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If

        Dim m_year As Integer
        m_year = Today.Year
        Dim current_year As Integer
        Dim Current_Month As Integer
        current_year = Format(dpMonth.Value, "yyyy")

        Current_Month = Format(dpMonth.Value, "MM")

        MdStartDate = Format(CDate("01/" & Current_Month & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' The DT_date range covers the part of the October-start year that comes before the
        ' selected month. For March 2024 it runs from 01/10/2023 to 29/02/2024.
        If Current_Month < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & (current_year - 1)), "dd/MM/yyyy")
            DT_date2.Value = DateAdd("d", -1, MdStartDate)
        ElseIf Current_Month = "10" Then
            DT_date1.Value = "1/10/" & current_year
            DT_date2.Value = "30/09/" & current_year
        Else
            DT_date1.Value = "1/10/" & current_year
            DT_date2.Value = DateAdd("d", -1, MdStartDate)
        End If

        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
        Call load_date()
    End Sub

    Private Sub OptGrp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Call Enable_Search_Data()

        ' An empty combo is forced to the first quarter. Setting SelectedIndex can raise
        ' Cmbgrp_SelectedIndexChanged, which repeats the quarter calculation and calls load_date
        ' as well.
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        DateTimePicker1.Value = MWorkSetting
        ' Index 0 to 3 maps to quarters starting on 1 January, 1 April, 1 July and 1 October. The
        ' end date is the start plus three months minus one day, so index 1 in 2024 gives
        ' 01/04/2024 to 30/06/2024. Assigning a Date to Text converts it to a string, which the
        ' picker then parses back.
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If


        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
        Call load_date()
    End Sub

    Private Sub Opt6month_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Call Enable_Search_Data()

        DT6month.Value = MWorkSetting
        ' Index 0 is January to June, and any other index is July to December. The end date is the
        ' start plus six months minus one day, so 2024 with index 1 gives 01/07/2024 to
        ' 31/12/2024. Unlike the other options, this handler does not call load_date.
        If Cmb6month.Text = "" Then Cmb6month.SelectedIndex = 0
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub OptYear_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged

        Call Enable_Search_Data()

        DT_year1.Value = MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        ' Twelve months from 1 January minus one day gives 31 December of the same year.
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
        Call load_date()
    End Sub
    ''' <summary>
    ''' Each branch enables only the inputs of the checked option and disables the rest. If no
    ''' option is checked, the Enabled states are left as they were.
    ''' </summary>
    Private Sub Enable_Search_Data()

        ' Only the day-by-day option leaves dpFromDate and dpToDate editable. Every other option
        ' fills them in by code.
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

    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Call Enable_Search_Data()
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        ' This block repeats the logic in OptGrp_CheckedChanged, so the two must be changed
        ' together.
        If Cmbgrp.SelectedIndex = 0 Then

            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
        Call load_date()
        ' DD1 and DD2 receive the quarter just before the selected one, and load_date runs again
        ' after they are set. Index 2 in 2024 gives 01/04/2024 to 30/06/2024. For index 0 the
        ' previous quarter is October to December of the year typed in txtyear, not the year from
        ' DateTimePicker1.
        If Cmbgrp.SelectedIndex = 0 Then
            DD1.Text = CDate("01/10/" & txtyear.Text)
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & txtyear.Text)))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            DD1.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            DD1.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            DD1.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        End If
        Call load_date()
    End Sub

    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged

        ' This uses the same half-year mapping as Opt6month_CheckedChanged. It calls neither
        ' Enable_Search_Data nor load_date, and its caption uses a different word before the year.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub rdoCus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Only rdo_All_Cus raises this handler, but unchecking it raises it too. At that point, if
    ''' rdo_By_Cus is checked, the two group boxes are enabled again. If neither button is checked,
    ''' the boxes keep their current state.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        If rdo_All_Cus.Checked = True Then
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
        ElseIf rdo_By_Cus.Checked = True Then
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        End If
    End Sub


End Class
