' Derives report date ranges and builds the office selection list on a report form. Each period
' option first calls Enable_Search_Data so only its own pickers accept input. It then writes a
' start date to dpFromDate, usually an end date to dpToDate, and a caption to txtNo_id. The
' quarter and half-year combo handlers repeat the same date rules when the choice changes.
' Load_Main_CUS fills FG1 with offices under Off_Id, each with a tick cell. Ticking cells by mouse
' or keyboard rebuilds FG_SEARCH from the ticked rows, then three routines run in a fixed order.
Partial Public Class FrmRpt_Acc_payable
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CheckedChanged fires when the option is cleared as well as when it is set, so this runs both
    ''' times and rewrites the shared date pickers and caption. dpMonth is reset to MWorkSetting on
    ''' every run, so an earlier month choice is replaced.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Call Enable_Search_Data()
        dpMonth.Value = MWorkSetting
        Dim M As Date
        Dim month_M As Integer
        Dim Year_M As Integer
        Dim Mdate As Date

        ' When the picker text is 10, 11 or 12, the year comes from dpYear and dpToDate keeps its
        ' previous value. Only the Else branch sets dpToDate.
        If (dpMonth.Text = "10") Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf (dpMonth.Text = "11") Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf (dpMonth.Text = "12") Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
            ' Replaces the start set two lines above, so the year finally used is the one in
            ' dpMonth itself.
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            ' DateDiff of a value with itself is 0, so this adds one month to the first of the
            ' month and steps back a day, e.g. 1 March 2024 gives 31 March 2024.
            dpToDate.Value = Microsoft.VisualBasic.DateAdd("d", -1, Microsoft.VisualBasic.DateAdd("m", DateAndTime.DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If


        Dim tdate As Date = Today
        Year_M = tdate.Year

        ' Format returns text, which is converted to Integer here. Year_M and month_M come only
        ' from dpMonth.
        Year_M = Format(dpMonth.Value, "yyyy")
        month_M = Format(dpMonth.Value, "MM")
        ' The literals are written day first, so CDate depends on a culture that reads dd/MM/yyyy.
        MdStartDate = Format(CDate("01/" & month_M & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' Integer against String compares numerically in VB. The result is a range from the
        ' preceding 1 October up to the day before the chosen month, e.g. March 2024 gives
        ' 1/10/2023 to 29/02/2024.
        If (month_M < "10") Then
            DT_date1.Value = Format(CDate("1/10/" & Year_M - 1), "dd/MM/yyyy")
            Mdate = MdStartDate
            Mdate = Microsoft.VisualBasic.DateAdd("d", -1, MdStartDate)
            DT_date2.Value = Mdate
        ElseIf (month_M = "10") Then
            ' For October the range is 1/10 to 30/09 of the same year, so the end falls before the
            ' start.
            DT_date1.Value = "1/10/" & Year_M
            DT_date2.Value = "30/09/" & Year_M
        Else
            ' For November or December the October start is in the same year, e.g. December 2023
            ' gives 1/10/2023 to 30/11/2023.
            DT_date1.Value = "1/10/" & Year_M
            M = MdStartDate
            M = Microsoft.VisualBasic.DateAdd("d", -1, MdStartDate)
            DT_date2.Value = M
        End If

        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub

    ''' <summary>
    ''' Fills dpFromDate and dpToDate with the quarter picked in Cmbgrp, in the year of
    ''' DateTimePicker1 after it is reset to MWorkSetting.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Call Enable_Search_Data()
        ' Setting SelectedIndex raises Cmbgrp_SelectedIndexChanged, which computes the same range
        ' before this handler continues.
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If
        DateTimePicker1.Value = MWorkSetting
        ' Index 0 to 3 picks a quarter starting January, April, July or October. The end is three
        ' months later less a day, e.g. index 1 gives 01/04 to 30/06.
        If (Cmbgrp.SelectedIndex = 0) Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = Microsoft.VisualBasic.DateAdd("d", -1, Microsoft.VisualBasic.DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf (Cmbgrp.SelectedIndex = 1) Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = Microsoft.VisualBasic.DateAdd("d", -1, Microsoft.VisualBasic.DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf (Cmbgrp.SelectedIndex = 2) Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = Microsoft.VisualBasic.DateAdd("d", -1, Microsoft.VisualBasic.DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        ElseIf (Cmbgrp.SelectedIndex = 3) Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = Microsoft.VisualBasic.DateAdd("d", -1, Microsoft.VisualBasic.DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If

        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Works like the quarter handler but over six months, with DT6month reset to MWorkSetting for
    ''' the year.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Call Enable_Search_Data()
        DT6month.Value = MWorkSetting
        If Cmb6month.Text = "" Then
            Cmb6month.SelectedIndex = 0
        End If
        ' Index 0 gives 01/01 to 30/06. Any other index gives 01/07 to 31/12.
        If (Cmb6month.SelectedIndex = 0) Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = Microsoft.VisualBasic.DateAdd("d", -1, Microsoft.VisualBasic.DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = Microsoft.VisualBasic.DateAdd("d", -1, Microsoft.VisualBasic.DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If

        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Twelve months from 1 January less one day, so the range is always the whole calendar year of
    ''' DT_year1.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Call Enable_Search_Data()
        DT_year1.Value = MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = Microsoft.VisualBasic.DateAdd("d", -1, Microsoft.VisualBasic.DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))

        ' The caption year is read back from dpFromDate, which was just set from DT_year1.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub
    ''' <summary>
    ''' Enables only the controls that belong to the first checked option, in the order shown, and
    ''' disables the rest. dpFromDate and dpToDate are editable only under OptDuring. If no option
    ''' is checked, nothing changes.
    ''' </summary>
    Private Sub Enable_Search_Data()
        If (OptDuring.Checked = True) Then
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
        ElseIf (OptMonth.Checked = True) Then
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
        ElseIf (OptGrp.Checked = True) Then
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
        ElseIf (Opt6month.Checked = True) Then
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
        ElseIf (OptYear.Checked = True) Then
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

    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Call Enable_Search_Data()
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If
        ' DateTimePicker1 is reset only while disabled, i.e. when the quarter option is not the
        ' checked one. A year typed by the user under that option is kept.
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = MWorkSetting
        If (Cmbgrp.SelectedIndex = 0) Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = Microsoft.VisualBasic.DateAdd("d", -1, Microsoft.VisualBasic.DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf (Cmbgrp.SelectedIndex = 1) Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = Microsoft.VisualBasic.DateAdd("d", -1, Microsoft.VisualBasic.DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf (Cmbgrp.SelectedIndex = 2) Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = Microsoft.VisualBasic.DateAdd("d", -1, Microsoft.VisualBasic.DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        ElseIf (Cmbgrp.SelectedIndex = 3) Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = Microsoft.VisualBasic.DateAdd("d", -1, Microsoft.VisualBasic.DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If

        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Unlike Opt6month_CheckedChanged, this neither calls Enable_Search_Data nor resets DT6month.
    ''' It uses the picker's current year and a differently worded caption.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        If (Cmb6month.SelectedIndex = 0) Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = Microsoft.VisualBasic.DateAdd("d", -1, Microsoft.VisualBasic.DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = Microsoft.VisualBasic.DateAdd("d", -1, Microsoft.VisualBasic.DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If

        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub rdoCus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Writes 1 or 0 into the tick column of every FG1 row. Panel2 is disabled while all rows are
    ''' selected.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        If (rdo_All_Cus.Checked = True) Then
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
    ''' Builds the Office_code filter from Off_Id, then lists the matching offices in FG1 with an
    ''' unticked cell in column 0.
    ''' </summary>
    Private Sub Load_Main_CUS()
        ' Single quotes are doubled so Off_Id can sit inside SQL string literals.
        Dim offIdSql As String = Replace(Off_Id, "'", "''")
        ' For 00, only two-character ids other than 00 itself are listed.
        If Off_Id = "00" Then
            Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & offIdSql & "'  "
        ElseIf Len(Off_Id) = 6 Or Len(Off_Id) = 8 Or Len(Off_Id) = 10 Then
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & offIdSql & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & offIdSql & "'       "
        Else
            ' For other lengths, only ids exactly two characters longer that start with Off_Id are
            ' kept, e.g. 0101 lists 010101 but not 0101 or 01010101.
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & offIdSql & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & offIdSql & "'  and  AP_Office.off_id <>'" & offIdSql & "'   and  len(AP_Office.off_id)='" & Len(Off_Id) + 2 & "'  "
        End If

        rs = New ADODB.Recordset
        ' The boolean data type makes column 0 show a check box. Clearing Rows afterwards removes
        ' the header row that FormatString creates.
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG1.FormatString = "    |<              |<                          "
        FG1.Rows = 0
        With rs
            LoadRs("SELECT     off_id,off_nm  FROM   AP_Office where 1=1  " & Office_code & "  ORDER BY off_id", rs)
            If .RecordCount > 0 Then
                While (Not .EOF)
                    ' Columns are tab separated: tick, id, name.
                    FG1.AddItem("0" & Chr(9) & .Fields("off_id").Value.ToString & Chr(9) & .Fields("off_nm").Value.ToString)
                    .MoveNext()
                End While
            Else
                ' With no matching office, one empty row is left.
                FG1.Rows = 1
            End If
        End With
    End Sub
    ''' <summary>
    ''' Any tick value other than the text 0 counts as selected, including the 1 written by
    ''' rdo_All_Cus. Each selected row adds its FG1 row index and office id to FG_SEARCH.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim i As Integer
        i = 0
        FG_SEARCH.Rows = 0
        Do While i <> FG1.Rows
            If FG1.get_TextMatrix(i, 0) <> "0" Then
                Call FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
            ElseIf FG1.get_TextMatrix(i, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        Loop
        ' These run after FG_SEARCH is complete, in this order.
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub


    ''' <summary>
    ''' Repeats the key-up logic, so a tick changed with the mouse refreshes FG_SEARCH the same way.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim i As Integer
        i = 0
        FG_SEARCH.Rows = 0
        Do While i <> FG1.Rows
            If FG1.get_TextMatrix(i, 0) <> "0" Then
                Call FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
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
    ''' Only column 0 accepts edits, so users can change ticks but not the office ids or names.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

End Class
