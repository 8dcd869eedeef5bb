' Drives a report filter form along two paths. In the first, period radio options (range, month,
' quarter, half-year, year) fill dpFromDate and dpToDate, plus the caption txtNo_id, from the work
' date MWorkSetting and the chosen combo entry. In the second, Load_Main_CUS lists offices in FG1
' with a check column, and checked rows are copied into FG_SEARCH. Load_SUB_CUS then loads
' matching supplier names into FG2, and checked FG2 rows are turned into SQL clause text kept in
' txtSearch_cus_name, txtcus_ID and TextBox1. The shared flag ch_cmb tells cmbMain_Cus_all's
' handler whether its unchecked state came from a single grid row or from the user.
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmRpt_posted_ledgers_Form2
    Inherits System.Windows.Forms.Form

    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        ' Enable_Search_Data runs first so only the quarter controls are editable before the dates
        ' are filled.
        Call Enable_Search_Data()
        ' An empty combo falls back to the first quarter. Changing the index raises
        ' Cmbgrp_SelectedIndexChanged, which fills the same fields.
        If Cmbgrp.Text = "" Then
            Me.Cmbgrp.SelectedIndex = 0
        End If
        ' The year always restarts from the work date when this option is picked, discarding any
        ' year shown before.
        Me.DateTimePicker1.Value = MWorkSetting
        If Me.Cmbgrp.SelectedIndex = 0 Then
            ' CDate parses the built string by the current culture's date order. In a day-first
            ' culture, index 1 with year 2024 gives 01/04/2024 (1 April); adding 3 months and
            ' subtracting a day gives 30 June as the end date.
            Me.dpFromDate.Text = CDate("01/01" & "/" & VB.Year(DateTimePicker1.Value))
            dpToDate.Text = VB.DateAdd("d", -1, VB.DateAdd("m", 3, CDate("01/01/" & VB.Year(DateTimePicker1.Value))))
        ElseIf Me.Cmbgrp.SelectedIndex = 1 Then
            Me.dpFromDate.Text = CDate("01/04" & "/" & VB.Year(DateTimePicker1.Value))
            dpToDate.Text = VB.DateAdd("d", -1, VB.DateAdd("m", 3, CDate("01/04/" & VB.Year(DateTimePicker1.Value))))
        ElseIf Me.Cmbgrp.SelectedIndex = 2 Then
            Me.dpFromDate.Text = CDate("01/07" & "/" & VB.Year(DateTimePicker1.Value))
            dpToDate.Text = VB.DateAdd("d", -1, VB.DateAdd("m", 3, CDate("01/07/" & VB.Year(DateTimePicker1.Value))))
        ElseIf Me.Cmbgrp.SelectedIndex = 3 Then
            Me.dpFromDate.Text = CDate("01/10" & "/" & VB.Year(DateTimePicker1.Value))
            dpToDate.Text = VB.DateAdd("d", -1, VB.DateAdd("m", 3, CDate("01/10/" & VB.Year(DateTimePicker1.Value))))
        End If
        ' The caption joins a fixed prefix, the combo's text and the four-digit year of the
        ' picker.
        Me.txtNo_id.Text = "ປະຈໍາ" & Me.Cmbgrp.Text & "  ປິ " & Format(Me.DateTimePicker1.Value, "yyyy")
    End Sub

    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        ' As with the quarter option, the controls are switched before the half-year dates are
        ' computed.
        Call Enable_Search_Data()
        Me.DT6month.Value = MWorkSetting
        If Me.Cmb6month.Text = "" Then
            Me.Cmb6month.SelectedIndex = 0
        End If
        ' Index 0 is the first half: for 2024, 1 January to the day before 1 July, i.e. 30 June.
        ' Any other index gives 1 July to 31 December, because 6 months after 1 July is 1 January
        ' of the next year, minus one day.
        If Me.Cmb6month.SelectedIndex = 0 Then
            Me.dpFromDate.Text = CDate("01/01" & "/" & VB.Year(DT6month.Value))
            dpToDate.Text = VB.DateAdd("d", -1, VB.DateAdd("m", 6, CDate("01/01/" & VB.Year(DT6month.Value))))
        Else
            Me.dpFromDate.Text = CDate("01/07" & "/" & VB.Year(DT6month.Value))
            dpToDate.Text = VB.DateAdd("d", -1, VB.DateAdd("m", 6, CDate("01/07/" & VB.Year(DT6month.Value))))
        End If
        Me.txtNo_id.Text = "6 ເດືອນ" & Me.Cmb6month.Text & "  ປິ " & Format(Me.DT6month.Value, "yyyy")
    End Sub

    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Call Enable_Search_Data()
        Me.DT_year1.Value = MWorkSetting
        ' The full year runs from 1 January to the day before 1 January of the following year, so
        ' 2024 gives 31 December 2024.
        Me.dpFromDate.Text = CDate("01/01" & "/" & VB.Year(DT_year1.Value))
        dpToDate.Text = VB.DateAdd("d", -1, VB.DateAdd("m", 12, CDate("01/01/" & VB.Year(DT_year1.Value))))
        ' The caption's year is read back from dpFromDate's Value after its Text was set, not from
        ' DT_year1.
        Me.txtNo_id.Text = "ປະຈໍາປີ " & VB.Year(Me.dpFromDate.Value)
    End Sub
    ''' <summary>
    ''' Enables only the inputs that belong to whichever period option is checked and disables the
    ''' rest. If none of the five options is checked, every control keeps its current enabled state.
    ''' </summary>
    Private Sub Enable_Search_Data()

        ' Only the free range option lets the user type the from and to dates directly; every
        ' other option computes them.
        If Me.OptDuring.Checked = True Then
            Me.dpFromDate.Enabled = True
            dpToDate.Enabled = True
            Me.dpMonth.Enabled = False
            Me.Cmbgrp.Enabled = False
            Me.DateTimePicker1.Enabled = False
            Me.DateTimePicker2.Enabled = False
            Me.Cmb6month.Enabled = False
            Me.DT6month.Enabled = False
            Me.DT6month2.Enabled = False
            Me.DT_year1.Enabled = False
            Me.DT_year2.Enabled = False
        ElseIf Me.OptMonth.Checked = True Then
            Me.dpMonth.Enabled = True
            Me.Cmbgrp.Enabled = False
            Me.DateTimePicker1.Enabled = False
            Me.DateTimePicker2.Enabled = False
            Me.Cmb6month.Enabled = False
            Me.DT6month.Enabled = False
            Me.DT6month2.Enabled = False
            Me.DT_year1.Enabled = False
            Me.DT_year2.Enabled = False
            Me.dpFromDate.Enabled = False
            Me.dpToDate.Enabled = False
        ElseIf Me.OptGrp.Checked = True Then
            Me.dpMonth.Enabled = False
            Me.Cmbgrp.Enabled = True
            Me.DateTimePicker1.Enabled = True
            Me.DateTimePicker2.Enabled = True
            Me.Cmb6month.Enabled = False
            Me.DT6month.Enabled = False
            Me.DT6month2.Enabled = False
            Me.DT_year1.Enabled = False
            Me.DT_year2.Enabled = False
            Me.dpFromDate.Enabled = False
            Me.dpToDate.Enabled = False
        ElseIf Me.Opt6month.Checked = True Then
            Me.dpMonth.Enabled = False
            Me.Cmbgrp.Enabled = False
            Me.DateTimePicker1.Enabled = False
            Me.DateTimePicker2.Enabled = False
            Me.Cmb6month.Enabled = True
            Me.DT6month.Enabled = True
            Me.DT6month2.Enabled = True
            Me.DT_year1.Enabled = False
            Me.DT_year2.Enabled = False
            Me.dpFromDate.Enabled = False
            Me.dpToDate.Enabled = False
        ElseIf Me.OptYear.Checked = True Then
            Me.dpMonth.Enabled = False
            Me.Cmbgrp.Enabled = False
            Me.DateTimePicker1.Enabled = False
            Me.DateTimePicker2.Enabled = False
            Me.Cmb6month.Enabled = False
            Me.DT6month.Enabled = False
            Me.DT6month2.Enabled = False
            Me.DT_year1.Enabled = True
            Me.DT_year2.Enabled = True
            Me.dpFromDate.Enabled = False
            Me.dpToDate.Enabled = False

        End If
        
    End Sub   
    ''' <summary>
    ''' Unlike OptGrp_CheckedChanged, this handler keeps a user-chosen year while the quarter picker
    ''' is enabled.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Call Enable_Search_Data()
        If Me.Cmbgrp.Text = "" Then
            Me.Cmbgrp.SelectedIndex = 0
        End If
        ' It falls back to the work date only when DateTimePicker1 is disabled, which is the case
        ' under any option other than OptGrp.
        If Not Me.DateTimePicker1.Enabled Then Me.DateTimePicker1.Value = MWorkSetting
        ' The four indexes map to quarters starting on 1 January, April, July and October; each
        ' end date is three months later minus one day.
        If Me.Cmbgrp.SelectedIndex = 0 Then
            Me.dpFromDate.Text = CDate("01/01" & "/" & VB.Year(DateTimePicker1.Value))
            Me.dpToDate.Text = VB.DateAdd("d", -1, VB.DateAdd("m", 3, CDate("01/01/" & VB.Year(DateTimePicker1.Value))))
        ElseIf Me.Cmbgrp.SelectedIndex = 1 Then
            Me.dpFromDate.Text = CDate("01/04" & "/" & VB.Year(DateTimePicker1.Value))
            Me.dpToDate.Text = VB.DateAdd("d", -1, VB.DateAdd("m", 3, CDate("01/04/" & VB.Year(DateTimePicker1.Value))))
        ElseIf Me.Cmbgrp.SelectedIndex = 2 Then
            Me.dpFromDate.Text = CDate("01/07" & "/" & VB.Year(DateTimePicker1.Value))
            Me.dpToDate.Text = VB.DateAdd("d", -1, VB.DateAdd("m", 3, CDate("01/07/" & VB.Year(DateTimePicker1.Value))))
        ElseIf Me.Cmbgrp.SelectedIndex = 3 Then
            Me.dpFromDate.Text = CDate("01/10" & "/" & VB.Year(DateTimePicker1.Value))
            Me.dpToDate.Text = VB.DateAdd("d", -1, VB.DateAdd("m", 3, CDate("01/10/" & VB.Year(DateTimePicker1.Value))))
        End If
        Me.txtNo_id.Text = "ປະຈໍາ" & Me.Cmbgrp.Text & "  ປິ " & Format(Me.DateTimePicker1.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Uses DT6month's current year without resetting it, so a year chosen by the user is kept.
    ''' Index 0 is January–June; any other index is July–December.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        If Me.Cmb6month.SelectedIndex = 0 Then
            Me.dpFromDate.Text = CDate("01/01" & "/" & VB.Year(DT6month.Value))
            Me.dpToDate.Text = VB.DateAdd("d", -1, VB.DateAdd("m", 6, CDate("01/01/" & VB.Year(DT6month.Value))))
        Else
            Me.dpFromDate.Text = CDate("01/07" & "/" & VB.Year(DT6month.Value))
            Me.dpToDate.Text = VB.DateAdd("d", -1, VB.DateAdd("m", 6, CDate("01/07/" & VB.Year(DT6month.Value))))
        End If
        ' The caption here uses a different fixed word before the year than
        ' Opt6month_CheckedChanged does.
        Me.txtNo_id.Text = "6 ເດືອນ" & Me.Cmb6month.Text & "  ສົກປິ " & Format(Me.DT6month.Value, "yyyy")
    End Sub

    Private Sub rdoCus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub


    ''' <summary>
    ''' Marks every office row in FG1 checked (1) or unchecked (0) and locks or unlocks Panel2 to
    ''' match. FG_SEARCH is not rebuilt here, so the supplier grid stays as it was until the next
    ''' grid event.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        Dim I As Integer
        If rdo_All_Cus.Checked = True Then
            For I = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(I, 0, 1)
            Next
            Me.Panel2.Enabled = False
        Else
            For I = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(I, 0, 0)
            Next
            Me.Panel2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Fills FG1 with the offices the current user may report on. Each row has a boolean check cell
    ''' starting at "0", then off_id, then off_nm.
    ''' </summary>
    Private Sub Load_Main_CUS()
        'This part of code is to load CUS/Main
        Dim offId As String = Replace(AllUser.Off_Id, "'", "''")
        ' User "00" sees every two-character office except its own.
        If AllUser.Off_Id = "00" Then
            Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & offId & "'  "
        ElseIf Len(AllUser.Off_Id) = 6 Or Len(AllUser.Off_Id) = 8 Or Len(AllUser.Off_Id) = 10 Then
            Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & offId & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & offId & "'       "
        Else
            ' For other lengths, only direct children are kept: the prefix must match, the office
            ' must not be the user's own, and the length must be two more. For example, "0102"
            ' yields ids such as "010201".
            Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & offId & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & offId & "'  and  AP_Office.off_id <>'" & offId & "'   and  len(AP_Office.off_id)='" & Len(AllUser.Off_Id) + 2 & "'  "
        End If
        rs = New ADODB.Recordset
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG1.FormatString = "    |<              |<                          "
        ' Clearing the grid first keeps the list from growing on repeated loads. If no office
        ' matches, one empty row is left.
        FG1.Rows = 0
        With rs
            LoadRs("SELECT   *  FROM   AP_Office where 1=1 " & " " & Office_code & "  ORDER BY off_id", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG1.AddItem("0" & vbTab & .Fields("off_id").Value.ToString() & vbTab & .Fields("off_nm").Value.ToString())
                    .MoveNext()
                Loop
            Else
                FG1.Rows = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds FG_SEARCH from FG1's checked rows. Each entry stores the FG1 row index and the
    ''' off_id.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim I As Integer

        I = 0
        FG_SEARCH.Rows = 0
        Do Until I = FG1.Rows
            ' Any check cell other than "0" counts as checked, so both "1" and a boolean true
            ' value pass.
            If FG1.get_TextMatrix(I, 0) <> "0" Then
                FG_SEARCH.AddItem(I & vbTab & FG1.get_TextMatrix(I, 1))
            ElseIf FG1.get_TextMatrix(I, 0) = "0" Then
                ' ch_cmb is set to 1 before clearing cmbMain_Cus_all. Its handler then sees 1 and
                ' skips unchecking every row, so a single unticked row does not wipe the others.
                ch_cmb = 1
                Me.cmbMain_Cus_all.Checked = False
            End If
            I = I + 1
        Loop
        ' The order matters. Suppliers are reloaded from the new FG_SEARCH before the name clause
        ' is rebuilt from FG2.
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Same rebuild as the key-up handler, so mouse and keyboard toggles give the same result.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim I As Integer

        I = 0
        FG_SEARCH.Rows = 0
        Do Until I = FG1.Rows
            If FG1.get_TextMatrix(I, 0) <> "0" Then
                FG_SEARCH.AddItem(I & vbTab & FG1.get_TextMatrix(I, 1))
            ElseIf FG1.get_TextMatrix(I, 0) = "0" Then
                ch_cmb = 1
                Me.cmbMain_Cus_all.Checked = False
            End If
            I = I + 1
        Loop
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only the check column is editable. This keeps office ids and names from being changed in the
    ''' grid.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' When checked, it ticks every FG1 row and copies all of them into FG_SEARCH, then resets
    ''' ch_cmb to 0.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim I As Integer
        I = 0
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            Do Until I = FG1.Rows
                FG1.set_TextMatrix(I, 0, "1")
                If FG1.get_TextMatrix(I, 0) <> "0" Then
                    FG_SEARCH.AddItem(I & vbTab & FG1.get_TextMatrix(I, 1))
                End If
                I = I + 1
            Loop
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            ' When unchecked directly by the user (ch_cmb still 0), it unticks every row, so
            ' FG_SEARCH ends empty and FG2 is cleared. When unchecked by a grid event (ch_cmb 1),
            ' the row states are left as they are.
            If ch_cmb = 0 Then
                I = 0
                FG_SEARCH.Rows = 0
                Do Until I = FG1.Rows
                    FG1.set_TextMatrix(I, 0, "0")
                    If FG1.get_TextMatrix(I, 0) <> "0" Then
                        FG_SEARCH.AddItem(I & vbTab & FG1.get_TextMatrix(I, 1))
                    End If
                    I = I + 1
                Loop
            Else
                ch_cmb = 1
            End If
        End If
        Call Load_SUB_CUS()
    End Sub

    ''' <summary>
    ''' For each FG_SEARCH entry, looks up suppliers whose Supp_nmL equals that entry's second
    ''' column, and appends them unchecked to FG2. An empty FG_SEARCH leaves FG2 with zero rows.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        Dim I As Integer
        FG2.Rows = 0
        I = 0
        Do Until I = FG_SEARCH.Rows
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.get_TextMatrix(I, 1), "'", "''") & "'"
            With rs
                LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    Do While Not .EOF()
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString())
                        .MoveNext()
                    Loop
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1
                End If
            End With
            I = I + 1
        Loop
    End Sub

    ''' <summary>
    ''' Rebuilds txtSearch_cus_name from scratch. The first checked FG2 row starts with WHERE, and
    ''' each later checked row adds OR, so checked names A and B give "WHERE ...=N'A' OR ...=N'B'".
    ''' Names have their quotes doubled.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim I, Y As Integer
        Dim abc As TextBox
        I = 0
        Y = 1
        txtSearch_cus_name.Text = ""
        Do While I <> FG2.Rows
            If FG2.get_TextMatrix(I, 0) <> "0" Then
                If Y = 0 Then
                    abc = txtSearch_cus_name
                    abc.Text = abc.Text & "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(I, 1), "'", "''") & "'   "

                ElseIf Y = 1 Then
                    abc = txtSearch_cus_name
                    abc.Text = abc.Text & "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(I, 1), "'", "''") & "' "

                    Y = 0
                End If
            ElseIf FG2.get_TextMatrix(I, 0) = "0" Then
                ' An unchecked row after a grid toggle clears CheckBox1 and stops. Clearing it
                ' raises CheckBox1_CheckedChanged, which calls this method again with CheckBox1
                ' off and rebuilds the whole text.
                If ch_cmb = 1 And Me.CheckBox1.Checked Then
                    Me.CheckBox1.Checked = False : Exit Sub
                End If
            End If
            I = I + 1
        Loop
    End Sub

    ''' <summary>
    ''' Turns the name clause into Cus_ID clauses. In txtcus_ID, the first id found is prefixed with
    ''' AND and later ones with OR. TextBox1 gets the same ids as a WHERE/OR clause on
    ''' AP_Airline_plaid.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        Dim I As Integer
        Dim abc As TextBox
        rs = New ADODB.Recordset
        Me.txtcus_ID.Text = ""
        Me.TextBox1.Text = ""
        I = 1
        Dim C As Integer = 0
        ' The query text does not change with C. Each checked FG2 row runs the whole
        ' txtSearch_cus_name clause again and appends every id it returns.
        Do While C <> FG2.Rows
            If FG2.get_TextMatrix(C, 0) <> "0" Then
                With rs
                    LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & Me.txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        Do While Not .EOF()

                            If I = 0 Then
                                abc = txtcus_ID
                                abc.Text = abc.Text & "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                                abc = TextBox1
                                abc.Text = abc.Text & " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                            ElseIf I = 1 Then
                                abc = txtcus_ID
                                abc.Text = abc.Text & "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                                abc = TextBox1
                                abc.Text = abc.Text & " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                                I = 0
                            End If
                            .MoveNext()
                        Loop
                    End If
                End With
            End If
            C = C + 1
        Loop
    End Sub

    ''' <summary>
    ''' ch_cmb is set to 1 first so an unchecked supplier row can clear CheckBox1 inside
    ''' SET_SQL_SEARCH_CUS_NAME. The id clauses are then rebuilt from the new name clause.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' As with FG1, only the check column of the supplier grid can be edited.
    ''' </summary>
    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds both clause texts after Check_ALL_CUS, whether the box was set by the user or
    ''' cleared from SET_SQL_SEARCH_CUS_NAME.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub


End Class
