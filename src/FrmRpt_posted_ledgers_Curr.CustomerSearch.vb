' Fills the form's date-range and selection inputs. The option buttons and combo boxes write a
' quarter, half-year or calendar year, anchored on the MWorkSetting date, into dpFromDate and
' dpToDate, and put a Lao caption in txtNo_id. Enable_Search_Data unlocks only the inputs that
' belong to the checked option. Selection passes through three grids: ticked FG1 office rows are
' copied into FG_SEARCH, Load_SUB_CUS fills FG2 with matching AP_Suppliers names, and the ticked
' FG2 rows become SQL text in txtSearch_cus_name and then Cus_ID clauses in txtcus_ID and
' TextBox1. The shared flag ch_cmb is 1 when an uncheck came from a row edit and 0 when it came
' from the select-all box.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class FrmRpt_posted_ledgers_Curr
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CheckedChanged fires when OptGrp is cleared as well as when it is set, so this also runs
    ''' when the user leaves the option. DateTimePicker1 is always reset to the MWorkSetting date
    ''' here. Index 0 to 3 picks the quarter that starts at '01/01', '01/04', '01/07' or '01/10' of
    ''' that year. Any other index leaves the dates as they are but still rewrites the caption.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Call Enable_Search_Data()
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        DateTimePicker1.Value = CDate(MWorkSetting)
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            ' The end date is three months after the start, less one day. With index 0 and year
            ' 2024, '01/01/2024' is moved forward three months and then back one day, which gives
            ' the day before the next quarter's start string.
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
        ' The caption joins fixed Lao text, the combo's visible text and the four-digit year of
        ' DateTimePicker1.
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' The same pattern in halves. Index 0 builds the range from '01/01' and any other index builds
    ''' it from '01/07'. Each range runs six months less one day.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Call Enable_Search_Data()
        ' DT6month is reset before the combo gets its default. When that default raises
        ' Cmb6month_SelectedIndexChanged, the handler already reads the new year.
        DT6month.Value = CDate(MWorkSetting)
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

    ''' <summary>
    ''' Covers the whole year of the MWorkSetting date. For 2024 the range starts at '01/01/2024'
    ''' and ends twelve months later, less one day.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Call Enable_Search_Data()
        DT_year1.Value = CDate(MWorkSetting)
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        ' The year is read back from dpFromDate, not from DT_year1.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub
    ''' <summary>
    ''' The options are tested in a fixed order (OptDuring, OptMonth, OptGrp, Opt6month, OptYear),
    ''' and the first checked one wins. If none is checked, no control changes. Only OptDuring
    ''' leaves dpFromDate and dpToDate editable. Every other branch locks them, so they only show
    ''' the computed range.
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
    ''' Unlike OptGrp_CheckedChanged, this resets DateTimePicker1 only while it is disabled. A year
    ''' the user chose while OptGrp is active is therefore kept. Forcing SelectedIndex to 0 on empty
    ''' text raises this handler again.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Call Enable_Search_Data()
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = CDate(MWorkSetting)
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
    ''' Neither re-enables controls nor resets DT6month. It uses whatever year DT6month shows now:
    ''' index 0 gives the half from '01/01', any other index the half from '01/07'.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        ' The Lao word before the year differs from the one Opt6month_CheckedChanged writes, so
        ' the caption depends on which handler ran last.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub rdoCus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
  
    ''' <summary>
    ''' Writes 1 or 0 into the tick column of every FG1 row and locks or unlocks Panel2. FG_SEARCH
    ''' and FG2 are not rebuilt here. They follow on the next grid or select-all event.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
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
    ''' Builds the Office_code filter from the length of AllUser.Off_Id. It then reloads FG1 with
    ''' one unticked row per matching AP_Office record, ordered by off_id.
    ''' </summary>
    Private Sub Load_Main_CUS()
        If AllUser.Off_Id = "00" Then
            ' For office "00", the filter keeps every two-character off_id except "00" itself.
            Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & AllUser.Off_Id & "'  "
        ElseIf Len(AllUser.Off_Id) = 6 Or Len(AllUser.Off_Id) = 8 Or Len(AllUser.Off_Id) = 10 Then
            ' The >= and <= tests use the same prefix, so together they demand an equal prefix. A
            ' six-, eight- or ten-character id therefore matches its own office and every longer
            ' id that starts with it.
            Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & AllUser.Off_Id & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & AllUser.Off_Id & "'       "
        Else
            ' Other lengths match only direct children. For "0101", the filter keeps six-character
            ' ids that start with "0101" and excludes "0101" itself.
            Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & AllUser.Off_Id & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & AllUser.Off_Id & "'  and  AP_Office.off_id <>'" & AllUser.Off_Id & "'   and  len(AP_Office.off_id)='" & Len(AllUser.Off_Id) + 2 & "'  "
        End If
        rs = New ADODB.Recordset
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG1.FormatString = "    |<              |<                          "
        ' FG1 is emptied before loading, so repeated calls replace the list rather than append to
        ' it.
        FG1.Rows = 0
        With rs
            Call LoadRs("SELECT   *  FROM   AP_Office where 1=1  " & Office_code & "  ORDER BY off_id", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' Column 0 is the tick (always "0" at load), column 1 is off_id and column 2
                    ' is off_nm.
                    FG1.AddItem("0" & vbTab & .Fields("off_id").Value.ToString & vbTab & .Fields("off_nm").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' When no office matches, FG1 keeps one blank row.
                FG1.Rows = 1
            End If
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds FG_SEARCH from every FG1 row whose tick is not "0", storing the FG1 row index and
    ''' column 1. Setting ch_cmb to 1 before clearing cmbMain_Cus_all makes that box's handler keep
    ''' the remaining ticks instead of wiping them all.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim i As Integer = 0
        FG_SEARCH.Rows = 0
        Do While Not i = FG1.Rows
            If Not FG1.get_TextMatrix(i, 0) = "0" Then
                FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
            ElseIf FG1.get_TextMatrix(i, 0) = "0" Then
                ch_cmb = 1
                ' If the box was checked, clearing it raises its handler partway through this
                ' loop, and that handler loads FG2 from a partial FG_SEARCH. The Load_SUB_CUS call
                ' after the loop then replaces FG2.
                cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        Loop
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Mirrors FG1_KeyUpEvent for mouse clicks, so the two must be changed together.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim i As Integer = 0
        FG_SEARCH.Rows = 0
        Do While Not i = FG1.Rows
            If Not FG1.get_TextMatrix(i, 0) = "0" Then
                FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
            ElseIf FG1.get_TextMatrix(i, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        Loop
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only the tick column can be edited. Every other column is read-only.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            Do While Not i = FG1.Rows
                ' Each row is set to "1" just before the test, so every FG1 row is copied into
                ' FG_SEARCH.
                FG1.set_TextMatrix(i, 0, "1")
                If Not FG1.get_TextMatrix(i, 0) = "0" Then
                    FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                End If
                i = i + 1
            Loop
            ' A value of 0 records that the box set the ticks, so clearing the box later clears
            ' every row.
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            If ch_cmb = 0 Then
                i = 0
                FG_SEARCH.Rows = 0
                Do While Not i = FG1.Rows
                    ' Once "0" is written the test below can never pass, so FG_SEARCH ends empty.
                    FG1.set_TextMatrix(i, 0, "0")
                    If Not FG1.get_TextMatrix(i, 0) = "0" Then
                        FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                    End If
                    i = i + 1
                Loop
            Else
                ' The uncheck came from a row edit, so the ticks stay as the user left them.
                ch_cmb = 1
            End If

        End If
        ' Runs in every branch, so FG2 always follows the current FG_SEARCH.
        Call Load_SUB_CUS()
    End Sub

    ''' <summary>
    ''' For each FG_SEARCH row, runs an exact match of Supp_nmL against column 1, with apostrophes
    ''' doubled so names that contain them still match. Each match is appended unticked, so any FG2
    ''' ticks are lost on reload. An empty FG_SEARCH leaves FG2 with zero rows.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        FG2.Rows = 0
        For i As Integer = 0 To FG_SEARCH.Rows - 1
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.get_TextMatrix(i, 1), "'", "''") & "'"
            With rs
                Call LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    Do While Not .EOF
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    Loop
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1
                End If
            End With
        Next

    End Sub
   
    ''' <summary>
    ''' j stays 1 until the first ticked FG2 row, which opens the clause with WHERE. Each later
    ''' ticked row adds OR. With ticked names A and B the text becomes WHERE
    ''' AP_Suppliers.Supp_nmL=N'A' OR AP_Suppliers.Supp_nmL=N'B'.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim i As Integer = 0
        Dim j As Integer = 1

        ' Cleared first, so with no ticked rows the filter is empty.
        txtSearch_cus_name.Text = ""

        Do While Not i = FG2.Rows
            If FG2.get_TextMatrix(i, 0) <> "0" Then
                If j = 0 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text _
                    & "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(i, 1), "'", "''") & "'   "
                ElseIf j = 1 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text _
                    & "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(i, 1), "'", "''") & "' "
                    j = 0
                End If
            ElseIf FG2.get_TextMatrix(i, 0) = "0" Then
                If ch_cmb = 1 And CheckBox1.Checked Then
                    ' When CheckBox1 was ticked, clearing it raises CheckBox1_CheckedChanged,
                    ' which rebuilds this text and the customer filters in full, so this pass ends.
                    CheckBox1.Checked = False : Exit Sub
                End If
            End If
            i = i + 1
        Loop
    End Sub
    

    ''' <summary>
    ''' Turns the supplier filter into Cus_ID clauses: txtcus_ID gets AND/OR terms on Cus_ID, and
    ''' TextBox1 gets WHERE/OR terms on dbo.AP_Airline_plaid.Cus_ID. Both boxes are cleared first
    ''' and stay empty when no FG2 row is ticked.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()

        rs = New ADODB.Recordset
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        ' i stays 1 until the first Cus_ID is written and keeps its value across FG2 rows, so only
        ' the first ID overall gets AND or WHERE.
        Dim i As Integer = 1
        Dim j As Integer = 0
        Do While Not j = FG2.Rows
            If Not FG2.get_TextMatrix(j, 0) = "0" Then
                With rs
                    ' The join reads the filter text built by SET_SQL_SEARCH_CUS_NAME, so that
                    ' method must run before this one.
                    Call LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        Do While Not .EOF
                            If i = 0 Then
                                txtcus_ID.Text = txtcus_ID.Text _
                                 & "  OR   Cus_ID=N'" & .Fields("Cus_ID").Value.ToString & "'  "

                                TextBox1.Text = TextBox1.Text & " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & .Fields("Cus_ID").Value.ToString & "'  "
                            ElseIf i = 1 Then
                                ' With IDs X then Y, txtcus_ID becomes AND Cus_ID=N'X' OR
                                ' Cus_ID=N'Y', and TextBox1 becomes WHERE
                                ' dbo.AP_Airline_plaid.Cus_ID=N'X' OR
                                ' dbo.AP_Airline_plaid.Cus_ID=N'Y'.
                                txtcus_ID.Text = txtcus_ID.Text _
                                 & "   AND    Cus_ID=N'" & .Fields("Cus_ID").Value.ToString & "'  "

                                TextBox1.Text = TextBox1.Text & " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & .Fields("Cus_ID").Value.ToString & "'  "
                                i = 0
                            End If
                            .MoveNext()
                        Loop
                    End If
                End With
            End If
            j = j + 1
        Loop
    End Sub

    ''' <summary>
    ''' ch_cmb is set to 1 first, so an unticked supplier row lets SET_SQL_SEARCH_CUS_NAME clear
    ''' CheckBox1. The filter is rebuilt before the Cus_ID clauses because they read it.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Mirrors FG2_KeyUpEvent for mouse clicks.
    ''' </summary>
    Private Sub FG2_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' As with FG1, only the tick column of FG2 is editable.
    ''' </summary>
    Private Sub FG2_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' Reruns the chain in order: Check_ALL_CUS, then the name filter, then the Cus_ID clauses
    ''' built from it.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
End Class
