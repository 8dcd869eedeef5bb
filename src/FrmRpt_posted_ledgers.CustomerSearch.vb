' Lets a user pick a reporting period and a set of offices and suppliers, and turns those choices
' into date ranges and SQL filter text held in form controls. The period option buttons and combos
' fill dpFromDate, dpToDate and the caption in txtNo_id. FG1 lists offices read from AP_Office,
' and its ticked rows are copied into FG_SEARCH. FG_SEARCH drives a lookup into AP_Suppliers that
' fills FG2. Ticks in FG2 become a name filter in txtSearch_cus_name, and then customer ID filters
' in txtcus_ID and TextBox1. The shared ch_cmb flag tells the cmbMain_Cus_all handler whether it
' was cleared by code or by the user.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VSFlex8U
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Data.OleDb
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Data.SqlClient
Partial Public Class FrmRpt_posted_ledgers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Quarter mode: resets the year picker to the working date and sets a three-month range. Each
    ''' end date is the quarter start plus three months minus one day; for example, 01/01/2024 plus
    ''' 3 months is 01/04/2024, minus one day gives 31/03/2024.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(sender As Object, e As EventArgs) Handles OptGrp.CheckedChanged
        Call Enable_Search_Data()
        ' An empty combo would match no branch below and leave the dates unchanged, so the first
        ' quarter is forced.
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If
        DateTimePicker1.Value = CDate(MWorkSetting)
        'set开始日期和结束日期
        If Cmbgrp.SelectedIndex = 0 Then
            ' The date literals are parsed by CDate under the current culture, so the quarter
            ' starts assume day-first parsing.
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = CDate(DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = CDate(DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = CDate(DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = CDate(DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value)))))
        End If
        ' Caption is fixed text plus the combo's item text and the four-digit year.
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Half-year mode: index 0 covers the six months from 01/01, and any other index covers the six
    ''' months from 01/07. For example, 01/07/2024 plus 6 months minus 1 day gives 31/12/2024.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(sender As Object, e As EventArgs) Handles Opt6month.CheckedChanged
        Call Enable_Search_Data()
        DT6month.Value = CDate(MWorkSetting)
        If Cmb6month.Text = "" Then
            Cmb6month.SelectedIndex = 0
        End If
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = CDate(DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value)))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = CDate(DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value)))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Year mode: the range runs from 01/01 to 31/12 of the working date's year. The caption takes
    ''' its year from dpFromDate, which has just been set.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(sender As Object, e As EventArgs) Handles OptYear.CheckedChanged
        Call Enable_Search_Data()
        DT_year1.Value = CDate(MWorkSetting)
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = CDate(DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value)))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    ''' <summary>
    ''' Enables only the inputs that belong to the checked period option and disables the rest. If
    ''' none of the five options is checked, every Enabled state is left as it was.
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
    ''' Same range logic as OptGrp. The year is reset to the working date only while the picker is
    ''' disabled, so a year the user chose in quarter mode is kept.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Call Enable_Search_Data()
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = CDate(MWorkSetting)
        'set开始日期和结束日期
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = CDate(DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = CDate(DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = CDate(DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = CDate(DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value)))))
        End If
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Unlike Opt6month, this does not reset DT6month, so the year currently in the picker is used.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb6month.SelectedIndexChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = CDate(DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value)))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = CDate(DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value)))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub


    Private Sub rdoCus_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Ticks or unticks every FG1 row, and locks or unlocks Panel2 to match. FG_SEARCH and FG2 are
    ''' not rebuilt here.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(sender As Object, e As EventArgs) Handles rdo_All_Cus.CheckedChanged
        If rdo_All_Cus.Checked = True Then
            For i As Integer = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(i, 0, 1)
            Next
            Panel2.Enabled = False
        Else
            For i As Integer = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(i, 0, 0)
            Next
            Panel2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the Office_code SQL fragment from Off_Id, then fills FG1 with matching offices as
    ''' unticked rows.
    ''' </summary>
    Private Sub Load_Main_CUS()
        ' A user at office "00" sees every two-character office except their own.
        If AllUser.Off_Id = "00" Then
            Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & Replace(Off_Id, "'", "''") & "'  "
        ElseIf Len(Off_Id) = 6 Or Len(Off_Id) = 8 Or Len(Off_Id) = 10 Then
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Replace(Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Replace(Off_Id, "'", "''") & "'       "
        Else
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Replace(Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Replace(Off_Id, "'", "''") & "'  and  AP_Office.off_id <>'" & Replace(Off_Id, "'", "''") & "'   and  len(AP_Office.off_id)='" & Len(Off_Id) + 2 & "'  "
        End If
        rs = New Recordset
        ' Column 0 becomes a checkbox column; each added row starts at "0", which reads as
        ' unticked.
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG1.FormatString = "    |<              |<                          "
        FG1.Rows = 0
        With rs
            LoadRs("SELECT   *  FROM   AP_Office where 1=1  " & Office_code & "  ORDER BY off_id", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG1.AddItem("0" & vbTab & .Fields("off_id").Value.ToString() & vbTab & .Fields("off_nm").Value.ToString())
                    .MoveNext()
                Loop
            Else
                ' With no offices found, a single blank row is left so the grid is not empty.
                FG1.Rows = 1
            End If
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds FG_SEARCH from the ticked FG1 rows, storing the FG1 row index and the column 1
    ''' value. Any text other than "0" counts as ticked.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(sender As Object, e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent

        Dim i As Integer
        i = 0
        FG_SEARCH.Rows = 0
        Do While i <> FG1.Rows
            If FG1.get_TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
            ElseIf FG1.get_TextMatrix(i, 0) = "0" Then
                ' ch_cmb is set before cmbMain_Cus_all is cleared. Its handler then sees 1 and
                ' leaves the user's remaining ticks alone instead of clearing them all.
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            i += 1
        Loop
        ' Order matters: FG2 must be reloaded from FG_SEARCH before its ticks are turned into the
        ' name filter.
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Mouse counterpart of FG1_KeyUpEvent with identical steps, so a tick made by either keyboard
    ''' or mouse refreshes the same data.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(sender As Object, e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent

        Dim i As Integer
        i = 0
        FG_SEARCH.Rows = 0
        Do While i <> FG1.Rows
            If FG1.get_TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
            ElseIf FG1.get_TextMatrix(i, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            i += 1
        Loop
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()

    End Sub
    ''' <summary>
    ''' Only the checkbox column is editable, so users can toggle ticks but cannot alter office ids
    ''' or names.
    ''' </summary>
    Private Sub FG1_SelChange(sender As Object, e As EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' Checking ticks every FG1 row and copies all of them into FG_SEARCH, then resets ch_cmb to 0.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(sender As Object, e As EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer
        i = 0
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            Do While i <> FG1.Rows
                FG1.set_TextMatrix(i, 0, "1")
                If FG1.get_TextMatrix(i, 0) <> "0" Then
                    FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                End If
                i += 1
            Loop
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            If ch_cmb = 0 Then
                i = 0
                FG_SEARCH.Rows = 0
                Do While i <> FG1.Rows
                    FG1.set_TextMatrix(i, 0, "0")
                    If FG1.get_TextMatrix(i, 0) <> "0" Then
                        FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                    End If
                    i += 1
                Loop
            Else
                ch_cmb = 1
            End If
        End If
        Call Load_SUB_CUS()
    End Sub
    ''' <summary>
    ''' Runs one AP_Suppliers query per FG_SEARCH row, matching Supp_nmL against that row's column 1
    ''' text. Each hit is appended to FG2 as an unticked row, so FG2 collects the results of every
    ''' query in turn.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        Dim i As Integer
        rs = New Recordset
        FG2.Rows = 0
        i = 0
        Do While i <> FG_SEARCH.Rows
            ' Quotes are doubled and the N prefix keeps the comparison as Unicode text.
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.get_TextMatrix(i, 1), "'", "''") & "'"
            With rs
                LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    Do While Not .EOF
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString())
                        .MoveNext()
                    Loop
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1
                End If
            End With
            i += 1
        Loop
    End Sub
    ''' <summary>
    ''' Builds a WHERE clause over the ticked FG2 names. The first ticked name opens with WHERE and
    ''' later ones add OR; for ticked A and B this gives WHERE Supp_nmL=N'A' OR Supp_nmL=N'B'. With
    ''' nothing ticked, the text stays empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim i As Integer
        Dim w As Integer
        i = 0
        w = 1
        txtSearch_cus_name.Text = ""
        Do While i <> FG2.Rows
            If FG2.get_TextMatrix(i, 0) <> "0" Then
                If w = 0 Then
                    txtSearch_cus_name.Text &= "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(i, 1), "'", "''") & "'   "
                ElseIf w = 1 Then
                    txtSearch_cus_name.Text &= "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(i, 1), "'", "''") & "' "
                    w = 0
                End If
            Else
                ' An unticked row only matters once a grid edit has set ch_cmb to 1 and CheckBox1
                ' is ticked.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    ' Clearing CheckBox1 from a ticked state raises its CheckedChanged event,
                    ' which rebuilds this text in full, so this pass ends.
                    CheckBox1.Checked = False : Exit Sub
                End If
            End If
            i += 1
        Loop
    End Sub

    ''' <summary>
    ''' Turns the supplier-name filter into customer ID filters. txtcus_ID gets AND then OR terms to
    ''' extend an existing WHERE, and TextBox1 gets a complete WHERE on AP_Airline_plaid.Cus_ID.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New Recordset
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Dim w, i As Integer
        w = 1
        i = 0
        Do While i <> FG2.Rows
            If FG2.get_TextMatrix(i, 0) <> "0" Then
                With rs
                    ' The query uses the whole txtSearch_cus_name filter, not the current row, so
                    ' each ticked FG2 row reruns the same lookup and appends its IDs again.
                    LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)

                    If .RecordCount > 0 Then
                        Do While Not .EOF
                            ' w is shared across rows and records, so only the very first ID opens
                            ' the clause; for IDs 7 and 9 this gives AND Cus_ID=N'7' OR
                            ' Cus_ID=N'9'.
                            If w = 0 Then
                                txtcus_ID.Text &= "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                                TextBox1.Text &= " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                            ElseIf w = 1 Then
                                txtcus_ID.Text &= "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                                TextBox1.Text &= " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                                w = 0
                            End If
                            .MoveNext()
                        Loop
                    End If
                End With
            End If
            i += 1
        Loop
    End Sub

    ''' <summary>
    ''' Setting ch_cmb to 1 lets SET_SQL_SEARCH_CUS_NAME clear CheckBox1 when it meets an unticked
    ''' row. The name filter must be built before the ID lookup reads it.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(sender As Object, e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_MouseUpEvent(sender As Object, e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
    Private Sub FG2_SelChange(sender As Object, e As EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' Also runs when SET_SQL_SEARCH_CUS_NAME clears this box, rebuilding both filters from FG2's
    ''' current ticks.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
End Class
