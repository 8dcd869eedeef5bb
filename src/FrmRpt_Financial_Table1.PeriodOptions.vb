' Works out the report's date range from the chosen period option and writes it into dpFromDate
' and dpToDate, with a caption in txtNo_id. The options are a free range, a month, a quarter, a
' half-year or a year. Each option handler first calls Enable_Search_Data so that only the
' controls of the checked option stay editable, then seeds its picker from MWorkSetting and
' derives the range. The month option also fills DT_date1 and DT_date2 from an October-based year.
' A second part lists offices, filtered by Off_Id, in the FG1 grid with a tick column. Ticking or
' clearing rows rebuilds FG_SEARCH and then runs the dependent search setup routines.
Imports ADODB
Partial Public Class FrmRpt_Financial_Table1
    Inherits System.Windows.Forms.Form

#Region "Variables"
#End Region
    ''' <summary>
    ''' The handler does not test OptMonth.Checked, so it runs and rewrites the date fields both
    ''' when this option is checked and when it is cleared.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Enable_Search_Data()
        ' The month always restarts from MWorkSetting, so any month the user picked earlier is
        ' replaced here.
        dpMonth.Value = CDate(MWorkSetting)
        If dpMonth.Text = "10" Then
            ' Date strings are built day/month/year and parsed by CDate under the current culture;
            ' for these three branches the year comes from dpYear rather than from dpMonth.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = CDate(dpMonth.Value)
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = CDate(dpMonth.Value)
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = CDate(dpMonth.Value)
        Else
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy"))
            DTmonth_from.Value = CDate(dpMonth.Value)
            ' This second assignment replaces the one two lines up, so the start date ends up as
            ' day 1 of the month and year held in dpMonth.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = CDate(dpFromDate.Value)
            ' DateDiff of a date with itself is 0, so this adds one month to the start of the
            ' selected month and steps back a day, giving the month's last day; for example, March
            ' 2019 gives 1/4/2019 minus one day, which is 31/3/2019.
            dpToDate.Value = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, DateDiff(DateInterval.Month, DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If
        '---------9/5/2019--------
        Dim dt, dtp, dtm As Date
        Dim Mnh, MnDDe As Integer
        dt = Today
        MnDDe = dt.Year
        ' The year from Today is overwritten here, so MnDDe always holds dpMonth's year.
        MnDDe = CInt(Format(dpMonth.Value, "yyyy"))
        Mnh = CInt(Format(dpMonth.Value, "MM"))

        ' MdStartDate is kept as a dd-MM-yyyy string and is converted back to a Date implicitly
        ' when assigned to dtp or dtm below.
        MdStartDate = Format(CDate("01/" & Mnh & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' Mnh is an Integer, so the string literal is converted and the comparison is numeric.
        ' Example: month 3 of 2019 gives DT_date1 = 1/10/2018 and DT_date2 = 28/02/2019, the part
        ' of the October-based year before March.
        If Mnh < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & MnDDe - 1), "dd/MM/yyyy")
            dtp = MdStartDate
            dtp = DateAdd(DateInterval.Day, -1, MdStartDate)
            DT_date2.Value = dtp
        ElseIf Mnh = "10" Then
            DT_date1.Value = CDate("1/10/" & MnDDe)
            DT_date2.Value = CDate("30/09/" & MnDDe)
        Else
            DT_date1.Value = CDate("1/10/" & MnDDe)
            dtm = MdStartDate
            dtm = DateAdd(DateInterval.Day, -1, MdStartDate)
            DT_date2.Value = dtm
        End If
        ' The caption ends with the month as MM/yyyy.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub
    ''' <summary>
    ''' Builds a three-month range. Index 0 to 3 starts the quarter on 1 January, 1 April, 1 July or
    ''' 1 October of DateTimePicker1's year.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Enable_Search_Data()
        If Cmbgrp.Text = "" Then
            ' Setting the index here raises Cmbgrp_SelectedIndexChanged, which computes a range
            ' before this handler computes it again below.
            Cmbgrp.SelectedIndex = 0
        End If
        DateTimePicker1.Value = CDate(MWorkSetting)
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            ' The end date is the start plus three months minus one day; index 2 in 2019 gives
            ' 01/07/2019 to 30/09/2019. Dates are assigned to .Text, so they pass through an
            ' implicit string conversion.
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 3, CDate("01/07/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub
    ''' <summary>
    ''' Index 0 gives January to June; any other index gives July to December of DT6month's year,
    ''' for example 01/07/2020 plus six months minus one day, which is 31/12/2020.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Enable_Search_Data()
        DT6month.Value = CDate(MWorkSetting)
        If Cmb6month.Text = "" Then
            Cmb6month.SelectedIndex = 0
        End If
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")
    End Sub
    ''' <summary>
    ''' Covers the whole calendar year of DT_year1: 1 January plus twelve months minus one day gives
    ''' 31 December.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Enable_Search_Data()
        DT_year1.Value = CDate(MWorkSetting)

        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 12, CDate("01/01/" & Year(DT_year1.Value))))
        ' The year is read back from dpFromDate after its Text has been set above, so this must
        ' follow that assignment.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub
    ''' <summary>
    ''' Enables the controls of whichever option is checked and disables the rest, testing the
    ''' options in this order. If none is checked, no control changes state.
    ''' </summary>
    Private Sub Enable_Search_Data()
        ' The free-range option is the only case that leaves dpFromDate and dpToDate editable.
        ' Every other option derives both dates and locks them.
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
    ''' Recomputes the quarter when the user picks another entry. Unlike OptGrp_CheckedChanged, it
    ''' keeps the chosen year while the quarter pickers are enabled.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Enable_Search_Data()
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If
        ' A year picked in DateTimePicker1 (enabled with the quarter option) is kept.
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = CDate(MWorkSetting)
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 3, CDate("01/07/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Does not call Enable_Search_Data or reset DT6month, so the half-year is taken from
    ''' DT6month's current year.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub rdoCus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' Ticking writes "1" into the tick column of every FG1 row and locks Panel2; clearing writes
    ''' "0" everywhere and unlocks it.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        If rdo_All_Cus.Checked Then
            For i As Integer = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(i, 0, "1")
            Next
            Panel2.Enabled = False
        Else
            For i As Integer = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(i, 0, "0")
            Next
            Panel2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Fills FG1 with offices chosen by Off_Id: each row is an unticked box, the office id and the
    ''' office name. The SQL filter is kept in Office_code.
    ''' </summary>
    Private Sub Load_Main_CUS()
        ' Single quotes are doubled before Off_Id is placed inside the SQL string literals below.
        Dim safeOffId As String = Replace(Off_Id, "'", "''")
        If Off_Id = "00" Then
            ' Off_Id "00" lists every office with a two-character id except "00" itself.
            Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & safeOffId & "'  "
        ElseIf Len(Off_Id) = 6 Or Len(Off_Id) = 8 Or Len(Off_Id) = 10 Then
            ' The >= and <= against the same value amount to equality, so ids of length 6, 8 or 10
            ' list that office and every office whose id starts with it.
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & safeOffId & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & safeOffId & "'       "
        Else
            ' Other lengths list only direct children: ids that start with Off_Id, differ from it
            ' and are two characters longer. For example, "0102" lists ids such as "010203".
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & safeOffId & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & safeOffId & "'  and  AP_Office.off_id <>'" & safeOffId & "'   and  len(AP_Office.off_id)='" & (Len(Off_Id) + 2) & "'  "
        End If
        '---------create record-----------
        rs = New Recordset
        ' Column 0 is shown as a checkbox, so its cell text is what the key and mouse handlers
        ' later compare with "0".
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean) 'First column is using checkbox

        FG1.FormatString = "    |<              |<                          "

        ' The grid is emptied before loading, so repeated calls do not duplicate rows.
        FG1.Rows = 0
        With rs
            LoadRs("SELECT  off_id,off_nm FROM   AP_Office where 1=1  " & Office_code & "  ORDER BY off_id", rs)
            If .RecordCount > 0 Then
                While Not .EOF
                    '----------27-05-2009----NEW---------
                    FG1.AddItem("0" & Chr(9) & .Fields("off_id").Value.ToString & Chr(9) & .Fields("off_nm").Value.ToString)
                    .MoveNext()
                End While
            Else
                ' When no office matches, one empty row is left in the grid.
                FG1.Rows = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds FG_SEARCH from scratch with the row index and office id of each row whose tick cell
    ''' is not "0". An empty cell also counts as ticked, so the blank row left by Load_Main_CUS is
    ''' listed.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim IYI As Integer
        FG_SEARCH.Rows = 0
        For IYI = 0 To FG1.Rows - 1
            If FG1.get_TextMatrix(IYI, 0) <> "0" Then
                FG_SEARCH.AddItem(IYI & Chr(9) & FG1.get_TextMatrix(IYI, 1))
            ElseIf FG1.get_TextMatrix(IYI, 0) = "0" Then
                ' Any unticked row sets ch_cmb to 1 and clears cmbMain_Cus_all.
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
        Next
        ' These three routines are called only after FG_SEARCH has been refilled for the current
        ' ticks.
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub
    ''' <summary>
    ''' Does the same work as FG1_KeyUpEvent, so ticks changed by mouse or by keyboard rebuild
    ''' FG_SEARCH the same way.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim IYI As Integer
        FG_SEARCH.Rows = 0
        For IYI = 0 To FG1.Rows - 1
            If FG1.get_TextMatrix(IYI, 0) <> "0" Then
                FG_SEARCH.AddItem(IYI & Chr(9) & FG1.get_TextMatrix(IYI, 1))
            ElseIf FG1.get_TextMatrix(IYI, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
        Next
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub
    ''' <summary>
    ''' Only the tick column can be edited, by keyboard or mouse; the id and name columns are
    ''' read-only.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

End Class
