' Fills the report form's date range and caption from the chosen period option (month, quarter,
' half year or year), and lets the user pick suppliers from grids to build a name filter. Each
' period handler first calls Enable_Search_Data so only the checked option's pickers stay enabled.
' It then writes dpFromDate, dpToDate and txtNo_id from the date in MWorkSetting or from a picker.
' Supplier choice flows from FG1 (every supplier, from Load_Main_CUS) through FG_SEARCH (its
' ticked rows) to FG2 (one lookup per name), and SET_SQL_SEARCH_CUS_NAME turns FG2's ticks into a
' WHERE clause kept in txtSearch_cus_name. The shared flag ch_cmb tells the tick-all handlers
' whether the last change came from a grid click (1) or from a tick-all box (0).
Imports ADODB

Partial Public Class FrmRpt_Gen_jurnal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CheckedChanged fires when the option is cleared as well as when it is set. Each run resets
    ''' dpMonth to the MWorkSetting date, so a month picked earlier is overwritten.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Call Enable_Search_Data()
        dpMonth.Value = CDate(MWorkSetting)

        ' Every branch starts the range on day 1 of dpMonth's month. The strings are built day
        ' first, so CDate reads them in the current culture's date order.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1" + "/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1" + "/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1" + "/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = CDate("1" + "/" + Format(dpMonth.Value, "MM") + "/" + Format(dpAllYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
            dpFromDate.Value = CDate("1" + "/" + Format(dpMonth.Value, "MM") + "/" + Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value
            ' DateDiff of a date with itself is 0, so this is the month start plus one month minus
            ' one day. For March 2024: CDate("3/2024") is 1 March, plus one month gives 1 April,
            ' and minus one day gives 31 March.
            dpToDate.Value = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, DateDiff(DateInterval.Month, DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If

        ' DT_date1 and DT_date2 give a running period that opens on 1 October and closes the day
        ' before the selected month. MdStartDate and MdToDate are kept as dd-MM-yyyy strings.
        Dim tYear, tMonth As Integer
        tYear = Today.Year
        tYear = Format(dpMonth.Value, "yyyy")
        tMonth = Format(dpMonth.Value, "MM")
        MdStartDate = Format(CDate("01/" & tMonth & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' The Integer is compared with the string as a number, so months 1 to 9 take this branch.
        If tMonth < "10" Then
            ' Subtraction binds tighter than &, so the year is decremented before joining. Month
            ' 03/2024 gives DT_date1 = 1/10/2023 and DT_date2 = 29/02/2024.
            DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & tYear - 1), "dd/MM/yyyy")
            Dim tDate As Date = MdStartDate
            tDate = DateAdd(DateInterval.Day, -1, MdStartDate)
            DT_date2.Value = tDate
        ElseIf tMonth = "10" Then
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & tYear)
            DT_date2.Value = CDate("30" & "/" & "09" & "/" & tYear)
        Else
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & tYear)
            Dim tDate As Date = MdStartDate
            tDate = DateAdd(DateInterval.Day, -1, MdStartDate)
            DT_date2.Value = tDate
        End If
        ' The caption pairs a fixed prefix with the month as MM/yyyy.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub

    ''' <summary>
    ''' An empty quarter box is forced to index 0. The year always comes from MWorkSetting through
    ''' DateTimePicker1.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Call Enable_Search_Data()
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If
        DateTimePicker1.Value = CDate(MWorkSetting)

        ' Quarter n starts on month 3n+1 and ends three months later minus a day. Index 1 in 2024
        ' gives 01/04/2024 to 30/06/2024. Dates go in through Text, so they are turned into
        ' strings and parsed back.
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
    ''' Half year 0 runs 1 January to 30 June. Any other index runs 1 July to 31 December of
    ''' DT6month's year.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Call Enable_Search_Data()
        DT6month.Value = CDate(MWorkSetting)
        If Cmb6month.Text = "" Then
            Cmb6month.SelectedIndex = 0
        End If
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 6, CDate("01/01/" & Year(DT6month.Value)))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 6, CDate("01/07/" & Year(DT6month.Value)))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' A whole calendar year is 1 January plus 12 months minus one day. The caption reads the year
    ''' back from dpFromDate after its Text has been set.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Call Enable_Search_Data()
        DT_year1.Value = CDate(MWorkSetting)
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 12, CDate("01/01/" & Year(DT_year1.Value)))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    ''' <summary>
    ''' The checks are tested in order and the first checked option wins. If none is checked, no
    ''' control's Enabled state changes.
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
    ''' Setting SelectedIndex inside this handler raises SelectedIndexChanged again whenever the
    ''' index actually changes.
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
    ''' Unlike the quarter handler, this one neither resets DT6month nor calls Enable_Search_Data,
    ''' so the year already in DT6month is used.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 6, CDate("01/01/" & Year(DT6month.Value)))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 6, CDate("01/07/" & Year(DT6month.Value)))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub rdoCus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        ' This handles rdo_All_Cus only. Its CheckedChanged also fires when choosing rdo_By_Cus
        ' unchecks it, which is how the second branch runs.
        If rdo_All_Cus.Checked = True Then
            ' If neither radio button is checked, both group boxes keep their state.
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
        ElseIf rdo_By_Cus.Checked = True Then
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The grids are cleared and column 0 is typed as a check box before any rows are added. Every
    ''' supplier then starts unticked with "0".
    ''' </summary>
    Private Sub Load_Main_CUS()
        Rs = New Recordset
        FG1.ColDataType(0) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG2.ColDataType(0) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG2.Rows = 0
        FG2.FormatString = "    |<                          "
        FG1.FormatString = "    |<                          "
        FG1.Rows = 0
        With Rs
            ' The always-true 1=1 lets sa and Sql2 be appended as fragments, or be empty, without
            ' a second WHERE.
            Call LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers where 1=1 " & sa & " " & Sql2 & " ORDER BY Supp_id", Rs)
            If .RecordCount > 0 Then
                Do Until .EOF
                    FG1.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' With no suppliers, one blank row is left in FG1.
                FG1.Rows = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds FG_SEARCH from FG1. A row counts as ticked when column 0 holds any text other than
    ''' "0", which includes the -1 written by rdo_All_Cus_MouseClick. Each FG_SEARCH row holds the
    ''' FG1 row index and the name.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim RowCount As Integer = 0
        FG_SEARCH.Rows = 0
        Do While RowCount <> FG1.Rows
            If FG1.TextMatrix(RowCount, 0) <> "0" Then
                FG_SEARCH.AddItem(RowCount & vbTab & FG1.TextMatrix(RowCount, 1))
            ElseIf FG1.TextMatrix(RowCount, 0) = "0" Then
                ' An unticked row marks the change as a grid edit before cmbMain_Cus_all is
                ' cleared. Its handler then keeps the user's ticks instead of wiping them.
                ch_cmb = 1
                Me.cmbMain_Cus_all.Checked = False
            End If
            RowCount = RowCount + 1
        Loop
        ' This order matters: FG2 is rebuilt from the full FG_SEARCH list, then CheckBox1's ticks
        ' are applied, then the clause is built from FG2.
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Mouse twin of FG1_KeyUpEvent with the same rebuild and call order.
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
        ' Only the tick column can be edited, so supplier names cannot be changed in the grid.
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim RowCount As Integer = 0
        ' Writing "1" before the test means every FG1 row is copied into FG_SEARCH. ch_cmb = 0
        ' lets a later clear wipe all ticks.
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            Do While RowCount <> FG1.Rows
                FG1.TextMatrix(RowCount, 0) = "1"
                If FG1.TextMatrix(RowCount, 0) <> "0" Then
                    FG_SEARCH.AddItem(RowCount & vbTab & FG1.TextMatrix(RowCount, 1))
                End If
                RowCount = RowCount + 1
            Loop
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            ' A clear caused by a tick-all change wipes every tick. The test after the write then
            ' always fails, so FG_SEARCH ends empty.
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
        Load_SUB_CUS()
    End Sub

    ''' <summary>
    ''' Runs one query per FG_SEARCH name. Quotes are doubled, so A'B becomes N'A''B', and the N
    ''' prefix keeps the literal as Unicode.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        Rs = New Recordset
        FG2.Rows = 0
        Dim RowCount As Integer = 0
        Do While RowCount <> FG_SEARCH.Rows
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(RowCount, 1), "'", "''") & "'"
            With Rs
                Call LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", Rs)
                If .RecordCount > 0 Then
                    Do Until .EOF
                        ' Every match is added unticked, so a name held by several suppliers
                        ' yields several FG2 rows.
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    Loop
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1
                End If
            End With
            RowCount = RowCount + 1
        Loop
    End Sub

    Private Sub Check_ALL_CUS()
        ' Ticks or clears every supplier in FG2 as CheckBox1 says; after a grid click (ch_cmb = 1)
        ' the other ticks stay.
        If CheckBox1.Checked = True Then
            For i As Integer = 0 To FG2.Rows - 1
                FG2.TextMatrix(i, 0) = "1"
            Next
            ' Resetting the flag lets a later clear of CheckBox1 untick everything again.
            ch_cmb = 0
        ElseIf ch_cmb = 0 Then
            For i As Integer = 0 To FG2.Rows - 1
                FG2.TextMatrix(i, 0) = "0"
            Next
        End If
    End Sub

    ''' <summary>
    ''' For ticked A then B the text becomes WHERE ...Supp_nmL=N'A' OR ...Supp_nmL=N'B'. With no
    ''' ticks it stays empty.
    ''' </summary>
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
    ''' CheckBox1 chooses the ticks and the clause is then rebuilt from them.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ' Marks the edit as manual, so unticking a row clears CheckBox1 in
        ' SET_SQL_SEARCH_CUS_NAME.
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG2_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        ' As with FG1, only the tick column accepts edits.
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange

    End Sub

    Private Sub rdo_All_Cus_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        ' Writes -1, which every scan treats as ticked because it is not "0". This runs on a mouse
        ' click only, not when the option is chosen by keyboard.
        For i As Integer = 0 To FG1.Rows - 1
            FG1.TextMatrix(i, 0) = -1
        Next
    End Sub

    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        ' All offices ticked and the picker panel locked, or none ticked and the panel open.
        For i As Integer = 0 To FG1.Rows - 1
            ' Runs whenever rdo_By_Cus changes either way and reads rdo_All_Cus rather than its
            ' own state. IIf yields 1 or 0 as an Object that is stored as cell text.
            FG1.TextMatrix(i, 0) = IIf(rdo_All_Cus.Checked, 1, 0)
        Next
        Panel2.Enabled = Not rdo_All_Cus.Checked
    End Sub
End Class
