' Turns the form's period radio buttons and pickers into a concrete date range, and fills a
' tickable office grid from the database. Each period handler (month, quarter, half-year, year)
' first calls Enable_Search_Data to enable only the controls of the checked option. It then seeds
' its picker from MWorkSetting, writes the start and end into dpFromDate and dpToDate, and sets a
' caption in txtNo_id. Load_Main_CUS fills FG1 with one unticked row per office. Ticking rows by
' mouse or keyboard rebuilds FG_SEARCH from the ticked rows before calling the follow-on methods.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports CrystalDecisions
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_BLS_liability
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets a single-month range from the month in dpMonth, plus a second range in DT_date1 and
    ''' DT_date2 running from 1 October up to the day before that month starts. Date strings are
    ''' built in day/month/year order and parsed by CDate under the current culture.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Dim mo As Integer
        Dim mYear As Integer
        Dim firstDate As Date
        Dim MStartDate As Date
        Enable_Search_Data()
        dpMonth.Value = MWorkSetting

        If dpMonth.Text = "10" Then
            dpFromDate.Value = "1/" & VB.Format(dpMonth.Value, "MM") & "/" & VB.Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = "1/" & VB.Format(dpMonth.Value, "MM") & "/" & VB.Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = "1/" & VB.Format(dpMonth.Value, "MM") & "/" & VB.Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        Else
            dpFromDate.Value = "1/" & VB.Format(dpMonth.Value, "MM") & "/" & VB.Format(dpAllYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

            dpFromDate.Value = "1/" & VB.Format(dpMonth.Value, "MM") & "/" & VB.Format(dpMonth.Value, "yyyy")

            DTmonth_from.Value = dpFromDate.Value
            ' DateDiff of a value against itself is 0, so this adds one month to the date parsed
            ' from the "month/year" text and steps back one day. For example, "2/2024" gives 1 Feb
            ' 2024, then 1 Mar 2024, then 29 Feb 2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(CStr(Month(DTmonth_from.Value)) & "/" & CStr(Year(dpMonth.Value)))))
        End If
        firstDate = Today
        mYear = firstDate.Year
        mYear = VB.Format(dpMonth.Value, "yyyy")
        mo = VB.Format(dpMonth.Value, "MM")
        MdStartDate = VB.Format(CDate("01" & "/" & (CStr(mo)) & "/" & CStr(Year(dpMonth.Value))), "dd-MM-yyyy")

        ' MdToDate is always 31 July of the chosen year, whatever month is picked.
        MdToDate = VB.Format(CDate("31/07/" & CStr(Year(dpMonth.Value))), "dd-MM-yyyy")


        ' With Option Strict Off, the Integer mo is compared numerically with "10", so months 1–9
        ' take this branch. For example, March 2024 gives DT_date1 = 1/10/2023 and DT_date2 = the
        ' day before 01/03/2024, which is 29/02/2024.
        If mo < "10" Then
            DT_date1.Value = VB.Format(CDate("1/10" & "/" & mYear - 1), "dd/MM/yyyy")
            MStartDate = MdStartDate
            MStartDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = MStartDate

        ElseIf mo = "10" Then
            DT_date1.Value = CDate("1/10" & "/" & mYear)
            DT_date2.Value = CDate("30/09" & "/" & mYear)
        Else
            DT_date1.Value = CDate("1/10" & "/" & mYear)
            MStartDate = MdStartDate
            MStartDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = MStartDate

        End If


        txtNo_id.Text = "ປະຈໍາເດືອນ " & VB.Format(dpMonth.Value, "MM/yyyy")
    End Sub

    ''' <summary>
    ''' Quarter range: SelectedIndex 0–3 selects a start of January, April, July or October in the
    ''' year of DateTimePicker1, which is reset to MWorkSetting first. An empty combo is forced to
    ''' the first quarter before the range is set.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Enable_Search_Data()
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        DateTimePicker1.Value = MWorkSetting
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            ' End = start plus 3 months minus 1 day. For example, index 1 in 2024 gives
            ' 01/04/2024, then 01/07/2024, so the end is 30/06/2024.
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
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & VB.Format(DateTimePicker1.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Half-year range: index 0 starts in January and any other index starts in July. Six months
    ''' are added and one day is taken back, so the ranges run 01/01–30/06 and 01/07–31/12.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Enable_Search_Data()
        DT6month.Value = MWorkSetting
        If Cmb6month.Text = "" Then Cmb6month.SelectedIndex = 0
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & VB.Format(DT6month.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Whole-year range: 01/01 plus 12 months minus one day gives 31/12 of DT_year1's year, which
    ''' is reset to MWorkSetting first.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Enable_Search_Data()
        DT_year1.Value = MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    ''' <summary>
    ''' The options are tested in order OptDuring, OptMonth, OptGrp, Opt6month, OptYear, and the
    ''' first checked one wins. If none is checked, no control changes. Only OptDuring enables the
    ''' free dpFromDate and dpToDate pickers; every other option disables them because the range is
    ''' computed.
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
    ''' Same quarter calculation as OptGrp_CheckedChanged. DateTimePicker1 is reset to MWorkSetting
    ''' only while it is disabled, so a year the user picked under the quarter option is kept.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Enable_Search_Data()
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = MWorkSetting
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
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & VB.Format(DateTimePicker1.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Unlike the option handler, this neither calls Enable_Search_Data nor resets DT6month, so the
    ''' half-year is computed in whatever year DT6month currently shows.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & VB.Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub rdoCus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Checking this ticks column 0 of every FG1 row and disables Panel2. Unchecking clears every
    ''' tick and re-enables Panel2.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        Dim j As Integer
        Dim K As Integer
        If rdo_All_Cus.Checked = True Then
            For j = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(j, 0, 1)
            Next
            Panel2.Enabled = False
        Else
            For K = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(K, 0, 0)
            Next
            Panel2.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Builds the Office_code filter from Off_Id, then reloads FG1 from AP_Office ordered by
    ''' off_id. Doubling single quotes in offId keeps the id a single SQL string literal.
    ''' </summary>
    Private Sub Load_Main_CUS()
        Dim offId As String = Replace(Off_Id, "'", "''")
        ' "00" lists every two-character office id except "00" itself.
        If Off_Id = "00" Then
            Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & offId & "'  "
        ElseIf Len(Off_Id) = 6 Or Len(Off_Id) = 8 Or Len(Off_Id) = 10 Then
            ' For lengths 6, 8 and 10, the >= and <= bounds are the same value, so this matches
            ' ids whose leading characters equal Off_Id, including Off_Id itself.
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & offId & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & offId & "'       "
        Else
            ' Other lengths keep only direct children: ids with the same prefix and exactly two
            ' more characters, excluding Off_Id itself. For example, "0101" matches "010101" but
            ' not "0101" or "01010101".
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & offId & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & offId & "'  and  AP_Office.off_id <>'" & offId & "'   and  len(AP_Office.off_id)='" & Len(Off_Id) + 2 & "'  "
        End If
        rs = New ADODB.Recordset
        ' Column 0 is a Boolean tick column. Rows is cleared to 0 so each load starts empty, and
        ' every office row is added unticked ("0") followed by its id and name.
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG1.FormatString = "    |<              |<                          "
        FG1.Rows = 0
        With rs
            MDConnection.LoadRs("SELECT   *  FROM   AP_Office where 1=1  " & Office_code & "  ORDER BY off_id", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG1.AddItem("0" & vbTab & .Fields("off_id").Value.ToString() & vbTab & .Fields("off_nm").Value.ToString())
                    .MoveNext()
                Loop
            Else
                ' With no matching offices, the grid keeps one empty row.
                FG1.Rows = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only the tick column is editable; clicking any other column turns editing off, so id and
    ''' name cannot be changed.
    ''' </summary>
    Private Sub FG1_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.ClickEvent
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds FG_SEARCH from scratch with the row index and office id of every row whose column 0
    ''' is anything other than "0". Any unticked row sets ch_cmb to 1 and unchecks cmbMain_Cus_all.
    ''' Load_SUB_CUS, Check_ALL_CUS and SET_SQL_SEARCH_CUS_NAME then run in that order on the
    ''' rebuilt list.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim i As Integer = 0
        FG_SEARCH.Rows = 0
        Do Until i = FG1.Rows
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
    ''' Same rebuild as the key-up handler, so a tick toggled by mouse leaves FG_SEARCH and the
    ''' follow-on calls in the same state as one toggled by keyboard.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim i As Integer = 0
        FG_SEARCH.Rows = 0
        Do Until i = FG1.Rows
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
    ''' Repeats the click rule when the selection moves by keyboard, so editing follows the current
    ''' column either way.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub
End Class
