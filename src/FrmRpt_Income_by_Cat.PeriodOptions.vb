' Fills the report's date range fields from the chosen period option, keeps only that option's
' controls enabled, and manages a grid of offices the user can tick. Each period handler calls
' Enable_Search_Data first, seeds its picker from MWorkSetting, then writes dpFromDate, dpToDate
' and a caption in txtNo_id. The month option also fills DT_date1 and DT_date2 with a range
' starting 1 October, and sets the shared MdStartDate and MdToDate. Load_Main_CUS stores an office
' filter in AllUser.Office_code and loads the matching AP_Office rows into FG1, whose first column
' is a tick box. A key release on FG1 copies the ticked rows into FG_SEARCH, then calls
' Load_SUB_CUS, Check_ALL_CUS and SET_SQL_SEARCH_CUS_NAME.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_Income_by_Cat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CheckedChanged fires when OptMonth is checked and again when it is unchecked. dpMonth is
    ''' reset to MWorkSetting each time, so any month the user picked earlier is replaced.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged

        Enable_Search_Data()
        Dim mMonth As Integer
        Dim MyYear As Integer
        Dim mYear As Date
        Dim mStartDate As Date
        Dim mToDate As Date
        dpMonth.Value = MWorkSetting

        ' Branches on the picker's displayed text, so it relies on dpMonth showing the month
        ' number. For 10, 11 and 12 the year comes from dpYear, and dpToDate is left as it was.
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
            ' This replaces the assignment two lines up, so the year comes from dpMonth itself.
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            ' DateDiff of a date with itself is 0, so this adds one month and steps back a day,
            ' giving the month's last day: March 2024 gives 1 April minus one day, 31 March 2024.
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value)))))

        End If

        MyYear = Today.Year
        MyYear = Format(dpMonth.Value, "yyyy")
        mMonth = Format(dpMonth.Value, "MM")
        ' MdStartDate is the first of the selected month as dd-MM-yyyy text; it is read back below
        ' to end the DT_date range. MdToDate is fixed at 31 July of the same year.
        MdStartDate = Format(CDate("01" & "/" & mMonth & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' mMonth is an Integer, so the string is compared as a number. Before October the range
        ' starts 1 October of the previous year and ends the day before the selected month: March
        ' 2024 gives 1/10/2023 to 29/02/2024.
        If mMonth < "10" Then
            DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & MyYear - 1), "dd/MM/yyyy")
            Dim mToMonth As Date
            mToMonth = MdStartDate
            mToMonth = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = mToMonth

        ElseIf mMonth = "10" Then
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & MyYear)
            DT_date2.Value = CDate("30" & "/" & "09" & "/" & MyYear)

        Else
            ' November and December start on 1 October of the same year: December 2024 gives
            ' 1/10/2024 to 30/11/2024.
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & MyYear)
            Dim mToMonth As Date
            mToMonth = MdStartDate
            mToMonth = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = mToMonth
        End If
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub


    ''' <summary>
    ''' Quarter indexes 0 to 3 start in January, April, July and October of MWorkSetting's year.
    ''' Each quarter ends three months later less one day, so index 1 in 2024 gives 01/04/2024 to
    ''' 30/06/2024. Setting SelectedIndex on an empty box also raises Cmbgrp_SelectedIndexChanged,
    ''' which computes the same range.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Enable_Search_Data()
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        DateTimePicker1.Value = MWorkSetting
        If (Cmbgrp.SelectedIndex = 0) Then
            ' The literals put the day before the month, and CDate reads them under the current
            ' culture.
            dpFromDate.Text = CDate("01/01" + "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01" + "/" & Year(DateTimePicker1.Value))))
        ElseIf (Cmbgrp.SelectedIndex = 1) Then
            dpFromDate.Text = CDate("01/04" + "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04" + "/" & Year(DateTimePicker1.Value))))
        ElseIf (Cmbgrp.SelectedIndex = 2) Then
            dpFromDate.Text = CDate("01/07" + "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07" + "/" & Year(DateTimePicker1.Value))))
        ElseIf (Cmbgrp.SelectedIndex = 3) Then
            dpFromDate.Text = CDate("01/10" + "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10" + "/" & Year(DateTimePicker1.Value))))

        End If
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Index 0 covers 1 January to 30 June; any other index covers 1 July to 31 December of
    ''' MWorkSetting's year.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Enable_Search_Data()
        DT6month.Value = MWorkSetting
        If Cmb6month.Text = "" Then Cmb6month.SelectedIndex = 0
        If (Cmb6month.SelectedIndex = 0) Then
            dpFromDate.Text = CDate("01/01" + "/" & Year(DT6month.Value))

            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01" + "/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07" + "/" & Year(DT6month.Value))

            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07" + "/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Enable_Search_Data()
        DT_year1.Value = MWorkSetting
        dpFromDate.Text = CDate("01/01" + "/" & Year(DT_year1.Value))
        ' Adding twelve months and stepping back one day ends the range on 31 December. The
        ' caption then reads the year back from dpFromDate.
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01" + "/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)

    End Sub

    ''' <summary>
    ''' Enables only the controls of whichever period option is checked and disables the rest; if
    ''' none is checked, nothing changes. OptDuring is the only mode that lets the user edit
    ''' dpFromDate and dpToDate directly. DateTimePicker2, DT6month2 and DT_year2 are enabled with
    ''' their modes but are not read in this file.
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
    ''' Unlike OptGrp's handler, this resets DateTimePicker1 only while it is disabled. In quarter
    ''' mode the year the user picked is therefore kept.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Enable_Search_Data()

        ' Setting SelectedIndex here raises this handler again before the current pass continues.
        ' Both passes compute the same range.
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = MWorkSetting
        If (Cmbgrp.SelectedIndex = 0) Then
            dpFromDate.Text = CDate("01/01" + "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01" + "/" & Year(DateTimePicker1.Value))))

        ElseIf (Cmbgrp.SelectedIndex = 1) Then
            dpFromDate.Text = CDate("01/04" + "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04" + "/" & Year(DateTimePicker1.Value))))
        ElseIf (Cmbgrp.SelectedIndex = 2) Then
            dpFromDate.Text = CDate("01/07" + "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07" + "/" & Year(DateTimePicker1.Value))))
        ElseIf (Cmbgrp.SelectedIndex = 3) Then
            dpFromDate.Text = CDate("01/10" + "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10" + "/" & Year(DateTimePicker1.Value))))

        End If
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' This does not reset DT6month or call Enable_Search_Data, so it uses whatever year the picker
    ''' already holds.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01" + "/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01" + "/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07" + "/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07" + "/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub rdoCus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Writes 1 into column 0 of every FG1 row, or 0 into every row, and disables Panel2 while all
    ''' rows are ticked.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        If rdo_All_Cus.Checked = True Then
            For MI = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(MI, 0, 1)
            Next
            Panel2.Enabled = False
        Else
            For MI = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(MI, 0, 0)
            Next
            Panel2.Enabled = True
        End If
    End Sub
    Private Sub Load_Main_CUS()
        ' Doubles single quotes so the office id can sit inside the SQL literals built below.
        Dim mOffId As String = Replace(AllUser.Off_Id, "'", "''")
        ' For "00" the filter keeps every two-character office except "00". For ids of length 6, 8
        ' or 10 it keeps offices whose leading characters equal the id. For other lengths it keeps
        ' only ids exactly two characters longer that start with it, so "0102" matches ids such as
        ' "010201".
        If AllUser.Off_Id = "00" Then
            AllUser.Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & mOffId & "'  "
        ElseIf Len(AllUser.Off_Id) = 6 Or Len(AllUser.Off_Id) = 8 Or Len(AllUser.Off_Id) = 10 Then
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & mOffId & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & mOffId & "'       "
        Else
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & mOffId & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & mOffId & "'  and  AP_Office.off_id <>'" & mOffId & "'   and  len(AP_Office.off_id)='" & Len(AllUser.Off_Id) + 2 & "'  "
        End If

        rs = New ADODB.Recordset
        ' Column 0 is a Boolean tick column, and every loaded row starts at "0", unticked.
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)

        With FG1
            .FormatString = "    |<              |<                          "
            ' Clearing the rows first keeps a reload from duplicating offices.
            .Rows = 0
        End With
        With rs
            Call LoadRs("SELECT   *  FROM   AP_Office where 1=1  " & AllUser.Office_code & "  ORDER BY off_id", rs)
            If .RecordCount > 0 Then

                While Not .EOF
                    FG1.AddItem("0" & vbTab & .Fields("off_id").Value.ToString & vbTab & .Fields("off_nm").Value.ToString)
                    .MoveNext()
                End While
            Else
                ' When no office matches, the grid keeps a single empty row.
                FG1.Rows = 1
            End If
        End With
    End Sub
    ''' <summary>
    ''' Click, MouseUp and SelChange apply the same rule: only column 0 can be edited, and the id
    ''' and name columns stay read-only.
    ''' </summary>
    Private Sub FG1_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.ClickEvent
        If FG1.Col = 0 Then
            FG1.Editable = 2
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = 0
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds FG_SEARCH on every key release, adding each FG1 row's index and office id when its
    ''' column 0 is anything but "0"; an empty cell counts as ticked. Any unticked row sets ch_cmb
    ''' to 1 and clears cmbMain_Cus_all.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim i As Integer
        i = 0
        FG_SEARCH.Rows = 0
        While i <> FG1.Rows
            If FG1.get_TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
            ElseIf FG1.get_TextMatrix(i, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            i += 1
        End While
        ' These three calls run only after FG_SEARCH has been rebuilt, in this order.
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()

    End Sub

    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        If FG1.Col = 0 Then
            FG1.Editable = 2
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = 0
        End If
    End Sub

    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = 2
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = 0
        End If
    End Sub
End Class
