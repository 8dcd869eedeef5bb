' Turns a chosen report period into a date range, and lists offices for selection. Most period
' option and combo handlers first call Enable_Search_Data so that only the pickers of the checked
' option are enabled. They then set their picker from AllUser.MWorkSetting and write dpFromDate,
' dpToDate and a caption into txtNo_id. The month option also fills DT_date1, DT_date2 and the
' class fields MdStartDate and MdToDate. Load_Main_CUS fills FG1 with offices filtered by
' AllUser.Off_Id, and each key or mouse release in FG1 rebuilds FG_SEARCH from the ticked rows
' before calling the follow-up routines.
Imports ADODB

Partial Public Class FrmRpt_Financial_Table2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck, so this runs either way. It always resets
    ''' dpMonth to the working date, which replaces any month picked earlier.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Enable_Search_Data()

        '-------------------------------
        dpMonth.Value = AllUser.MWorkSetting
        Dim DT_year, M_month As Integer
        Dim F_s As Date
        ' Months 10, 11 and 12 take the year from dpYear and leave dpToDate unchanged. Only the
        ' Else branch below sets dpToDate.
        If dpMonth.Text = "10" Then

            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "11" Then

            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "12" Then

            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        Else
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
            ' This replaces the assignment two lines up, so the year ends up coming from dpMonth
            ' rather than dpAllYear.
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            ' DateDiff of a date with itself is zero, so this adds one month to the start of the
            ' selected month and steps back one day. For March 2024 the intended result is
            ' 31/03/2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If

        DT_year = Today.Year
        ' This overwrites the Today year assigned just above, so DT_year ends up as dpMonth's
        ' year.
        DT_year = Format(dpMonth.Value, "yyyy")
        M_month = Format(dpMonth.Value, "MM")
        ' MdStartDate holds the first of the selected month as dd-MM-yyyy text. MdToDate holds 31
        ' July of the same year. Both are class fields, not locals.
        MdStartDate = Format(CDate("01/" & M_month & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' M_month is an Integer, so the string is converted and the comparison is numeric. Months
        ' 1 to 9 take this branch.
        If M_month < "10" Then

            ' The span runs from 1 October of the previous year to the day before the selected
            ' month. For March 2024 it is 01/10/2023 to 29/02/2024.
            DT_date1.Value = Format(CDate("1/10/" & DT_year - 1), "dd/MM/yyyy")
            F_s = MdStartDate
            F_s = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = F_s

        ElseIf M_month = "10" Then

            ' For October both dates fall in the same year, so DT_date2 (30/09) comes before
            ' DT_date1 (1/10).
            DT_date1.Value = "1/10/" & DT_year
            DT_date2.Value = "30/09/" & DT_year
        Else

            ' For November and December the span starts 1 October of the same year and ends the
            ' day before the selected month. December 2024 gives 01/10/2024 to 30/11/2024.
            DT_date1.Value = "1/10/" & DT_year

            Dim b_4 As Date

            b_4 = MdStartDate
            b_4 = DateAdd("d", -1, MdStartDate)

            DT_date2.Value = b_4
        End If
        ' The caption is fixed text followed by the month as MM/yyyy.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub

    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Enable_Search_Data()
        ' An empty combo text is forced to the first entry, so one of the index branches below can
        ' match.
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If
        DateTimePicker1.Value = AllUser.MWorkSetting
        ' Indexes 0 to 3 start the quarter in January, April, July or October of DateTimePicker1's
        ' year. The end is three months later less one day, so index 1 in 2024 gives 01/04/2024 to
        ' 30/06/2024.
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

        ' The caption joins the Cmbgrp text with the four-digit year.
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")

    End Sub

    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Enable_Search_Data()

        DT6month.Value = AllUser.MWorkSetting
        If Cmb6month.Text = "" Then
            Cmb6month.SelectedIndex = 0
        End If

        ' Index 0 gives January to June, and any other index gives July to December. For 2024 the
        ' second half is 01/07/2024 to 31/12/2024.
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
    ''' Covers the whole calendar year of the working date, 01/01 to 31/12.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Enable_Search_Data()

        DT_year1.Value = AllUser.MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))

        ' The year is read back from dpFromDate after it has been set.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    ''' <summary>
    ''' Enables the pickers that belong to the checked period option and disables the rest.
    ''' OptDuring is the only option that leaves dpFromDate and dpToDate open for typing. If no
    ''' option is checked, nothing changes.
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


    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        ' This call runs first so that the DateTimePicker1.Enabled test below reflects the current
        ' option.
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
    ''' Unlike the other handlers, this one neither calls Enable_Search_Data nor resets DT6month, so
    ''' whatever year DT6month already holds is used. Its caption text also differs from the one in
    ''' Opt6month_CheckedChanged.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged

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
    ''' Writes 1 into column 0 of every FG1 row when checked, or 0 when unchecked. Panel2 is
    ''' disabled while every row is ticked.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        If rdo_All_Cus.Checked = True Then
            For i As Integer = 0 To FG1.Rows - 1
                FG1.TextMatrix(i, 0) = 1
            Next
            Panel2.Enabled = False
        Else
            For i As Integer = 0 To FG1.Rows - 1
                FG1.TextMatrix(i, 0) = 0
            Next
            Panel2.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Builds AllUser.Office_code, a SQL fragment appended to the office query, then fills FG1 with
    ''' a tick column, the office id and the office name.
    ''' </summary>
    Private Sub Load_Main_CUS()
        ' When Off_Id is "00", every two-character office except "00" matches.
        If AllUser.Off_Id = "00" Then
            AllUser.Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & AllUser.Off_Id & "'  "
        ElseIf Len(AllUser.Off_Id) = 6 Or Len(AllUser.Off_Id) = 8 Or Len(AllUser.Off_Id) = 10 Then
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & AllUser.Off_Id & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & AllUser.Off_Id & "'       "
        Else
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & AllUser.Off_Id & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & AllUser.Off_Id & "'  and  AP_Office.off_id <>'" & AllUser.Off_Id & "'   and  len(AP_Office.off_id)='" & Len(AllUser.Off_Id) + 2 & "'  "
        End If

        rs = New ADODB.Recordset
        FG1.ColDataType(0) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG1.FormatString = "    |<              |<                          "
        ' Rows are cleared first so AddItem appends from row 0, with each tick cell starting as
        ' "0".
        FG1.Rows = 0
        LoadRs("SELECT   off_id,off_nm  FROM   AP_Office where 1=1  " & AllUser.Office_code & "  ORDER BY off_id", rs)
        If rs.RecordCount > 0 Then
            While Not rs.EOF
                FG1.AddItem("0" & vbTab & rs.Fields("off_id").Value.ToString & vbTab & rs.Fields("off_nm").Value.ToString)
                rs.MoveNext()
            End While
        Else
            ' When no office matches, the grid is left with a single blank row.
            FG1.Rows = 1
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds FG_SEARCH with the row index and office id of each row whose tick cell is not "0".
    ''' Any unticked row sets ch_cmb to 1 and unticks cmbMain_Cus_all. The three calls then run in
    ''' this fixed order on the rebuilt list.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim RW As Integer = 0
        FG_SEARCH.Rows = 0
        While RW <> FG1.Rows
            If FG1.TextMatrix(RW, 0) <> "0" Then
                FG_SEARCH.AddItem(RW & vbTab & (FG1.TextMatrix(RW, 1)))
            ElseIf FG1.TextMatrix(RW, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            RW = RW + 1
        End While
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Repeats the key-up logic, so a tick made with the mouse updates FG_SEARCH the same way as
    ''' one made from the keyboard.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim RW As Integer = 0
        FG_SEARCH.Rows = 0
        While RW <> FG1.Rows
            If FG1.TextMatrix(RW, 0) <> "0" Then
                FG_SEARCH.AddItem(RW & vbTab & (FG1.TextMatrix(RW, 1)))
            ElseIf FG1.TextMatrix(RW, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            RW = RW + 1
        End While
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only the tick column accepts keyboard or mouse edits; the id and name columns stay
    ''' read-only.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub
End Class
