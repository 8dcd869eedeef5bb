' Sets the report period and the office list for the financial table form. Each period option
' (month, quarter, half-year, year) and each combo change first calls Enable_Search_Data to switch
' on only that option's pickers. It then writes the resolved range into dpFromDate/dpToDate and a
' caption into txtNo_id. Load_Main_CUS builds an office filter in the shared AllUser.Office_code
' and fills FG1 with one tick-box row per office. Ticking rows in FG1 rebuilds FG_SEARCH and then
' runs the sub-office, tick-all and SQL-building steps in that order.
Imports ADODB
Partial Public Class FrmRpt_Financial_Table3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CheckedChanged fires when the option is cleared as well as when it is set.
    ''' Enable_Search_Data therefore reads the current Checked states rather than assuming this
    ''' option is on. The month is reset to AllUser.MWorkSetting on every call, so a month picked
    ''' earlier is replaced.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Enable_Search_Data()
        dpMonth.Value = AllUser.MWorkSetting
        ' When the month picker's text reads 10, 11 or 12, the year comes from dpYear; any other
        ' month takes it from dpAllYear.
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

            ' Rebuilds the start as the 1st of dpMonth's own month and year. That value then feeds
            ' DTmonth_from and the end-date calculation below.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value
            ' DateDiff of DTmonth_from against itself is 0, so this adds one month to the 1st and
            ' steps back one day. The result is the last day of the month, e.g. March 2024 gives 1
            ' Apr 2024 minus one day, which is 31 Mar 2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If


        Dim mm As Date
        mm = Today
        Dim mm_start As Date
        Dim year_mm As Integer
        Dim month_mm As Integer
        Dim m2 As Date
        year_mm = mm.Year

        ' Year and month are read from dpMonth, so the year taken from Today just above does not
        ' reach the calculations below.
        year_mm = Format(dpMonth.Value, "yyyy")
        month_mm = Format(dpMonth.Value, "MM")

        ' MdStartDate holds the 1st of the selected month as a dd-MM-yyyy string; DT_date2 is
        ' derived from it below.
        MdStartDate = Format(CDate("01" & "/" & month_mm & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' The cumulative range runs from 1 October. For months 1–9 it starts in the previous year
        ' and ends the day before the selected month. For example, March 2024 gives 1/10/2023 to
        ' 29/02/2024.
        If month_mm < "10" Then
            DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & year_mm - 1), "dd/MM/yyyy")
            m2 = MdStartDate
            m2 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = m2
        ElseIf month_mm = "10" Then
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & year_mm)
            DT_date2.Value = CDate("30" & "/" & "09" & "/" & year_mm)
        Else
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & year_mm)
            m2 = MdStartDate
            m2 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = m2
        End If

        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub

    ''' <summary>
    ''' Quarter option: when the combo is blank, index 0 is forced so a quarter is always resolved.
    ''' The year comes from AllUser.MWorkSetting each time the option changes.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Enable_Search_Data()
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If

        DateTimePicker1.Value = AllUser.MWorkSetting

        ' Each index maps to a quarter start; adding 3 months and subtracting a day gives its end.
        ' For example, index 1 runs 01/04 to 30/06. Date literals are built day-first, like the
        ' 1/MM/yyyy strings in the month handler.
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
    End Sub

    ''' <summary>
    ''' Half-year option: index 0 covers 01/01 to 30/06. Any other index covers 01/07 to 31/12,
    ''' since 6 months are added and then a day is subtracted.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Enable_Search_Data()
        DT6month.Value = AllUser.MWorkSetting
        If Cmb6month.Text = "" Then
            Cmb6month.SelectedIndex = 0
        End If

        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")

    End Sub

    ''' <summary>
    ''' Year option always covers 1 January to 31 December of the work-setting year: 12 months are
    ''' added to 1 January, then one day is subtracted.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Enable_Search_Data()
        DT_year1.Value = AllUser.MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))

        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)

    End Sub
    ''' <summary>
    ''' The options are tested in a fixed order, and only the first checked one applies. The
    ''' custom-range option is the only one that leaves dpFromDate/dpToDate editable; every other
    ''' option locks them so its own handler decides the range. If no option is checked, no Enabled
    ''' state changes.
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
    ''' Runs Enable_Search_Data first, so the Enabled check below sees the state of the current
    ''' option.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Enable_Search_Data()
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If

        ' A year picked in DateTimePicker1 (enabled with the quarter option) is kept.
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = AllUser.MWorkSetting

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
    End Sub

    ''' <summary>
    ''' Unlike the quarter combo, this handler keeps whatever year is in DT6month and does not reset
    ''' the pickers' Enabled state.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")

    End Sub

    Private Sub rdoCus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Ticks (1) or clears (0) column 0 of every FG1 row. Panel2 is disabled while all offices are
    ''' selected, so individual rows cannot be changed.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        If rdo_All_Cus.Checked = True Then
            For i As Integer = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(i, 0, 1)
            Next
            Panel2.Enabled = False
        Else
            For i As Integer = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(i, 0, 0)
            Next
            Panel2.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Single quotes in the office id are doubled before it is placed inside the SQL literals
    ''' below. The filter is stored on AllUser, so later queries that read Office_code see it.
    ''' </summary>
    Private Sub Load_Main_CUS()
        Dim safeOffId As String = Replace(AllUser.Off_Id, "'", "''")
        ' Office "00" lists every two-character office except itself.
        If AllUser.Off_Id = "00" Then
            AllUser.Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & safeOffId & "'  "
        ElseIf Len(AllUser.Off_Id) = 6 Or Len(AllUser.Off_Id) = 8 Or Len(AllUser.Off_Id) = 10 Then
            AllUser.Office_code = " " _
                               & " and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & safeOffId & "'" _
                               & " and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & safeOffId & "'" _
                               & "       "
        Else
            AllUser.Office_code = " " _
                                & " and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & safeOffId & "'" _
                                & " and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & safeOffId & "'" _
                                & "  and  AP_Office.off_id <>'" & safeOffId & "' " _
                                & "  and  len(AP_Office.off_id)='" & Len(AllUser.Off_Id) + 2 & "'  "
        End If

        rs = New ADODB.Recordset
        ' Column 0 becomes a Boolean tick box. Rows are cleared to 0 so AddItem starts from an
        ' empty grid.
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG1.FormatString = "    |<              |<                          "
        FG1.Rows = 0

        Dim rs1 As Recordset = rs
        LoadRs("SELECT   off_id,off_nm  FROM   AP_Office where 1=1  " & AllUser.Office_code & "  ORDER BY off_id", rs)
        If rs1.RecordCount > 0 Then
            While rs1.EOF = False
                ' Each office is added unticked as 0, then its id and its name, tab-separated into
                ' the three columns.
                Me.FG1.AddItem(0 & vbTab & rs1.Fields("off_id").Value.ToString & vbTab & rs1.Fields("off_nm").Value.ToString)
                rs1.MoveNext()
            End While
        Else
            ' With no matching offices a single blank row is kept.
            FG1.Rows = 1
        End If
        rs1 = Nothing
    End Sub
    ''' <summary>
    ''' Rebuilds FG_SEARCH from scratch on every key release, with the FG1 row index and office id
    ''' of each ticked row. Any value other than "0", including an empty cell, counts as ticked. An
    ''' unticked row sets ch_cmb to 1 and clears cmbMain_Cus_all.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim A As Integer = 0
        FG_SEARCH.Rows = 0
        Do Until A = FG1.Rows
            If Not FG1.get_TextMatrix(A, 0) = "0" Then
                FG_SEARCH.AddItem(A & vbTab & FG1.get_TextMatrix(A, 1))
            ElseIf FG1.get_TextMatrix(A, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            A = A + 1
        Loop

        ' These run only after FG_SEARCH has been rebuilt, so they see the current selection.
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()


    End Sub

    ''' <summary>
    ''' Same rebuild as the key-up handler, so mouse and keyboard ticking leave FG_SEARCH and the
    ''' later steps in the same state.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim A As Integer = 0
        FG_SEARCH.Rows = 0
        Do Until A = FG1.Rows
            If Not FG1.get_TextMatrix(A, 0) = "0" Then
                FG_SEARCH.AddItem(A & vbTab & FG1.get_TextMatrix(A, 1))
            ElseIf FG1.get_TextMatrix(A, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            A = A + 1
        Loop
        Load_SUB_CUS()

        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only the tick-box column accepts edits; moving to the id or name columns makes the grid
    ''' read-only so those values cannot be changed.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub
End Class
