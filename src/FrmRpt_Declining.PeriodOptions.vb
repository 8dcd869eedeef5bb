' Turns a chosen reporting period into a date range and lets the user tick offices in a grid. Each
' period option and combo handler first calls Enable_Search_Data so that only the controls for the
' checked option stay enabled. The handler then fills dpFromDate/dpToDate from the relevant
' picker, mostly seeded from AllUser.MWorkSetting, and writes a caption into txtNo_id.
' Load_Main_CUS builds an office filter in AllUser.Office_code and loads matching offices into FG1
' with an unticked check column. After each grid key or mouse release, the ticked rows are copied
' into FG_SEARCH, and then Load_SUB_CUS, Check_ALL_CUS and SET_SQL_SEARCH_CUS_NAME run in that
' order.
Imports CrystalDecisions.Crystalreports.Engine
Partial Public Class FrmRpt_Declining
    Inherits System.Windows.Forms.Form

#Region "Enable Date"
#End Region

    ''' <summary>
    ''' CheckedChanged fires both when the option becomes checked and when it becomes unchecked, so
    ''' this whole computation also runs on uncheck.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Enable_Search_Data()
        dpMonth.Value = AllUser.MWorkSetting
        ' Text is compared as a string, so these branches are taken only when the picker's
        ' displayed text is exactly "10", "11" or "12".
        If dpMonth.Text = "10" Then
            ' Date strings here are built day first ("1/MM/yyyy"), so CDate reads them as intended
            ' only under a day-first culture.
            dpFromDate.Value = CDate("1/" + Format((dpMonth.Value), "MM") + "/" + Format((dpYear.Value), "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1/" + Format((dpMonth.Value), "MM") + "/" + Format((dpYear.Value), "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1/" + Format((dpMonth.Value), "MM") + "/" + Format((dpYear.Value), "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = CDate("1/" + Format((dpMonth.Value), "MM") + "/" + Format((dpAllYear.Value), "yyyy"))
            DTmonth_from.Value = dpMonth.Value
            dpFromDate.Value = CDate("1/" + Format((dpMonth.Value), "MM") + "/" + Format((dpMonth.Value), "yyyy"))
            DTmonth_from.Value = dpFromDate.Value
            ' The DateDiff compares DTmonth_from with itself and is zero, so the result is the
            ' first of the month plus one month minus one day, which is the month's last day;
            ' March 2024 gives 1 April 2024 minus a day = 31 March 2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", +DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If
        Dim mYear As New Date
        Dim mYear_int As Integer
        Dim mMonth As Integer
        mYear = Today
        mYear_int = mYear.Year
        ' The year and month that drive the October-based window below come from dpMonth; Format
        ' returns strings that are implicitly converted to Integer.
        mYear_int = Format(dpMonth.Value, "yyyy")
        mMonth = Format(dpMonth.Value, "MM")
#Region "Enable Date"
        ' MdStartDate holds the first of the selected month as a "dd-MM-yyyy" string, and MdToDate
        ' holds 31 July of the same year.
        MdStartDate = Format((CDate("01/" & mMonth & "/" & Year(dpMonth.Value))), "dd-MM-yyyy")
        MdToDate = Format((CDate("31/07/" & Year(dpMonth.Value))), "dd-MM-yyyy")
        ' Integer against String compares numerically here, so months 1 to 9 take this branch; the
        ' window runs from 1 October of the previous year to the day before the selected month,
        ' e.g. March 2024 gives 1/10/2023 to 29/02/2024.
        If mMonth < "10" Then
            DT_date1.Value = Format((CDate("1/10/" & mYear_int - 1)), "dd/MM/yyyy")
            Dim Modate As Date
            Modate = MdStartDate
            ' MdStartDate is converted back to a Date implicitly, and stepping back one day gives
            ' the last day of the preceding month.
            Modate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = Modate
        ElseIf mMonth = "10" Then
            DT_date1.Value = CDate("1/10/" & mYear_int)
            DT_date2.Value = CDate("30/09/" & mYear_int)
        Else
            DT_date1.Value = CDate("1/10" & "/" & mYear_int)
            Dim Modate As Date
            Modate = MdStartDate
            Modate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = Modate
        End If
#End Region
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub

    ''' <summary>
    ''' Quarter option: indexes 0 to 3 start on 1 January, 1 April, 1 July and 1 October, and the
    ''' end is the start plus three months minus a day, so index 1 in 2024 gives 01/04/2024 to
    ''' 30/06/2024.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Enable_Search_Data()
        ' An empty combo is forced to its first quarter, which needs the combo to hold at least
        ' one item.
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If
        ' This handler always resets the year to the working date, while
        ' Cmbgrp_SelectedIndexChanged keeps a year the user picked while the picker is enabled.
        DateTimePicker1.Value = AllUser.MWorkSetting
        If Cmbgrp.SelectedIndex = 0 Then
            ' Dates are assigned through Text, so the picker parses the converted string back into
            ' its value.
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
    ''' Half-year option: index 0 gives 1 January to 30 June, and any other index gives 1 July to 31
    ''' December of DT6month's year.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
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
    ''' Year option covers 1 January to 31 December of DT_year1's year, reset to the working date
    ''' each time.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Enable_Search_Data()
        DT_year1.Value = AllUser.MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        ' The caption reads the year back from dpFromDate, so it must follow the assignment above.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    ''' <summary>
    ''' Exactly one group of period controls is enabled, chosen by the first checked option in the
    ''' order During, Month, Quarter, Half-year, Year; if none is checked, nothing changes.
    ''' </summary>
    Private Sub Enable_Search_Data()
        If OptDuring.Checked Then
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
        ElseIf OptMonth.Checked Then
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
        ElseIf OptGrp.Checked Then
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
        ElseIf Opt6month.Checked Then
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
        ElseIf OptYear.Checked Then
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
    ''' Runs on every quarter change, including the change made by OptGrp_CheckedChanged when it
    ''' forces index 0.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Enable_Search_Data()
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If
        ' When OptGrp is checked the picker is enabled, so the user's chosen year is kept;
        ' otherwise the year falls back to the working date.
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
    ''' Like the quarter handler, this keeps the year already in DT6month rather than resetting it
    ''' to the working date.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        ' The caption wording here differs from the one set in Opt6month_CheckedChanged.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub rdoCus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Ticking "all" writes 1 into every row's check column and disables Panel2; unticking clears
    ''' every row to 0 and enables it again.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        Dim i As Integer
        If rdo_All_Cus.Checked = True Then
            For i = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(i, 0, 1)
            Next
            Panel2.Enabled = False
        Else
            For i = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(i, 0, 0)
            Next
            Panel2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The office filter depends on Off_Id. "00" selects all two-character offices except "00".
    ''' Lengths 6, 8 or 10 select offices whose prefix of that length equals Off_Id, including
    ''' itself. Any other length selects only offices two characters longer that share the prefix,
    ''' e.g. "01" selects "0101".
    ''' </summary>
    Private Sub Load_Main_CUS()
        ' Single quotes are doubled so the id can sit inside an SQL string literal.
        Dim offId As String = Replace(Trim(AllUser.Off_Id), "'", "''")
        If AllUser.Off_Id = "00" Then
            AllUser.Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & AllUser.Off_Id & "'  "
        ElseIf Len(AllUser.Off_Id) = 6 Or Len(AllUser.Off_Id) = 8 Or Len(AllUser.Off_Id) = 10 Then
            ' The >= and <= against the same value together act as an equality test on the prefix.
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(Trim(AllUser.Off_Id)) & "')>='" & offId & "' and  left(AP_Office.off_id,'" & Len(Trim(AllUser.Off_Id)) & "')<='" & offId & "'       "
        Else
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(Trim(AllUser.Off_Id)) & "')>='" & offId & "' and  left(AP_Office.off_id,'" & Len(Trim(AllUser.Off_Id)) & "')<='" & offId & "'  and  AP_Office.off_id <>'" & offId & "'   and  len(AP_Office.off_id)='" & Len(Trim(AllUser.Off_Id)) + 2 & "'  "
        End If
        rs = New ADODB.Recordset
        ' Column 0 is typed Boolean so it shows as a check box; rows are cleared and each office
        ' is added unticked with "0".
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG1.FormatString = "    |<              |<                          "
        FG1.Rows = 0
        Dim mrs As ADODB.Recordset
        mrs = rs
        MDConnection.LoadRs("SELECT   off_id,off_nm  FROM   AP_Office where 1=1  " & AllUser.Office_code & "  ORDER BY off_id", rs)
        If mrs.RecordCount > 0 Then
            While Not mrs.EOF
                FG1.AddItem("0" & vbTab & CType(mrs.Fields("off_id").Value, String).ToString & vbTab & CType(mrs.Fields("off_nm").Value, String).ToString)
                mrs.MoveNext()
            End While
        Else
            ' With no matching office, the grid keeps one empty row.
            FG1.Rows = 1
        End If
        mrs = Nothing

    End Sub

    ''' <summary>
    ''' Rebuilds FG_SEARCH from scratch with the row index and office id of every row whose check
    ''' cell is not "0". Any unticked row sets ch_cmb to 1 and unchecks cmbMain_Cus_all. The
    ''' dependent loads then run in this fixed order. The mouse handler below repeats this logic, so
    ''' both must change together.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim i As Integer = 0
        FG_SEARCH.Rows = 0
        Do While Not i = FG1.Rows
            If FG1.get_TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(CStr(i) & vbTab & FG1.get_TextMatrix(i, 1))
            ElseIf FG1.get_TextMatrix(i, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        Loop
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim i As Integer = 0
        FG_SEARCH.Rows = 0
        Do While Not i = FG1.Rows
            If FG1.get_TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(CStr(i) & vbTab & FG1.get_TextMatrix(i, 1))
            ElseIf FG1.get_TextMatrix(i, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        Loop
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only the check column can be edited by keyboard or mouse; the id and name columns are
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
