' Lets the user pick a reporting period and a set of suppliers, and turns both into filter values.
' The period options and combo boxes work out dpFromDate and dpToDate from the working date in
' AllUser.MWorkSetting, write a caption into txtNo_id and call LoadData_WT. Supplier picking runs
' in stages: FG1 lists names with a tick column, ticked names are copied into FG_SEARCH,
' Load_SUB_CUS looks each one up into FG2, and ticked FG2 rows become the SQL fragment
' cusNameFilter and then the Cus_ID fragment cusIdFilter. The shared flag ch_cmb tells the
' select-all boxes whether the user cleared them, which clears every tick, or code cleared them
' after one row was unticked, which keeps the other ticks. rs is one shared recordset that each
' query method replaces.
Partial Public Class FrmRpt_CVM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the WHERE clause built from ticked FG2 names; it is empty when nothing is ticked, and
    ''' SEARCH_CUS_ID_BY_CUS_NAME appends it straight after its JOIN.
    ''' </summary>
    Private cusNameFilter As String = ""
    ''' <summary>
    ''' Holds Cus_ID conditions whose first term starts with AND, so the fragment must follow an
    ''' existing WHERE; load_data_to_print_report places it after its bracketed condition.
    ''' </summary>
    Private cusIdFilter As String = ""

    Private Sub Opt6month_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt6month.CheckedChanged
        ' CheckedChanged is raised when this option is cleared as well as when it is set, so this
        ' code runs in both cases.
        Call Enable_Search_Data()


        ' The picker is reset to the working date every time, so any year chosen earlier in
        ' DT6month is replaced.
        DT6month.Value = CDate(AllUser.MWorkSetting)


        ' An empty combo defaults to the first half-year.
        If Cmb6month.Text = "" Then
            Cmb6month.SelectedIndex = 0
        End If
        If Cmb6month.SelectedIndex = 0 Then
            ' CDate parses the string under the current culture, so "01/07" means 1 July only with
            ' day-first order. Example for 2024, index 0: the start is 01/01/2024, six months on
            ' is 01/07/2024, and one day back gives 30/06/2024 as the end.
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))

        Else
            ' Second half: for 2024 this gives 01/07/2024 to 31/12/2024.
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))

        End If
        ' The caption joins the half-year text from the combo with the four-digit year.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")
        Call LoadData_WT()

    End Sub
    Private Sub OptYear_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptYear.CheckedChanged
        Call Enable_Search_Data()
        DT_year1.Value = CDate(AllUser.MWorkSetting)
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        ' End date is the start plus 12 months minus one day, e.g. 01/01/2024 gives 31/12/2024.
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))

        ' The year is read back from dpFromDate.Value after its Text has been set.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
        Call LoadData_WT()
    End Sub
    ''' <summary>
    ''' Enables only the inputs that belong to the checked option and disables the rest; the first
    ''' checked option in the ElseIf order wins, and if none is checked nothing changes.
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

    Private Sub Cmbgrp_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Call Enable_Search_Data()
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If
        ' DateTimePicker1 is reset only when it is disabled, i.e. when OptGrp is not checked after
        ' Enable_Search_Data; while the quarter option is active, the year the user chose is kept.
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = CDate(AllUser.MWorkSetting)
        ' Indexes 0 to 3 start the quarter in months 1, 4, 7 and 10, and each ends three months
        ' later minus one day. Example: index 1 in 2023 gives 01/04/2023 to 30/06/2023; any other
        ' index leaves the dates unchanged.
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
        Call LoadData_WT()
    End Sub
    Private Sub Cmb6month_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        ' Unlike the Opt6month handler, this neither calls Enable_Search_Data nor resets DT6month,
        ' so the year currently in the picker is used.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
        Call LoadData_WT()
    End Sub

    Private Sub rdoCus_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub

    Private Sub rdo_All_Cus_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        ' Both radio handlers hold the same logic because each button raises its own
        ' CheckedChanged; GroupBox2 and GroupBox3 are enabled only in by-customer mode.
        If rdo_All_Cus.Checked = True Then
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
        ElseIf rdo_By_Cus.Checked = True Then
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        End If
    End Sub



    Private Sub Load_Main_CUS()
        rs = New ADODB.Recordset
        ' Column 0 is a boolean tick column and column 1 holds the name; every row starts as "0",
        ' unticked.
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG2.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG2.Rows = 0
        FG2.FormatString = "    |<                          "
        FG1.FormatString = "    |<                          "
        FG1.Rows = 0
        With rs
            ' "where 1=1" lets sa and Sql2 be empty or begin with AND.
            MDConnection.LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers where 1=1 " & sa & " " & Sql2 & " ORDER BY Supp_id", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG1.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' With no suppliers, one blank row is left in FG1.
                FG1.Rows = 1
            End If
        End With
    End Sub

    Private Sub FG1_KeyUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim i As Integer = 0
        ' FG_SEARCH is rebuilt from scratch, each row holding the FG1 row index and the name; any
        ' cell text other than "0" counts as ticked.
        FG_SEARCH.Rows = 0
        Do Until i = FG1.Rows
            If FG1.get_TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
            ElseIf FG1.get_TextMatrix(i, 0) = "0" Then
                ' ch_cmb is set to 1 before cmbMain_Cus_all is cleared, so that handler treats the
                ' clear as automatic and keeps the other ticks.
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        Loop
        ' Order matters: FG2 is rebuilt from FG_SEARCH, Check_ALL_CUS then applies CheckBox1 to
        ' the new rows, and only then is the name filter built from FG2 ticks.
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG1_MouseUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim i As Integer = 0
        FG_SEARCH.Rows = 0

        Do Until i = FG1.Rows
            If FG1.get_TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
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

    Private Sub FG1_SelChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FG1.SelChange
        ' Only the tick column can be edited, so names stay read-only.
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            Do Until i = FG1.Rows
                FG1.set_TextMatrix(i, 0, "1")

                ' The cell was just set to "1", so every row passes and FG_SEARCH mirrors all FG1
                ' names.
                If FG1.get_TextMatrix(i, 0) <> "0" Then
                    FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))

                End If
                i = i + 1
            Loop
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            ' ch_cmb 0 means the user cleared the box, so all rows are unticked and FG_SEARCH ends
            ' empty; ch_cmb 1 means an FG1 handler cleared it, so the ticks are kept.
            If ch_cmb = 0 Then
                i = 0
                FG_SEARCH.Rows = 0
                Do Until i = FG1.Rows
                    FG1.set_TextMatrix(i, 0, "0")

                    If FG1.get_TextMatrix(i, 0) <> "0" Then
                        FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                    End If
                    i = i + 1
                Loop
            Else
                ch_cmb = 1
            End If
        End If
        Call Load_SUB_CUS()
    End Sub
    ''' <summary>
    ''' Looks up each FG_SEARCH name by exact match, with quotes doubled, and adds every match
    ''' unticked, so duplicate names give several rows and any earlier FG2 ticks are lost.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        FG2.Rows = 0

        Dim ii As Integer = 0
        Do Until ii = FG_SEARCH.Rows
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.get_TextMatrix(ii, 1), "'", "''") & "'"

            With rs
                MDConnection.LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    Do While Not .EOF
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    Loop
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1
                End If
            End With

            ii = ii + 1
        Loop

    End Sub
    Private Sub SET_SQL_SEARCH_CUS_NAME()

        Dim i As Integer = 0
        ' new_1 stays 1 until the first ticked row: that row opens with WHERE and later rows add
        ' OR. Example: ticking A and B gives " WHERE AP_Suppliers.Supp_nmL=N'A' OR
        ' AP_Suppliers.Supp_nmL=N'B'"; with no ticks the filter is empty.
        Dim new_1 As Integer = 1
        cusNameFilter = ""
        txtSearch_cus_name.Text = cusNameFilter
        Do Until i = FG2.Rows
            If FG2.get_TextMatrix(i, 0) <> "0" Then
                If new_1 = 0 Then

                    cusNameFilter = cusNameFilter & "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(i, 1), "'", "''") & "'   "
                    txtSearch_cus_name.Text = cusNameFilter
                ElseIf new_1 = 1 Then
                    cusNameFilter = cusNameFilter & "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(i, 1), "'", "''") & "' "
                    txtSearch_cus_name.Text = cusNameFilter
                    new_1 = 0
                End If


            ElseIf FG2.get_TextMatrix(i, 0) = "0" Then
                ' After a manual change, an unticked row clears CheckBox1. That raises
                ' CheckBox1_CheckedChanged, which reruns this method in full with CheckBox1 off
                ' and rebuilds the ID filter, so Exit Sub stops the outer, half-built pass without
                ' overwriting that result.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    CheckBox1.Checked = False : Exit Sub
                End If


            End If
            i = i + 1
        Loop

    End Sub

    ''' <summary>
    ''' Turns cusNameFilter into Cus_ID conditions by joining bills to suppliers; each returned bill
    ''' row adds one condition, so a customer with several bills appears several times.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        cusIdFilter = ""
        txtcus_ID.Text = cusIdFilter
        TextBox1.Text = ""
        Dim od As Integer = 1
        Dim i As Integer = 0
        Do Until i = FG2.Rows
            If FG2.get_TextMatrix(i, 0) <> "0" Then
                With rs
                    ' The query text is the same on every pass because it is built from the whole
                    ' cusNameFilter, so each ticked row appends the full ID list again.
                    MDConnection.LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID " & " FROM         dbo.AP_Airline_Bill INNER JOIN " & " dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & cusNameFilter & "  ", rs)

                    If .RecordCount > 0 Then
                        Do While Not .EOF
                            ' od makes the first ID open with AND in cusIdFilter and with WHERE in
                            ' TextBox1, and later IDs add OR. Example: IDs C1 and C2 give "AND
                            ' Cus_ID=N'C1' OR Cus_ID=N'C2'".
                            If od = 0 Then
                                cusIdFilter = cusIdFilter & "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                txtcus_ID.Text = cusIdFilter
                                TextBox1.Text = TextBox1.Text & " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "

                            ElseIf od = 1 Then
                                cusIdFilter = cusIdFilter & "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                txtcus_ID.Text = cusIdFilter
                                TextBox1.Text = TextBox1.Text & " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                od = 0

                            End If
                            .MoveNext()
                        Loop
                    End If
                End With
            End If
            i = i + 1
        Loop
    End Sub
    Private Sub FG2_KeyUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ' ch_cmb is set first so that an unticked row clears CheckBox1 without Check_ALL_CUS
        ' wiping the other ticks; the name filter is built before the ID search because the search
        ' reads cusNameFilter.
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_MouseUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_SelChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Applies the select-all state, then rebuilds both filters in the order they depend on
        ' each other.
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
    Private Sub Check_ALL_CUS()


        Dim i As Integer = 0
        ' Uses the same ch_cmb rule as cmbMain_Cus_all: a user uncheck clears every FG2 tick, and
        ' a code uncheck keeps them.
        If CheckBox1.Checked = True Then
            Do Until i = FG2.Rows
                FG2.set_TextMatrix(i, 0, "1")

                i = i + 1
            Loop
            ch_cmb = 0
        ElseIf CheckBox1.Checked = False Then
            If ch_cmb = 0 Then

                i = 0
                Do Until i = FG2.Rows
                    FG2.set_TextMatrix(i, 0, "0")

                    i = i + 1
                Loop
            Else
                ch_cmb = 1
            End If
        End If
    End Sub

    Private Sub FG_SEARCH_SelChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FG_SEARCH.SelChange

    End Sub

    Private Sub rdo_By_Cus_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        ' Mirrors rdo_All_Cus_CheckedChanged so either button keeps the group boxes in step.
        If rdo_All_Cus.Checked = True Then
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
        ElseIf rdo_By_Cus.Checked = True Then
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        End If
    End Sub

    Private Sub Button4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Blanks the shared SQLQUERY before Inst and ADD_Header run.
        SQLQUERY = "  "
        Call Inst()
        Call ADD_Header()
    End Sub

    Private Sub load_data_to_print_report()
        Dim TYPE As String = ""

        If rdo_All_Cus.Checked = True Then
            TYPE = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            TYPE = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & cusIdFilter
        End If

        rs = New ADODB.Recordset
        With rs
            ' The CROSS JOINs pair every owing row with every AP_Airline_info and header row, so
            ' company and header columns repeat on each line. The Real_ subqueries scan the whole
            ' owing table with no link to the outer row, so they give the same totals on every
            ' row. Only Real_Price wraps its sums in ISNULL and yields 0 when there are no rows;
            ' the others yield NULL in that case.
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,  " & _
                                 " dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,  " & _
                                 " dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,  " & _
                                 " dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K, " & _
                                 " dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL," & _
                                 "dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid, " & _
                                 " dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,  " & _
                                 " dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,   " & _
                                 " ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,  " & _
                                 " (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U  " & _
                                 " FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN " & _
                                 " dbo.AP_Airline_info  CROSS JOIN  " & _
                                 "  dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            ' An empty result only shows a message; the recordset stays in rs.
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")


            End If
        End With
    End Sub

End Class
