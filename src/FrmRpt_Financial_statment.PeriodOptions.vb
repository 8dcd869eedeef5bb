' Sets up the report period and office choice on the financial statement form. Each period handler
' (month, quarter, half-year, year) first calls Enable_Search_Data so only that option's pickers
' stay enabled, seeds its picker from AllUser.MWorkSetting, writes the range into dpFromDate and
' dpToDate and sets a caption in txtNo_id. The month option also fills MdStartDate, MdToDate and a
' span in DT_date1 and DT_date2 that starts on 1 October. Load_Main_CUS stores an office filter in
' AllUser.Office_code and fills FG1 with one row per office, column 0 being a check box. The two
' select-all handlers set or clear that column, and cmbMain_Cus_all also copies the checked rows
' into FG_SEARCH before calling Load_SUB_CUS.
Imports ADODB
Partial Public Class FrmRpt_Financial_statment
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fills the month range for dpMonth after resetting it to the work date. There is no test of
    ''' OptMonth.Checked, so this also runs when the option is cleared.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Dim i, j As Integer
        Dim tmpGrid1 As DateTime
        Dim CurDate As DateTime


        Enable_Search_Data()

        dpMonth.Value = AllUser.MWorkSetting
        ' Months 10 to 12 take the start year from dpYear. Other months end with both dpFromDate
        ' and DTmonth_from on the first of dpMonth's own month and year, because the dpAllYear
        ' value is overwritten straight after. dpToDate is set only in that last branch.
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

            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value


            ' DateDiff of DTmonth_from with itself is 0, so this adds one month to the first of
            ' the month and steps back a day. March 2024 gives 31/03/2024, and February 2024 gives
            ' 29/02/2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If


        CurDate = Today
        j = CurDate.Year

        ' j and i are Integers, so the formatted year and month strings become numbers here. The
        ' value from Today put into j just above is replaced.
        j = Format(dpMonth.Value, "yyyy")
        i = Format(dpMonth.Value, "MM")

        MdStartDate = Format(CDate("01/" & i & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' MdToDate is 31 July of the selected year whatever month is chosen; MdStartDate is the
        ' first of the selected month as a dd-MM-yyyy string.
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' i is numeric, so i < "10" is a numeric test that picks months 1 to 9. Those months take
        ' 1 October of the previous year as the start and the day before the selected month as the
        ' end. For example, 03/2024 gives 01/10/2023 to 29/02/2024.
        If i < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & j - 1), "dd/MM/yyyy")
            tmpGrid1 = MdStartDate
            ' MdStartDate is a string here, so DateAdd converts it back to a date before
            ' subtracting one day.
            tmpGrid1 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = tmpGrid1
        ElseIf i = "10" Then
            DT_date1.Value = CDate("1/10/" & j)
            DT_date2.Value = CDate("30/09/" & j)
        Else
            ' November and December start from 1 October of the same year. For example, 12/2024
            ' gives 01/10/2024 to 30/11/2024.
            DT_date1.Value = CDate("1/10/" & j)
            tmpGrid1 = MdStartDate
            tmpGrid1 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = tmpGrid1
        End If


        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub
    ''' <summary>
    ''' Defaulting Cmbgrp raises its SelectedIndexChanged before DateTimePicker1 is reset below.
    ''' That inner call keeps the picker's earlier year, because the quarter option has already
    ''' enabled the picker, and this handler then rewrites the dates with the work-date year.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged

        Enable_Search_Data()

        If Cmbgrp.Text = "" Then  'first time
            Cmbgrp.SelectedIndex = 0
        End If

        DateTimePicker1.Value = AllUser.MWorkSetting


        ' Index 0 to 3 picks the quarter that starts on 1 January, April, July or October. The end
        ' is three months on, less one day, so index 1 in 2024 gives 01/04/2024 to 30/06/2024.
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
        ' The caption joins a fixed prefix, the quarter's combo text and the picker's year.
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub
    ''' <summary>
    ''' DT6month is set before the combo is defaulted, so the Cmb6month handler fired by that
    ''' default already uses the work-date year.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Enable_Search_Data()

        DT6month.Value = AllUser.MWorkSetting
        If Cmb6month.Text = "" Then  'first time
            Cmb6month.SelectedIndex = 0
        End If

        ' Index 0 covers January to June and any other index covers July to December. For example,
        ' index 1 in 2024 gives 01/07/2024 to 31/12/2024.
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
    ''' The year option covers the whole calendar year of the work date, from 01/01 to 31/12.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Enable_Search_Data()
        DT_year1.Value = AllUser.MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        ' The caption reads the year back from dpFromDate after that control was set through its
        ' Text.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub


    ''' <summary>
    ''' Enables the pickers of the checked period option and disables the others. The first checked
    ''' option in this order wins, and with none checked the Enabled states stay as they were.
    ''' dpYear and dpAllYear are not touched here.
    ''' </summary>
    Private Sub Enable_Search_Data()

        If Me.OptDuring.Checked = True Then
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
        ElseIf Me.OptMonth.Checked = True Then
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

        ElseIf Me.OptGrp.Checked = True Then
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
        ElseIf Me.Opt6month.Checked = True Then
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
        ElseIf Me.OptYear.Checked = True Then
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
    ''' Setting SelectedIndex to 0 while the box is empty raises this event again. The inner call
    ''' fills the dates, then the outer call fills them once more. A year picked in DateTimePicker1
    ''' (enabled with the quarter option) is kept.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Enable_Search_Data()

        If Cmbgrp.Text = "" Then  'first time
            Cmbgrp.SelectedIndex = 0
        End If

        ' DateTimePicker1 is enabled only while the quarter option is checked, so the work date
        ' replaces the chosen year only when the combo changes under another option.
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
    ''' Unlike the quarter handler, this neither calls Enable_Search_Data nor resets DT6month, so
    ''' the year is whatever DT6month holds. The ranges are the same as in Opt6month.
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
    ''' Checking sets column 0 of every FG1 row to 1 and disables Panel2. Clearing sets every row to
    ''' 0 and enables Panel2 again.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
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
    ''' Builds the office filter into AllUser.Office_code, where it stays after this call, then
    ''' lists the matching offices in FG1.
    ''' </summary>
    Private Sub Load_Main_CUS()


        ' Off_Id "00" lists every two-character office except itself.
        If AllUser.Off_Id = "00" Then
            AllUser.Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & AllUser.Off_Id & "'  "
        ElseIf Len(AllUser.Off_Id) = 6 Or Len(AllUser.Off_Id) = 8 Or Len(AllUser.Off_Id) = 10 Then
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & Replace(AllUser.Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & Replace(AllUser.Off_Id, "'", "''") & "'       "
        Else
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & Replace(AllUser.Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & Replace(AllUser.Off_Id, "'", "''") & "'  and  AP_Office.off_id <>'" & Replace(AllUser.Off_Id, "'", "''") & "'   and  len(AP_Office.off_id)='" & Len(AllUser.Off_Id) + 2 & "'  "
        End If


        rs = New ADODB.Recordset
        ' Column 0 is a Boolean check box. Setting Rows to 0 drops earlier rows, so each call
        ' rebuilds the list.
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG1.FormatString = "    |<              |<                          "
        FG1.Rows = 0

        Dim RsOffice As ADODB.Recordset = rs

        MDConnection.LoadRs("SELECT  off_id,off_nm FROM   AP_Office where 1=1  " & AllUser.Office_code & "  ORDER BY off_id", rs)


        If RsOffice.RecordCount > 0 Then
            Do While Not RsOffice.EOF
                ' Each office is added unchecked ("0"), with off_id in column 1 and off_nm in
                ' column 2.
                FG1.AddItem("0" & vbTab & RsOffice.Fields("off_id").Value.ToString & vbTab & RsOffice.Fields("off_nm").Value.ToString)
                RsOffice.MoveNext()
            Loop
        Else
            ' When no office matches, one blank row is left in the grid.
            FG1.Rows = 1
        End If

        RsOffice = Nothing
    End Sub


    ''' <summary>
    ''' Only the check-box column is editable, and every other column is read-only. SelChange runs
    ''' the same test, so moving the cell with the keyboard applies it too.
    ''' </summary>
    Private Sub FG1_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.ClickEvent
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub
    Private Sub FG1_KeyUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent

    End Sub
    Private Sub FG1_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
    End Sub
    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub
    ''' <summary>
    ''' Checking ticks every FG1 row and rebuilds FG_SEARCH with the row index and off_id of each
    ''' ticked row, then sets ch_cmb to 0.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0

        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0

            Do Until i = FG1.Rows
                FG1.set_TextMatrix(i, 0, "1")
                ' The cell was just set to "1", so this test never sees "0" here and every row is
                ' copied.
                If (FG1.get_TextMatrix(i, 0) = "0") Then

                Else
                    FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                End If
                i = i + 1
            Loop

            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            ' Clearing while ch_cmb is 0 unticks every row, and FG_SEARCH is left empty because no
            ' row is ticked. When ch_cmb is 1, both grids are left as they are.
            If (ch_cmb = 0) Then
                i = 0
                FG_SEARCH.Rows = 0

                Do Until i = FG1.Rows
                    FG1.set_TextMatrix(i, 0, "0")
                    If (FG1.get_TextMatrix(i, 0) = "0") Then

                    Else
                        FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                    End If
                    i = i + 1
                Loop

            ElseIf (ch_cmb = 1) Then
                ch_cmb = 1

            End If


        End If
        ' Load_SUB_CUS is called in every case, after FG_SEARCH has been rebuilt or left
        ' unchanged.
        Load_SUB_CUS()

    End Sub

End Class
