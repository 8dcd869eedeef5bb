' Handlers for the fixed-asset report form's period options turn the chosen period kind (month,
' quarter, half year, year or free range) into the dpFromDate/dpToDate range and a caption in
' txtNo_id. Each option handler first calls Enable_Search_Data so only that option's controls stay
' editable, then seeds its picker from AllUser.MWorkSetting and derives the range from it.
' Load_Main_CUS fills grid FG1 with offices filtered by the user's office id. The FG1 key and
' mouse handlers turn checkbox column 0 into FG_SEARCH rows and then call Load_SUB_CUS,
' Check_ALL_CUS and SET_SQL_SEARCH_CUS_NAME in that order.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Windows.Forms.DialogResult
Imports CrystalDecisions.Shared

Partial Public Class FrmRpt_Fixacc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Monthly period: resets dpMonth to the working setting, then builds the month's own range and
    ''' a fiscal-year-to-date range in DT_date1/DT_date2.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Call Enable_Search_Data()


        dpMonth.Value = AllUser.MWorkSetting

        ' Months 10 to 12 take the year for dpFromDate from dpYear. Every other month goes through
        ' the Else branch, which also computes dpToDate.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = "1" & "/" & VB.Format(Me.dpMonth.Value, "MM") & "/" & VB.Format(Me.dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = "1" & "/" & VB.Format(Me.dpMonth.Value, "MM") & "/" & VB.Format(Me.dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = "1" & "/" & VB.Format(Me.dpMonth.Value, "MM") & "/" & VB.Format(Me.dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = "1" & "/" & VB.Format(Me.dpMonth.Value, "MM") & "/" & VB.Format(Me.dpAllYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
            dpFromDate.Value = "1" & "/" & VB.Format(Me.dpMonth.Value, "MM") & "/" & VB.Format(Me.dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            ' DateDiff of a value with itself is 0, so this adds one month to the first of the
            ' month and steps back a day. For month 3 that is the first of month 4 minus one day,
            ' the last day of month 3.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(VB.Month(Me.DTmonth_from.Value) & "/" & VB.Year(Me.dpMonth.Value))))
        End If
        Dim MMonth As Integer
        Dim MYear As Integer
        Dim MCUR As Date
        MCUR = Today
        MYear = MCUR.Year
        MYear = VB.Format(Me.dpMonth.Value, "yyyy")

        MMonth = VB.Format(Me.dpMonth.Value, "MM")
        ' MdStartDate holds the first of the selected month as a dd-MM-yyyy string. MdToDate is
        ' fixed to 31 July of the same year whatever month is chosen.
        MdStartDate = VB.Format(CDate("01" & "/" & CStr(MMonth) & "/" & Year(Me.dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = VB.Format(CDate("31/07" & "/" & Year(Me.dpMonth.Value)), "dd-MM-yyyy")

        ' Integer MMonth is compared numerically with "10", so October counts as the fiscal-year
        ' start. For month 3 of year Y, DT_date1 becomes 1 October of Y-1 and DT_date2 the day
        ' before the first of month 3.
        If MMonth < "10" Then
            DT_date1.Value = VB.Format(CDate("1" & "/" & "10" & "/" & CStr(MYear - 1)), "dd/MM/yyyy")
            Dim MdToDate1 As Date
            MdToDate1 = MdStartDate
            MdToDate1 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = MdToDate1

        ElseIf MMonth = "10" Then
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & CStr(MYear))
            DT_date2.Value = CDate("30" & "/" & "09" & "/" & CStr(MYear))

        Else
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & CStr(MYear))
            Dim MdToDate1 As Date
            MdToDate1 = MdStartDate
            MdToDate1 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = MdToDate1
        End If
        txtNo_id.Text = "ປະຈໍາເດືອນ " & VB.Format(Me.dpMonth.Value, "MM/yyyy")
    End Sub

    ''' <summary>
    ''' Quarterly period: the picker year always resets to the working setting. An empty combo
    ''' defaults to the first quarter, and setting SelectedIndex also raises
    ''' Cmbgrp_SelectedIndexChanged.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Call Enable_Search_Data()

        If Me.Cmbgrp.Text = "" Then
            Me.Cmbgrp.SelectedIndex = 0
        End If


        DateTimePicker1.Value = AllUser.MWorkSetting

        ' Quarter starts are months 1, 4, 7 and 10. The end is the start plus three months minus
        ' one day, e.g. index 1: 01/04 plus 3 months is 01/07, minus a day gives 30/06.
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
    ''' Half-year period: index 0 covers January to June and any other index covers July to
    ''' December. For example 01/07 plus 6 months is 01/01 of the next year, minus a day gives
    ''' 31/12.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Call Enable_Search_Data()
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
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & VB.Format(DT6month.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Yearly period: 01/01 plus 12 months minus one day gives 31/12 of the working-setting year.
    ''' The caption reads the year back from dpFromDate.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Call Enable_Search_Data()
        DT_year1.Value = AllUser.MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    ''' <summary>
    ''' Checks the options in the order listed and acts on the first one that is checked. Each
    ''' branch sets the same eleven controls, so switching options never leaves another option's
    ''' inputs enabled. If no option is checked, nothing changes.
    ''' </summary>
    Private Sub Enable_Search_Data()

        ' The free-range option is the only one that leaves dpFromDate and dpToDate editable.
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
    ''' Runs Enable_Search_Data first, so DateTimePicker1 is disabled unless the quarter option is
    ''' checked. The picker is reset to the working setting only in that case, which keeps a year
    ''' the user typed while the quarter option is active.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Call Enable_Search_Data()
        If Me.Cmbgrp.Text = "" Then
            Me.Cmbgrp.SelectedIndex = 0
        End If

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
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & VB.Format(DateTimePicker1.Value, "yyyy")

    End Sub

    ''' <summary>
    ''' Unlike Opt6month_CheckedChanged, this neither refreshes the enabled controls nor resets
    ''' DT6month, so it uses whatever year DT6month holds. Its caption text also differs from the
    ''' one built there.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged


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
    ''' Checking "all" ticks column 0 on every FG1 row and disables Panel2. Unchecking clears every
    ''' tick and enables Panel2 again. FG_SEARCH is not rebuilt here.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        Dim i As Integer

        If (rdo_All_Cus.Checked = True) Then
            For i = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(i, 0, 1)
            Next
            Me.Panel2.Enabled = False
        Else
            For i = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(i, 0, 0)
            Next
            Me.Panel2.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Builds an office filter into the shared AllUser.Office_code, then loads the matching
    ''' AP_Office rows into FG1 with column 0 unchecked.
    ''' </summary>
    Private Sub Load_Main_CUS()
        ' Single quotes are doubled so the office id can sit inside the SQL string literals below.
        Dim offId As String = Replace(AllUser.Off_Id, "'", "''")
        ' Office "00" lists every two-character office except itself. Ids of length 6, 8 or 10
        ' match rows whose leading characters equal the id, which includes the office itself.
        If AllUser.Off_Id = "00" Then
            AllUser.Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & offId & "'  "
        ElseIf VB.Len(AllUser.Off_Id) = 6 Or VB.Len(AllUser.Off_Id) = 8 Or VB.Len(AllUser.Off_Id) = 10 Then
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & VB.Len(AllUser.Off_Id) & "')>='" & offId & "' and  left(AP_Office.off_id,'" & VB.Len(AllUser.Off_Id) & "')<='" & offId & "'       "
        Else

            ' Other lengths list only direct children: ids two characters longer that start with
            ' the user's id. For example, id "0102" gives six-character ids beginning "0102".
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & VB.Len(AllUser.Off_Id) & "')>='" & offId & "' and  left(AP_Office.off_id,'" & VB.Len(AllUser.Off_Id) & "')<='" & offId & "'" & "  and  AP_Office.off_id <>'" & offId & "'   and  len(AP_Office.off_id)='" & VB.Len(AllUser.Off_Id) + 2 & "'  "

        End If

        rs = New ADODB.Recordset
        ' Column 0 is a boolean checkbox, and the other two columns hold off_id and off_nm as
        ' added below.
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG1.FormatString = "    |<              |<                          "
        ' Clearing the rows first stops repeated loads from appending duplicates.
        FG1.Rows = 0
        Call LoadRs("SELECT  off_id,off_nm  FROM   AP_Office where 1=1  " & AllUser.Office_code & "  ORDER BY off_id", rs)
        If rs.RecordCount > 0 Then

            While rs.EOF <> True
                FG1.AddItem("0" & vbTab & rs.Fields("off_id").Value.ToString & vbTab & rs.Fields("off_nm").Value.ToString)
                rs.MoveNext()
            End While
        Else
            ' With no offices the grid still keeps one row, so the row loops in the FG1 handlers
            ' run once.
            FG1.Rows = 1
        End If


    End Sub
    ''' <summary>
    ''' Rebuilds FG_SEARCH with the row index and off_id of each row whose column 0 is not "0". Any
    ''' unticked row sets ch_cmb to 1 and clears cmbMain_Cus_all. The three calls that follow run
    ''' only after FG_SEARCH is complete.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim i As Integer
        FG_SEARCH.Rows = 0
        i = 0
        Do While i <> FG1.Rows
            If FG1.get_TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(CStr(i) & vbTab & FG1.get_TextMatrix(i, 1))
            ElseIf FG1.get_TextMatrix(i, 0) = "0" Then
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
    ''' Same rebuild as FG1_KeyUpEvent, so ticks made with the mouse take effect the same way as
    ''' ticks made from the keyboard.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim i As Integer
        FG_SEARCH.Rows = 0
        i = 0

        Do While i <> FG1.Rows
            If FG1.get_TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(CStr(i) & vbTab & FG1.get_TextMatrix(i, 1))
            ElseIf FG1.get_TextMatrix(i, 0) = "0" Then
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
    ''' Only the checkbox column can be edited, so the office id and name can't be changed in the
    ''' grid.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

End Class
