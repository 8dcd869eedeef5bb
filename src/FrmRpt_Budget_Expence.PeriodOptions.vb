' Handles the period and office choices for a budget expense report. Each period option handler
' calls Enable_Search_Data so only that option's pickers are enabled, resets its picker to
' AllUser.MWorkSetting, then writes the period into dpFromDate and dpToDate and a caption into
' txtNo_id. Load_Main_CUS builds an office filter in AllUser.Office_code from AllUser.Off_Id and
' fills the FG1 check grid from AP_Office. Each key-up or mouse-up on FG1 copies the checked rows
' into FG_SEARCH, then calls Load_SUB_CUS, Check_ALL_CUS and SET_SQL_SEARCH_CUS_NAME in that
' order.
Imports Microsoft.VisualBasic
Imports System.Data.DataTable
Partial Public Class FrmRpt_Budget_Expence
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Monthly option: sets dpFromDate and dpToDate for the chosen month. It also sets DT_date1 and
    ''' DT_date2 to a window that starts on 1 October.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged

        Call Enable_Search_Data()
        dpMonth.Value = AllUser.MWorkSetting
        ' The branch tests the picker's displayed text, not its Value, so it depends on the
        ' picker's display format.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & (Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & (Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & (Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & (Format(dpAllYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value

            ' In this branch dpFromDate is rebuilt from dpMonth's own year, which replaces the
            ' value set just above, and DTmonth_from follows it.
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            ' DateDiff of DTmonth_from with itself is 0, so this adds one month to the first of
            ' the month and steps back a day, giving the month's last day. For March 2024 that is
            ' 31/03/2024. The month/year text is parsed by CDate under the current culture.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(DateAndTime.Month(DTmonth_from.Value) & "/" & DateAndTime.Year(dpMonth.Value))))

        End If


        Dim VarYear As Integer = 0
        Dim month As Integer = 0

        Dim myYear As Integer
        myYear = Today.Year
        VarYear = myYear
        ' VarYear and month come from dpMonth, which replaces the Today.Year value; Format returns
        ' text that is implicitly converted to Integer.
        VarYear = Format(dpMonth.Value, "yyyy")
        month = Format(dpMonth.Value, "MM")

        ' MdStartDate is the first of the selected month and MdToDate is 31 July of the same year,
        ' both as dd-MM-yyyy text. Neither is declared in this method, so other code may read
        ' them.
        MdStartDate = Format(CDate("01/" & month & "/" & DateAndTime.Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & DateAndTime.Year(dpMonth.Value)), "dd-MM-yyyy")
        Dim DtThis As Date
        Dim DtThisS As Date
        ' The Integer month is compared numerically with "10". For January to September the window
        ' runs from 1 October of the previous year to the day before the selected month. For March
        ' 2024 that is 1/10/2023 to 29/02/2024.
        If month < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & VarYear - 1), "dd/MM/yyyy")
            ' MdStartDate text is converted back to a Date, so the culture must read dd-MM-yyyy.
            DtThis = MdStartDate
            DtThis = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = DtThis
        ElseIf month = "10" Then
            DT_date1.Value = "1/10/" & VarYear
            DT_date2.Value = "30/09/" & VarYear
        Else
            ' For November and December the window starts 1 October of the same year and ends the
            ' day before the selected month. For December 2023 that is 1/10/2023 to 30/11/2023.
            DT_date1.Value = "1/10/" & VarYear
            DtThisS = MdStartDate
            DtThisS = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = DtThisS
        End If

        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub

    ''' <summary>
    ''' Quarter option: index 0 to 3 start in January, April, July and October, and each ends three
    ''' months later minus one day. Index 1 in 2024 gives 01/04/2024 to 30/06/2024.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged

        Call Enable_Search_Data()
        ' Setting SelectedIndex here raises Cmbgrp_SelectedIndexChanged, which runs the same range
        ' calculation.
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        DateTimePicker1.Value = AllUser.MWorkSetting

        If Cmbgrp.SelectedIndex = 0 Then
            ' The dd/MM literals rely on CDate reading day first under the current culture.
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
    ''' Half-year option: index 0 gives January to June, any other index gives July to December. For
    ''' 2024 index 1 that is 01/07/2024 to 31/12/2024.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged

        Call Enable_Search_Data()
        DT6month.Value = AllUser.MWorkSetting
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
    ''' Year option: 01/01 to 31/12 of DT_year1's year. The caption reads the year back from
    ''' dpFromDate, so it must come after dpFromDate is set.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged

        Call Enable_Search_Data()
        DT_year1.Value = AllUser.MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)

    End Sub
    ''' <summary>
    ''' Enables only the controls of whichever period option is checked and disables the rest. The
    ''' free-range option is the only one that makes dpFromDate and dpToDate editable. If no option
    ''' is checked, nothing changes.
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
    ''' Recomputes the quarter range when another quarter is picked. Enable_Search_Data runs first
    ''' so that the Enabled test below reflects the option that is currently checked.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged

        Call Enable_Search_Data()
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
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
    ''' Like the quarter handler, this keeps the year currently in DT6month.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged

        ' Computes the same half-year range as Opt6month_CheckedChanged but does not call
        ' Enable_Search_Data, and its caption uses a different word before the year.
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
    ''' Checking the all-offices option sets column 0 of every FG1 row to 1 and disables Panel2.
    ''' Unchecking it clears every row and enables Panel2 again.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged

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
    ''' Builds an SQL fragment from AllUser.Off_Id and loads the matching offices into FG1, each
    ''' with an unchecked box.
    ''' </summary>
    Private Sub Load_Main_CUS()
        ' Quotes are doubled before the id is put into SQL; Len is still taken from the raw id.
        Dim OffId As String = Replace(AllUser.Off_Id, "'", "''")
        ' Id "00" lists every two-character office except "00" itself.
        If AllUser.Off_Id = "00" Then
            AllUser.Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & OffId & "'  "
        ElseIf Len(AllUser.Off_Id) = 6 Or Len(AllUser.Off_Id) = 8 Or Len(AllUser.Off_Id) = 10 Then
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & OffId & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & OffId & "'       "
        Else
            ' Other lengths keep only offices exactly two characters longer that start with the
            ' id. For "0102" this gives six-character ids beginning "0102".
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & OffId & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & OffId & "'  and  AP_Office.off_id <>'" & OffId & "'   and  len(AP_Office.off_id)='" & Len(AllUser.Off_Id) + 2 & "'  "
        End If
        rs = New ADODB.Recordset
        ' Column 0 holds the check flag; each added row starts as "0", which means unchecked.
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG1.FormatString = "    |<              |<                          "
        FG1.Rows = 0
        ' RsOffice refers to the recordset object in rs that LoadRs is given.
        Dim RsOffice As ADODB.Recordset = rs
        Call MDConnection.LoadRs("SELECT    off_id,off_nm  FROM   AP_Office where 1=1  " & AllUser.Office_code & "  ORDER BY off_id", rs)
        If RsOffice.RecordCount > 0 Then

            Do While Not RsOffice.EOF
                FG1.AddItem("0" & vbTab & RsOffice.Fields("off_id").Value.ToString & vbTab & RsOffice.Fields("off_nm").Value.ToString)
                RsOffice.MoveNext()
            Loop
        Else
            ' With no matching office the grid is left with one empty row.
            FG1.Rows = 1
        End If

        RsOffice = Nothing

    End Sub

    ''' <summary>
    ''' Rebuilds FG_SEARCH with the row index and off_id of every FG1 row whose flag is not "0", so
    ''' an empty cell counts as selected. Any unchecked row sets ch_cmb to 1 and clears
    ''' cmbMain_Cus_all. The three calls at the end then run in a fixed order.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim intRow As Integer = 0
        FG_SEARCH.Rows = 0
        Do Until intRow = FG1.Rows
            If FG1.get_TextMatrix(intRow, 0) <> "0" Then
                FG_SEARCH.AddItem(intRow & vbTab & FG1.get_TextMatrix(intRow, 1))
            ElseIf FG1.get_TextMatrix(intRow, 0) = "0" Then
                ch_cmb = 1 : cmbMain_Cus_all.Checked = False
            End If
            intRow = intRow + 1
        Loop
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Same steps as the key-up handler, so a mouse toggle updates the selection the same way.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim intRow As Integer = 0
        FG_SEARCH.Rows = 0
        Do Until intRow = FG1.Rows
            If FG1.get_TextMatrix(intRow, 0) <> "0" Then
                FG_SEARCH.AddItem(intRow & vbTab & FG1.get_TextMatrix(intRow, 1))
            ElseIf FG1.get_TextMatrix(intRow, 0) = "0" Then
                ch_cmb = 1 : cmbMain_Cus_all.Checked = False
            End If
            intRow = intRow + 1
        Loop
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only column 0 is made editable, so users can toggle the check flag but cannot edit office
    ''' ids or names.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

End Class
