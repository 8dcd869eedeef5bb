' Handles the report form's choice of reporting period and of offices. Each period option (month,
' quarter, half year, year) and its combo box turns the working date MWorkSetting, or a picker's
' year, into a from/to range in dpFromDate and dpToDate and a caption in txtNo_id. Before that,
' Enable_Search_Data enables only the inputs of the checked option. The month option also fills
' DT_date1/DT_date2 with a range that starts on 1 October. Load_Main_CUS fills FG1 with offices
' filtered by Off_Id, and only its tick column 0 can be edited; key-up and mouse-up on FG1 rebuild
' FG_SEARCH from the ticked rows, then call Load_SUB_CUS, Check_ALL_CUS and
' SET_SQL_SEARCH_CUS_NAME in that order.
Partial Public Class FrmRpt_BLS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every change of OptMonth's check state, unchecking included, because the body never
    ''' tests Checked. It resets dpMonth to MWorkSetting and sets the month start in dpFromDate and
    ''' DTmonth_from. For months outside 10 to 12 it also sets the month end in dpToDate. It then
    ''' sets DT_date1/DT_date2 and the caption.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Dim Addstart_2 As Date
        Dim Adddatestr1 As Date
        Call Enable_Search_Data()
        dpMonth.Value = MWorkSetting

        ' dpMonth.Text is compared as text, so these branches match only when the picker shows
        ' exactly "10", "11" or "12"; in them the year comes from dpYear.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = "1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = "1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = Me.dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = "1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = Me.dpMonth.Value
        Else
            dpFromDate.Value = "1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(Me.dpAllYear.Value, "yyyy")
            DTmonth_from.Value = Me.dpMonth.Value
            ' This assignment replaces the one two lines up and takes the year from dpMonth
            ' instead of dpAllYear; DTmonth_from then gets this first-of-month date.
            dpFromDate.Value = "1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(Me.dpMonth.Value, "yyyy")
            Me.DTmonth_from.Value = Me.dpFromDate.Value
            ' The DateDiff term is always 0 because both arguments are the same value, so this is
            ' one month after the selected month's start, less one day: March 2024 gives 31 March
            ' 2024.
            dpToDate.Value = DateAdd("d", -1, _
                  DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(Me.dpMonth.Value))))
        End If
        Dim Mdyear_moth1, moth_1 As Integer
        Dim Addtoday_2 As Date

        Addtoday_2 = Date.Today
        Mdyear_moth1 = Addtoday_2.Year
        ' Mdyear_moth1 ends up with dpMonth's year and moth_1 with its month number; the formatted
        ' strings convert implicitly to Integer.
        Mdyear_moth1 = Format(Me.dpMonth.Value, "yyyy")
        moth_1 = Format(Me.dpMonth.Value, "MM")

        ' MdStartDate is the first of the selected month as a day-first dd-MM-yyyy string;
        ' MdToDate is 31 July of the same year.
        MdStartDate = Format(CDate("01/" & moth_1 & "/" & Year(Me.dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(Me.dpMonth.Value)), "dd-MM-yyyy")
        ' moth_1 is an Integer, so "10" is converted to a number and months 1 to 9 take this
        ' branch. Example: March 2024 gives DT_date1 = 1 October 2023 and DT_date2 = 29 February
        ' 2024, the day before 1 March 2024.
        If moth_1 < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & Mdyear_moth1 - 1), "dd/MM/yyyy")
            Adddatestr1 = MdStartDate
            ' The string MdStartDate is converted implicitly to a Date; one day back gives the
            ' last day of the previous month.
            Adddatestr1 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = Adddatestr1

        ElseIf moth_1 = "10" Then
            DT_date1.Value = ("1/10/" & Mdyear_moth1)
            DT_date2.Value = ("30/09/" & Mdyear_moth1)
        Else
            DT_date1.Value = ("1/10/" & Mdyear_moth1)
            Addstart_2 = MdStartDate
            Addstart_2 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = Addstart_2
        End If


        ' Caption built from fixed text plus dpMonth's MM/yyyy.
        Me.txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub

    ''' <summary>
    ''' Quarter option: SelectedIndex 0 to 3 maps to quarters starting in January, April, July and
    ''' October of DateTimePicker1's year; any other index leaves dpFromDate and dpToDate unchanged.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Call Enable_Search_Data()
        ' When the index actually changes, this raises Cmbgrp_SelectedIndexChanged; the range is
        ' then recomputed below after DateTimePicker1 is reset to MWorkSetting.
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        DateTimePicker1.Value = MWorkSetting

        ' The end is the start plus three months less one day: index 1 in 2024 gives 01/04/2024 to
        ' 30/06/2024.
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value)))))
        Else
            If Cmbgrp.SelectedIndex = 1 Then
                dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
                dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value)))))
            Else
                If Cmbgrp.SelectedIndex = 2 Then
                    dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
                    dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value)))))
                Else
                    If Cmbgrp.SelectedIndex = 3 Then
                        dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
                        dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value)))))
                    End If
                End If
            End If
        End If
        Me.txtNo_id.Text = " ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")

    End Sub
    ''' <summary>
    ''' Half-year option: index 0 covers January to June and any other index July to December of
    ''' DT6month's year, e.g. 01/07/2024 to 31/12/2024 (start plus six months less one day).
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Call Enable_Search_Data()
        Me.DT6month.Value = MWorkSetting
        ' DT6month is set first, so if this assignment raises Cmb6month_SelectedIndexChanged, that
        ' handler already reads the working year.
        If Cmb6month.Text = "" Then Cmb6month.SelectedIndex = 0
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value)))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(Me.DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value)))))
        End If
        Me.txtNo_id.Text = " 6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")

    End Sub

    ''' <summary>
    ''' Year option: 1 January to 31 December of MWorkSetting's year, which is the start plus twelve
    ''' months less one day; the caption reads the year back from dpFromDate.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Call Enable_Search_Data()
        Me.DT_year1.Value = MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value)))))
        Me.txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)

    End Sub

    ''' <summary>
    ''' Enables the inputs of the checked option and disables the rest. Options are tested in the
    ''' order OptDuring, OptMonth, OptGrp, Opt6month, OptYear, and if none is checked no control
    ''' changes. dpFromDate and dpToDate stay editable only under OptDuring, because the other
    ''' options fill them.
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
        Call Enable_Search_Data()
        ' Setting the index inside this handler raises it again if the index really changes; that
        ' nested run computes the range for index 0.
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        ' A year picked in DateTimePicker1 (enabled with the quarter option) is kept.
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = MWorkSetting

        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value)))))
        Else
            If Cmbgrp.SelectedIndex = 1 Then
                dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
                dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value)))))
            Else
                If Cmbgrp.SelectedIndex = 2 Then
                    dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
                    dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value)))))
                Else
                    If Cmbgrp.SelectedIndex = 3 Then
                        dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
                        dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value)))))
                    End If
                End If
            End If
        End If
        Me.txtNo_id.Text = " ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub
    ''' <summary>
    ''' Unlike the quarter handler, this neither calls Enable_Search_Data nor resets DT6month, so it
    ''' uses the year DT6month currently shows; its caption's fixed text also differs from the one
    ''' Opt6month writes.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value)))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value)))))
        End If
        Me.txtNo_id.Text = " 6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub
    Private Sub rdoCus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Checking writes 1 into column 0 of every FG1 row and disables Panel2; unchecking writes 0
    ''' into each row and enables Panel2 again. FG_SEARCH is not rebuilt here.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        Dim i As Integer
        Dim j As Integer
        If Me.rdo_All_Cus.Checked = True Then
            For i = 0 To Me.FG1.Rows - 1
                Me.FG1.set_TextMatrix(i, 0, 1)
            Next
            Me.Panel2.Enabled = False
        Else
            For j = 0 To Me.FG1.Rows - 1
                Me.FG1.set_TextMatrix(j, 0, 0)
            Next
            Me.Panel2.Enabled = True
        End If
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Load_Main_CUS()
        ' Single quotes in Off_Id are doubled before it goes into SQL literals; its length goes in
        ' as a number.
        Dim Off_Id_Sql As String = Replace(Off_Id, "'", "''")
        ' "00" selects every two-character office id other than "00".
        If Off_Id = "00" Then
            Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & Off_Id_Sql & "'  "
        Else
            ' For ids of length 6, 8 or 10 both bounds are equal, so offices whose id starts with
            ' Off_Id are kept, the office itself included.
            If Len(Off_Id) = 6 Or Len(Off_Id) = 8 Or Len(Off_Id) = 10 Then
                Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Off_Id_Sql & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id_Sql & "'       "
            Else
                ' Other lengths keep ids exactly two characters longer that start with Off_Id,
                ' without the office itself: Off_Id "0102" keeps "010201" but neither "0102" nor
                ' "01020105".
                Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Off_Id_Sql & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id_Sql & "'" & "  and  AP_Office.off_id <>'" & Off_Id_Sql & "' " & "  and  len(AP_Office.off_id)='" & Len(Off_Id) + 2 & "'  "
            End If
        End If
        Call ConnectDB()
        Dim rsOffice As ADODB.Recordset
        rs = New ADODB.RecordsetClass
        ' Column 0 is a boolean tick column; each loaded row starts at "0", with off_id in column
        ' 1 and off_nm in column 2.
        Me.FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        Me.FG1.FormatString = "    |<" & "              " & "|<" & "                          "
        ' Clears the grid before filling; if no office matches, one blank row is left.
        Me.FG1.Rows = 0
        ' rsOffice gets the same recordset object as rs before LoadRs runs, and rsOffice is what
        ' the loop reads.
        rsOffice = rs
        Call LoadRs("SELECT   off_id,off_nm  FROM   AP_Office where 1=1  " & Office_code & "  ORDER BY off_id", rs)
        If rsOffice.RecordCount > 0 Then
            Do While Not rsOffice.EOF
                Me.FG1.AddItem("0" & vbTab & rsOffice.Fields("off_id").Value.ToString & vbTab & rsOffice.Fields("off_nm").Value.ToString)
                rsOffice.MoveNext()
            Loop
        Else
            Me.FG1.Rows = 1
        End If

        rsOffice = Nothing
    End Sub


    ''' <summary>
    ''' Only tick column 0 can be edited by keyboard or mouse; clicking any other column makes the
    ''' grid read-only, so ids and names stay as loaded.
    ''' </summary>
    Private Sub FG1_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.ClickEvent
        If Me.FG1.Col = 0 Then
            Me.FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            If Me.FG1.Col <> 0 Then
                Me.FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds FG_SEARCH with one row per ticked FG1 row, holding the FG1 row index and off_id. A
    ''' cell counts as ticked when its text is anything but "0". Any unticked row sets ch_cmb to 1
    ''' and clears cmbMain_Cus_all. The three calls at the end then run in that order.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim i As Integer
        i = 0
        Me.FG_SEARCH.Rows = 0
        ' Walks rows 0 to Rows − 1; with zero rows the loop is skipped but the calls below still
        ' run.
        Do While i <> Me.FG1.Rows
            If Me.FG1.get_TextMatrix(i, 0) <> "0" Then
                Me.FG_SEARCH.AddItem(i & vbTab & Me.FG1.get_TextMatrix(i, 1))
            ElseIf Me.FG1.get_TextMatrix(i, 0) = "0" Then
                ch_cmb = 1
                Me.cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        Loop
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Mouse-up twin of FG1_KeyUpEvent with the same rebuild and call order, so a tick made with
    ''' either device refreshes FG_SEARCH.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim i As Integer
        i = 0
        Me.FG_SEARCH.Rows = 0
        Do While i <> Me.FG1.Rows
            If Me.FG1.get_TextMatrix(i, 0) <> "0" Then
                Me.FG_SEARCH.AddItem(i & vbTab & Me.FG1.get_TextMatrix(i, 1))

            ElseIf Me.FG1.get_TextMatrix(i, 0) = "0" Then
                ch_cmb = 1
                Me.cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        Loop

        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Applies the column-0-only editing rule when the current cell moves, e.g. by arrow keys, not
    ''' only on click.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If Me.FG1.Col = 0 Then
            Me.FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            If Me.FG1.Col <> 0 Then
                Me.FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
            End If
        End If
    End Sub

End Class
