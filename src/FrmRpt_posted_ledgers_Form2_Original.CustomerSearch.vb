' Builds the date range, caption and SQL filter fragments for a posted-ledger report form. The
' radio options (date span, month, quarter, half-year, year) each fill dpFromDate and dpToDate
' from the work date MWorkSetting, and Enable_Search_Data unlocks only the controls of the checked
' option. Offices are listed in FG1. Ticked offices are copied to FG_SEARCH, which Load_SUB_CUS
' uses to fill FG2 with matching supplier names. Ticked FG2 rows then become a WHERE clause in
' txtSearch_cus_name and Cus_ID conditions in txtcus_ID and TextBox1. The shared flag ch_cmb tells
' handlers whether an untick came from the grid or from cmbMain_Cus_all itself.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ADODB
Imports APACCOUNT.MDConnection
Imports APACCOUNT.AllUser

Partial Public Class FrmRpt_posted_ledgers_Form2_Original
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Radio CheckedChanged fires both when the option is checked and when it is unchecked, so the
    ''' quarter range is recomputed on either change.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Enable_Search_Data()
        ' An empty combo is forced to the first quarter so a range is always set; changing
        ' SelectedIndex here also raises Cmbgrp_SelectedIndexChanged.
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        ' Unlike Cmbgrp_SelectedIndexChanged, choosing the option always resets the year to the
        ' work date.
        DateTimePicker1.Value = MWorkSetting
        If Cmbgrp.SelectedIndex = 0 Then
            ' The string is parsed by CDate under the current culture; with day-first dates and
            ' year 2024 this gives 1 January, and the next line adds 3 months (1 April) then
            ' subtracts a day, giving 31 March 2024.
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
        ' The caption joins a fixed Lao word, the quarter text and the four-digit year.
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Half-year version of the quarter handler; the picker is reset to the work date before the
    ''' combo is read.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Enable_Search_Data()
        DT6month.Value = MWorkSetting
        If Cmb6month.Text = "" Then Cmb6month.SelectedIndex = 0
        ' Any index other than 0 picks the second half; with day-first parsing, 1 July plus 6
        ' months minus a day gives 31 December.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        ' The caption uses a Lao prefix, the combo text and the picker year.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' A whole year: from 1 January, then 12 months on minus one day, which is 31 December of the
    ''' work-date year.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Enable_Search_Data()
        DT_year1.Value = MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        ' The year is read back from dpFromDate, which the line above has just set.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    ''' <summary>
    ''' Enables only the controls that belong to the checked radio option and disables the rest; if
    ''' no option is checked, nothing changes. The paired second pickers (DateTimePicker2,
    ''' DT6month2, DT_year2) follow their option's state but are not read in this class.
    ''' </summary>
    Private Sub Enable_Search_Data()
        ' In the free date-span option the user types the range directly, so only dpFromDate and
        ' dpToDate stay enabled.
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
    ''' Runs when the quarter combo changes, including when the option handler sets index 0.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Enable_Search_Data()
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        ' A year picked in DateTimePicker1 (enabled with the quarter option) is kept.
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = MWorkSetting
        ' Indexes 0 to 3 map to quarters starting in months 1, 4, 7 and 10; any other index leaves
        ' the previous range untouched.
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

    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        ' Like the quarter handler, this does not reset DT6month, so the half-year uses the
        ' picker's current year.
        If Cmb6month.SelectedIndex = 0 Then
            ' Same day-first construction as the quarter code, but six months long.
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        ' This caption uses a different Lao word before the year than Opt6month_CheckedChanged
        ' does, so the two texts can differ for the same half.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub
    Private Sub rdoCus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Ticks (1) or unticks (0) column 0 of every office row, and locks Panel2 while all offices
    ''' are selected.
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
    ''' Fills FG1 with the offices visible to the user's office code Off_Id, each row starting
    ''' unticked.
    ''' </summary>
    Private Sub Load_Main_CUS()
        ' The code "00" lists every two-character office id except "00".
        If Off_Id = "00" Then
            Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & Off_Id & "'  "
        ElseIf Len(Off_Id) = 6 Or Len(Off_Id) = 8 Or Len(Off_Id) = 10 Then
            ' The >= and <= tests on the same prefix keep only ids whose first Len(Off_Id)
            ' characters equal Off_Id, so the office itself and any longer ids below it are
            ' listed.
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Off_Id & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id & "'       "
        Else
            ' For other lengths only the next level is listed: ids two characters longer that
            ' start with Off_Id, excluding the office itself; for example a 4-character code lists
            ' its 6-character child offices.
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Off_Id & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id & "'  and  AP_Office.off_id <>'" & Off_Id & "'   and  len(AP_Office.off_id)='" & Len(Off_Id) + 2 & "'  "
        End If

        rs = New ADODB.Recordset
        ' Column 0 is a boolean checkbox column, so its text reads "0" or "1", which the grid
        ' handlers test.
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG1.FormatString = "    |<              |<                          "

        ' Clearing rows first means each call rebuilds the list rather than appending to it.
        FG1.Rows = 0
        With rs
            LoadRs("SELECT   *  FROM   AP_Office where 1=1  " & Office_code & "  ORDER BY off_id", rs)
            If .RecordCount > 0 Then
                Do Until .EOF
                    ' Row text is tab-separated: tick flag, office id, office name.
                    FG1.AddItem("0" & vbTab & .Fields("off_id").Value.ToString & vbTab & .Fields("off_nm").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' One blank row is left when nothing matches, so the grid is not empty.
                FG1.Rows = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' After a key changes ticks, FG_SEARCH is rebuilt from the ticked FG1 rows (row index and
    ''' column 1), then the supplier list and name clause are rebuilt in that order.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim i As Integer
        i = 0
        FG_SEARCH.Rows = 0
        Do Until i = FG1.Rows
            ' An unticked row sets ch_cmb to 1 before unchecking cmbMain_Cus_all, so that handler
            ' takes its Else branch and keeps the user's ticks instead of clearing every row.
            If FG1.get_TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(CStr(i) & vbTab & FG1.get_TextMatrix(i, 1))
            ElseIf FG1.get_TextMatrix(i, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        Loop
        ' Load_SUB_CUS must run before SET_SQL_SEARCH_CUS_NAME, which reads the FG2 rows it
        ' creates.
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Mouse counterpart of FG1_KeyUpEvent with identical steps.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim i As Integer
        i = 0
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
    ''' Only the checkbox column can be edited; moving to any other column makes the grid read-only.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub
    ''' <summary>
    ''' Checking ticks every office and copies all of them to FG_SEARCH, and ch_cmb goes back to 0.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer
        i = 0
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            Do Until i = FG1.Rows
                FG1.set_TextMatrix(i, 0, "1")
                If FG1.get_TextMatrix(i, 0) <> "0" Then
                    FG_SEARCH.AddItem(CStr(i) & vbTab & FG1.get_TextMatrix(i, 1))
                End If
                i = i + 1
            Loop
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            ' ch_cmb = 0 means the user unchecked the box directly, so every office is unticked;
            ' FG_SEARCH ends empty because each row is set to "0" before it is tested.
            If ch_cmb = 0 Then
                i = 0
                FG_SEARCH.Rows = 0
                Do Until i = FG1.Rows
                    FG1.set_TextMatrix(i, 0, "0")
                    If FG1.get_TextMatrix(i, 0) <> "0" Then
                        FG_SEARCH.AddItem(CStr(i) & vbTab & FG1.get_TextMatrix(i, 1))
                    End If
                    i = i + 1
                Loop
            Else
                ' Unchecked by a grid handler: ticks are left as they are.
                ch_cmb = 1
            End If
        End If
        ' Runs on every change, so FG2 always follows the current FG_SEARCH.
        Load_SUB_CUS()

    End Sub

    ''' <summary>
    ''' Rebuilds FG2 with one unticked row per supplier whose Supp_nmL equals column 1 of each
    ''' FG_SEARCH row; an empty FG_SEARCH leaves FG2 with no rows.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        FG2.Rows = 0
        Dim i As Integer
        i = 0
        Do Until i = FG_SEARCH.Rows
            ' Single quotes are doubled for the SQL string literal, and the N prefix keeps Lao
            ' text as Unicode.
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.get_TextMatrix(i, 1), "'", "''") & "'"
            With rs
                LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    Do Until .EOF
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    Loop
                ElseIf FG2.Rows = 0 Then
                    ' A blank row is added only while FG2 is still empty, so later matches append
                    ' after it.
                    FG2.Rows = 1
                End If
            End With
            i = i + 1
        Loop
    End Sub

    ''' <summary>
    ''' Builds txtSearch_cus_name from the ticked FG2 rows: the first ticked name opens with WHERE
    ''' and each later one adds OR. For ticked names A and B the text is WHERE
    ''' AP_Suppliers.Supp_nmL=N'A' OR AP_Suppliers.Supp_nmL=N'B'.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim i As Integer
        Dim AAA As Integer
        i = 0
        AAA = 1
        txtSearch_cus_name.Text = ""
        Do Until i = FG2.Rows
            If FG2.get_TextMatrix(i, 0) <> "0" Then
                ' AAA is 1 until the first ticked row is written, then 0 for the rest.
                If AAA = 0 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text & "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(i, 1), "'", "''") & "'   "
                ElseIf AAA = 1 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text & "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(i, 1), "'", "''") & "' "
                    AAA = 0
                End If
            ElseIf FG2.get_TextMatrix(i, 0) = "0" Then
                ' When an unticked row is found after a grid edit while CheckBox1 is ticked,
                ' CheckBox1 is cleared and the method stops; clearing it raises
                ' CheckBox1_CheckedChanged, which calls this method again and rebuilds the clause.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    CheckBox1.Checked = False : Exit Sub
                End If
            End If
            i = i + 1
        Loop
    End Sub

    ''' <summary>
    ''' Turns the name clause into Cus_ID conditions by joining AP_Airline_Bill to AP_Suppliers on
    ''' Cus_ID = Supp_ID. The query is run once for each ticked FG2 row, and every run appends the
    ''' IDs it returns.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        Dim i As Integer
        Dim AAA As Integer
        rs = New ADODB.Recordset
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        AAA = 1

        i = 0
        Do Until i = FG2.Rows
            If FG2.get_TextMatrix(i, 0) <> "0" Then

                With rs
                    ' txtSearch_cus_name must already hold the clause from
                    ' SET_SQL_SEARCH_CUS_NAME, which is why callers run that method first.
                    LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        Do Until .EOF
                            ' The first ID starts txtcus_ID with AND and TextBox1 with WHERE;
                            ' later IDs add OR. For IDs X and Y, txtcus_ID becomes AND Cus_ID=N'X'
                            ' OR Cus_ID=N'Y'.
                            If AAA = 0 Then
                                txtcus_ID.Text = txtcus_ID.Text & "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text = TextBox1.Text & " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                            ElseIf AAA = 1 Then
                                txtcus_ID.Text = txtcus_ID.Text & "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text = TextBox1.Text & " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                AAA = 0
                            End If
                            .MoveNext()
                        Loop
                    End If
                End With
            End If
            i = i + 1
        Loop
    End Sub

    ''' <summary>
    ''' Setting ch_cmb to 1 lets an unticked supplier row clear CheckBox1 inside
    ''' SET_SQL_SEARCH_CUS_NAME.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Mouse counterpart of FG2_KeyUpEvent with identical steps.
    ''' </summary>
    Private Sub FG2_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
    ''' <summary>
    ''' As with FG1, only the tick column of FG2 accepts edits.
    ''' </summary>
    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' Calls Check_ALL_CUS first, then rebuilds the name clause and the Cus_ID conditions in that
    ''' order, because the second step reads the first one's text.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

End Class
