' Turns a chosen reporting period (a month, a quarter, a half year, a calendar year or a free
' from/to range) into the dpFromDate/dpToDate pair and a caption in txtNo_id, and lets the user
' tick which offices the report covers. Each period handler first calls Enable_Search_Data so that
' only the inputs of the checked option stay editable. It then seeds its picker from MWorkSetting
' and derives the range. The month option also fills MdStartDate, MdToDate and a prior-period pair
' DT_date1/DT_date2 that starts on 1 October. Offices load into FG1 with a tick column, and ticked
' rows are copied into FG_SEARCH; ch_cmb tells the select-all box whether its uncheck came from
' the user or from a cleared row.
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class FrmRpt_Income_by_detail
    Inherits System.Windows.Forms.Form

    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Enable_Search_Data()
        Dim mmonth As Integer
        Dim myear As Integer
        ' Every time this option changes, the month picker is reset to the working date, which
        ' discards any month the user picked earlier.
        dpMonth.Value = CDate(MWorkSetting)
        ' Months 10 to 12 take the year from dpYear and leave dpToDate untouched. All other months
        ' take the year from dpMonth itself and also compute dpToDate.
        If dpMonth.Text = "10" Then
            Me.dpFromDate.Value = CType("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"), String)
            Me.DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            Me.dpFromDate.Value = CType("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"), String)
            Me.DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            Me.dpFromDate.Value = CType("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"), String)
            Me.DTmonth_from.Value = dpMonth.Value
        Else
            Me.dpFromDate.Value = CType("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy"), String)
            Me.DTmonth_from.Value = dpMonth.Value
            ' This overwrites the assignment two lines up, so the start that remains is the first
            ' of the month in dpMonth's own year.
            Me.dpFromDate.Value = CType("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"), String)
            Me.DTmonth_from.Value = dpFromDate.Value
            ' DateDiff of a value with itself is 0, so this adds one month to the first of the
            ' month and steps back one day. Example: for February 2024, 01/02/2024 becomes
            ' 01/03/2024, then 29/02/2024.
            Me.dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))

        End If
        Dim Today1 As Date
        Today1 = CDate(Date.Today)
        myear = Today1.Year

        myear = Format(dpMonth.Value, "yyyy")
        mmonth = Format(dpMonth.Value, "MM")

        ' MdStartDate is the first of the selected month as dd-MM-yyyy text. MdToDate is always 31
        ' July of the same year.
        MdStartDate = Format(CDate("01/" & mmonth & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' mmonth is an Integer, so the string literal is converted to a number and the comparison
        ' is numeric; this branch covers months 1 to 9.
        If mmonth < "10" Then

            ' The prior period runs from 1 October of the previous year to the day before the
            ' selected month. Example: for 03/2024 it is 01/10/2023 to 29/02/2024.
            DT_date1.Value = Format(CDate("1/10/" & myear - 1), "dd/MM/yyyy")

            Dim MTemp_date3 As Date
            MTemp_date3 = Me.MdStartDate
            MTemp_date3 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = CDate(MTemp_date3)
        ElseIf mmonth = "10" Then
            DT_date1.Value = "1/10/" & myear
            DT_date2.Value = "30/09/" & myear
        Else
            ' For November and December the prior period starts 1 October of the same year.
            ' Example: for 12/2024 it is 01/10/2024 to 30/11/2024.
            DT_date1.Value = "1/10/" & myear

            Dim MTemp_date4 As Date
            MTemp_date4 = Me.MdStartDate
            MTemp_date4 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = CDate(MTemp_date4)

        End If

        Me.txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")


    End Sub
    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Enable_Search_Data()
        ' An empty combo is forced to index 0, which also raises Cmbgrp_SelectedIndexChanged
        ' before the code below runs.
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        DateTimePicker1.Value = CDate(MWorkSetting)
        ' Indexes 0 to 3 map to quarters starting in January, April, July and October; each end is
        ' the start plus three months minus one day. Example: index 2 in 2024 gives 01/07/2024 to
        ' 30/09/2024. The date literals are day first, matching the dd/MM formats used throughout.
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
        Me.txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub
    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Enable_Search_Data()
        DT6month.Value = CDate(MWorkSetting)
        If Cmb6month.Text = "" Then Cmb6month.SelectedIndex = 0
        ' Index 0 gives January to June; any other index gives July to December. Example:
        ' 01/07/2024 plus six months is 01/01/2025, and minus one day is 31/12/2024.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))

        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))

        End If
        Me.txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")
    End Sub
    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Enable_Search_Data()
        DT_year1.Value = CDate(MWorkSetting)
        ' The range is 01/01 to 31/12 of the working year.
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        ' The caption year is read back from dpFromDate rather than from DT_year1.
        Me.txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub
    ''' <summary>
    ''' Enables the inputs of the first checked option, in the order range, month, quarter, half
    ''' year, year, and disables the others. The free from/to pickers are editable only under
    ''' OptDuring. If no option is checked, the enabled states are left as they were. CheckedChanged
    ''' fires both when an option gains its check and when it loses it, so this reads the current
    ''' checked state on every call.
    ''' </summary>
    Private Sub Enable_Search_Data()
        If Me.OptDuring.Checked = True Then
            Me.dpFromDate.Enabled = True
            Me.dpToDate.Enabled = True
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

    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Enable_Search_Data()
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        ' DateTimePicker1 is enabled only while the quarter option is checked. In that case the
        ' user's chosen year is kept; otherwise the year is reset to the working date.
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
        Me.txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub
    ''' <summary>
    ''' Like the quarter handler, this keeps the year already in DT6month instead of resetting it
    ''' from MWorkSetting.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        ' Uses the same half-year mapping as Opt6month_CheckedChanged, but the caption uses a
        ' different label word before the year.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))

        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))

        End If
        Me.txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")

    End Sub
    Private Sub rdoCus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Ticks or clears column 0 of every FG1 row. Panel2 is disabled while all rows are ticked, so
    ''' individual ticks cannot be changed.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        Dim d As Integer
        If (rdo_All_Cus.Checked = True) Then

            For d = 0 To FG1.Rows - 1
                FG1.TextMatrix(d, 0) = "1"
            Next
            Panel2.Enabled = False

        Else
            For d = 0 To FG1.Rows - 1
                FG1.TextMatrix(d, 0) = "0"
            Next
            Panel2.Enabled = True
        End If
    End Sub
    Private Sub Load_Main_CUS()
        ' "00" keeps only offices with two-character ids, excluding the user's own office.
        If Off_Id = "00" Then
            Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & AllUser.Off_Id & "'  "
        ElseIf Len(Off_Id) = 6 Or Len(Off_Id) = 8 Or Len(Off_Id) = 10 Then
            Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & AllUser.Off_Id & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id & "'       "
        Else
            Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & AllUser.Off_Id & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id & "'  and  AP_Office.off_id <>'" & Off_Id & "'   and  len(AP_Office.off_id)='" & Len(AllUser.Off_Id) + 2 & "'  "
        End If

        rs = New Recordset
        ' Column 0 becomes a checkbox column, and the grid is emptied before reloading.
        FG1.ColDataType(0) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG1.FormatString = "    |<              |<                          "
        FG1.Rows = 0
        With rs
            LoadRs("SELECT   *  FROM   AP_Office where 1=1  " & Office_code & "  ORDER BY off_id", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' Each office starts unticked, with cells for tick, off_id and off_nm.
                    FG1.AddItem("0" & vbTab & .Fields("off_id").Value.ToString & vbTab & .Fields("off_nm").Value.ToString)
                    .MoveNext()
                Loop
            Else : FG1.Rows = 1
            End If
        End With

    End Sub


    Private Sub FG1_ChangeEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG1.ChangeEdit
        ' Only the tick column can be edited.
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If


    End Sub

    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent

    End Sub

    ''' <summary>
    ''' Rebuilds FG_SEARCH from the current ticks after each mouse release on the grid.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent

        Dim Lcount As Integer
        Lcount = 0
        FG_SEARCH.Rows = 0

        Do While Lcount <> FG1.Rows
            ' Any value other than "0" counts as ticked. FG_SEARCH stores the FG1 row index and
            ' the office id.
            If FG1.TextMatrix(Lcount, 0) <> "0" Then

                FG_SEARCH.AddItem(Lcount & vbTab & FG1.TextMatrix(Lcount, 1))
            ElseIf FG1.TextMatrix(Lcount, 0) = "0" Then
                ' ch_cmb is set to 1 before the select-all box is unchecked. Its handler runs as
                ' soon as Checked changes, sees 1, and leaves the remaining ticks alone.
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            Lcount = Lcount + 1
        Loop
        ' These three calls run only after FG_SEARCH has been rebuilt from the ticks.
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG1_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        ' This handler only turns editing on; FG1_ChangeEdit is the one that turns it off for
        ' other columns.
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then

        End If
    End Sub
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged

        Dim Lcount As Integer

        ' When checked, every row is ticked and listed in FG_SEARCH.
        If cmbMain_Cus_all.Checked = True Then
            Lcount = 0
            FG_SEARCH.Rows = 0
            Do While Lcount <> FG1.Rows
                FG1.TextMatrix(Lcount, 0) = "1"
                If FG1.TextMatrix(Lcount, 0) <> "0" Then

                    FG_SEARCH.AddItem(Lcount & vbTab & FG1.TextMatrix(Lcount, 1))
                End If
                Lcount = Lcount + 1
            Loop
            ' Setting 0 marks the next uncheck as a user action that should clear every tick.
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            ' Example: with three rows all ticked, the user clears row 1. The mouse-up sets ch_cmb
            ' to 1 and unchecks the box, so this takes the Else path and rows 0 and 2 stay ticked.
            If ch_cmb = 0 Then
                Lcount = 0
                FG_SEARCH.Rows = 0
                Do While Lcount <> FG1.Rows
                    FG1.TextMatrix(Lcount, 0) = "0"
                    ' The cell was just set to "0", so this never adds a row and FG_SEARCH ends up
                    ' empty.
                    If FG1.TextMatrix(Lcount, 0) <> "0" Then

                        FG_SEARCH.AddItem(Lcount & vbTab & FG1.TextMatrix(Lcount, 1))
                    End If
                    Lcount = Lcount + 1
                Loop
            Else
                ch_cmb = 1
            End If
        End If
        ' Load_SUB_CUS runs after every change to the box, whichever branch was taken.
        Load_SUB_CUS()


    End Sub

End Class
