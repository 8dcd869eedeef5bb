' Drives the period and supplier filters of a report form. The period radio handlers enable the
' matching pickers through Enable_Search_Data, then fill dpFromDate/dpToDate and a caption in
' txtNo_id. For suppliers, Load_Main_CUS fills FG1 with every supplier name beside a check column,
' and the FG1 events copy checked rows into FG_SEARCH. Load_SUB_CUS then looks each of those rows
' up again into FG2. SET_SQL_SEARCH_CUS_NAME turns FG2's checked rows into a name filter, and
' SEARCH_CUS_ID_BY_CUS_NAME embeds that filter to build Cus_ID filters, so the name filter must be
' built first. The handlers share the form-level recordset rs and the ch_cmb flag.
Imports System
Imports System.Data.DataTable
Imports System.Data.DataColumn
Imports System.Data.DataRow
Imports System.Data.SqlClient
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports ADODB
Imports excel = Microsoft.Office.Interop.Excel
Imports System.Windows.Forms

Partial Public Class FrmRpt_In_come_Core_Out
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ticking the quarter option fills in a default quarter and year if none is chosen yet, so the
    ''' date range is never left blank.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Enable_Search_Data()
        ' Only an empty combo resets the year picker to MWorkSetting, so a year chosen earlier
        ' survives re-ticking the option.
        If Cmbgrp.Text = "" Then
            DateTimePicker1.Value = CDate(MWorkSetting)
            Cmbgrp.SelectedIndex = 0
        End If
        ' CDate parses these strings with the current culture, so "01/04/yyyy" means 1 April only
        ' under a day-first culture. The end is start + 3 months − 1 day; for index 1 in 2023 that
        ' is 01/07/2023 − 1 = 30 June 2023.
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
        ' The caption joins a fixed prefix, the combo's quarter text and the four-digit year of
        ' DateTimePicker1.
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
        ' Runs after the range is set, so load_date sees the new dpFromDate and dpToDate.
        load_date()
    End Sub

    ''' <summary>
    ''' Half-year handler. Unlike the quarter handler, it always resets DT6month to MWorkSetting
    ''' before computing the range.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Enable_Search_Data()
        DT6month.Value = CDate(MWorkSetting)
        If Cmb6month.Text = "" Then
            Cmb6month.SelectedIndex = 0
        End If
        ' Index 0 gives January–June; any other index gives July–December. With a day-first
        ' culture, "01/07/2023" + 6 months − 1 day = 31 December 2023.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        ' The caption is set here, but load_date is not called in this handler.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Whole-year handler: the range runs from 1 January of MWorkSetting's year to that date + 12
    ''' months − 1 day, which is 31 December.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Enable_Search_Data()
        DT_year1.Value = CDate(MWorkSetting)
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        ' The year is read back from dpFromDate after it was set, so it matches the range just
        ' written.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
        load_date()
    End Sub


    ''' <summary>
    ''' Enables only the pickers that belong to the ticked period option and disables all the
    ''' others. If no option is ticked, enabled states are left as they were.
    ''' </summary>
    Private Sub Enable_Search_Data()
        ' A free range uses dpFromDate/dpToDate directly. Every other option disables them,
        ' because those options fill them in by code.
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
    ''' Recomputes the quarter range, then sets DD1/DD2, then calls load_date a second time.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Enable_Search_Data()
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If
        ' The year picked in the year picker is kept; OptGrp_CheckedChanged sets it to
        ' MWorkSetting when the quarters are first chosen.
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = CDate(MWorkSetting)
        ' Same quarter table as OptGrp_CheckedChanged. Index 0–3 map to start months January,
        ' April, July and October.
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
        load_date()

        ' DD1/DD2 get the quarter before the chosen one. Index 1 gives January–March, 2 gives
        ' April–June, and 3 gives July–September. Index 0 gives October–December, taking its year
        ' from txtyear.Text rather than the picker.
        If Cmbgrp.SelectedIndex = 0 Then
            DD1.Text = CDate("01/10/" & txtyear.Text)
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & txtyear.Text)))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            DD1.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            DD1.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            DD1.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        End If
        ' Called again so load_date runs with DD1/DD2 already filled.
        load_date()

    End Sub

    ''' <summary>
    ''' Recomputes the half-year range when the combo changes, using DT6month's current year. It
    ''' does not reset the year to MWorkSetting.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        ' This caption's wording differs from the one set in Opt6month_CheckedChanged.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub
#Region "rdoCus"
    Private Sub rdoCus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    ''' <summary>
    ''' Selecting all suppliers disables both supplier-picking group boxes. Selecting by supplier
    ''' enables them.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        If rdo_All_Cus.Checked = True Then
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
        ElseIf rdo_By_Cus.Checked = True Then
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        End If
    End Sub
#End Region


#Region "Select_cus"
    ''' <summary>
    ''' Fills FG1 with one unticked row per supplier name, ordered by Supp_id. The query is narrowed
    ''' by the form-level fragments sa and Sql2, which are placed after "where 1=1" and so must
    ''' start with AND or be empty.
    ''' </summary>
    Private Sub Load_Main_CUS()
        rs = New ADODB.RecordsetClass
        ' Column 0 of both grids is typed Boolean, so it shows as a check box holding "0" or "1".
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG2.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG2.Rows = 0
        ' Defines two columns with widths taken from the padding; the second column is
        ' left-aligned.
        FG2.FormatString = "    |<                          "
        FG1.FormatString = "    |<                          "
        FG1.Rows = 0
        With rs
            LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers where 1=1 " & sa & " " & Sql2 & " ORDER BY Supp_id", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG1.AddItem("0" & Chr(9) & .Fields("Supp_nmL").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' With no suppliers the grid keeps one blank row instead of none.
                FG1.Rows = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds FG_SEARCH from every ticked FG1 row, as "rowIndex&lt;TAB&gt;name". Then it reloads
    ''' FG2, runs Check_ALL_CUS and rebuilds the name filter.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim i As Integer = 0
        FG_SEARCH.Rows = 0
        While i <> FG1.Rows
            If FG1.get_TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(i & Chr(9) & FG1.get_TextMatrix(i, 1))
            ElseIf FG1.get_TextMatrix(i, 0) = "0" Then
                ' ch_cmb is set to 1 before unticking the "all" box. Its CheckedChanged handler
                ' then sees 1 and leaves the other rows' ticks alone instead of clearing them all.
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        End While
        ' The order matters: FG2 must be rebuilt from FG_SEARCH before the name filter is read
        ' from FG2.
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Same work as FG1_KeyUpEvent, run after a mouse click changes a tick.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim i As Integer = 0
        FG_SEARCH.Rows = 0
        While i <> FG1.Rows
            If FG1.get_TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(i & Chr(9) & FG1.get_TextMatrix(i, 1))
            ElseIf FG1.get_TextMatrix(i, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        End While
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only the check column can be edited; clicking a name column switches editing off.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' Ticking "all" marks every FG1 row and copies each into FG_SEARCH. Unticking clears every row
    ''' only when ch_cmb is 0, meaning the user cleared the box rather than a grid event.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            While i <> FG1.Rows
                FG1.set_TextMatrix(i, 0, "1")
                If FG1.get_TextMatrix(i, 0) <> "0" Then
                    FG_SEARCH.AddItem(i & Chr(9) & FG1.get_TextMatrix(i, 1))
                End If
                i = i + 1
            End While
            ' Resets the flag, so a later manual untick of this box clears every row.
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            If ch_cmb = 0 Then
                i = 0
                FG_SEARCH.Rows = 0
                While i <> FG1.Rows
                    FG1.set_TextMatrix(i, 0, "0")
                    If FG1.get_TextMatrix(i, 0) <> "0" Then
                        FG_SEARCH.AddItem(i & Chr(9) & FG1.get_TextMatrix(i, 1))
                    End If
                    i = i + 1
                End While
            Else
                ' Reached when a grid event unticked this box; the rows keep their individual
                ' ticks.
                ch_cmb = 1
            End If
        End If
        ' FG2 is reloaded in every branch, so it always mirrors FG_SEARCH.
        Load_SUB_CUS()
    End Sub

    ''' <summary>
    ''' Queries each FG_SEARCH name again and adds every match to FG2 as an unticked row. Names that
    ''' occur more than once in AP_Suppliers therefore appear more than once.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.RecordsetClass
        FG2.Rows = 0
        Dim I As Integer = 0
        While I <> FG_SEARCH.Rows
            ' The N prefix sends the name as Unicode, and single quotes are doubled so names
            ' containing an apostrophe still form a valid literal.
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.get_TextMatrix(I, 1), "'", "''") & "'"
            With rs
                LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    Do While Not .EOF
                        FG2.AddItem("0" & Chr(9) & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    Loop
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1
                End If
            End With
            I = I + 1
        End While
    End Sub

    ''' <summary>
    ''' Builds txtSearch_cus_name from FG2's ticked rows. The first becomes "WHERE Supp_nmL=…" and
    ''' each later one appends "OR Supp_nmL=…". If no row is ticked, the text stays empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim i As Integer = 0
        ' num = 1 means no condition has been written yet, so the next ticked row must open with
        ' WHERE.
        Dim num As Integer = 1
        txtSearch_cus_name.Text = ""
        While i <> FG2.Rows
            If FG2.get_TextMatrix(i, 0) <> "0" Then
                If num = 0 Then
                    txtSearch_cus_name.Text &= "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(i, 1), "'", "''") & "'   "
                ElseIf num = 1 Then
                    txtSearch_cus_name.Text &= "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(i, 1), "'", "''") & "' "
                    num = 0
                End If
            ElseIf FG2.get_TextMatrix(i, 0) = "0" Then
                ' An unticked row met while ch_cmb is 1 clears CheckBox1 and stops the loop.
                ' Ticked rows after it are then left out of the filter.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    CheckBox1.Checked = False : Exit Sub
                End If
            End If
            i = i + 1
        End While
    End Sub

    ''' <summary>
    ''' Builds two Cus_ID filters from AP_Airline_Bill rows joined to the filtered suppliers.
    ''' txtcus_ID opens with AND, to extend an existing WHERE, and TextBox1 opens with WHERE on
    ''' AP_Airline_plaid. Later IDs are joined with OR in both.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.RecordsetClass
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Dim num As Integer = 1
        Dim i As Integer = 0
        While i <> FG2.Rows
            If FG2.get_TextMatrix(i, 0) <> "0" Then
                With rs
                    ' The whole name filter is embedded, so each ticked FG2 row reruns the same
                    ' query and appends the same IDs again. An empty filter matches every bill.
                    LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID " & _
                            " FROM         dbo.AP_Airline_Bill INNER JOIN " & _
                            " dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID " & _
                            " " & txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        Do While Not .EOF
                            ' num switches to 0 after the first ID, so only the first gets
                            ' AND/WHERE.
                            If num = 0 Then
                                txtcus_ID.Text &= "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text &= " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                            ElseIf num = 1 Then
                                txtcus_ID.Text &= "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text &= " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                num = 0
                            End If
                            .MoveNext()
                        Loop
                    End If
                End With
            End If
            i = i + 1
        End While
    End Sub


    ''' <summary>
    ''' Ticking in FG2 marks the change as grid-driven, then rebuilds the name filter before the ID
    ''' filters that depend on it.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
#End Region

End Class
