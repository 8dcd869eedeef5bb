' Lets the user tick suppliers by name in grid FG2 and turns the ticks into SQL filter text that
' the financial statement export then uses. Load_SUB_CUS fills FG2 from the names in FG_SEARCH.
' Ticking rows in column 0, or ticking the select-all CheckBox1, rebuilds the name filter in
' txtSearch_cus_name first and then the ID filters in txtcus_ID and TextBox1, because the ID
' lookup reads the name filter. The field ch_cmb records whether the last change came from the
' grid (1) or from CheckBox1 (0), and this decides whether unticking CheckBox1 clears every row.
' Button5_Click checks that bills exist for the chosen period and customers, puts the period
' filter in SQLQUERY and runs the header, bill ID, update and report-loading steps.
Imports ADODB
Partial Public Class FrmRpt_Financial_statment
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds FG2 from scratch. For each row of FG_SEARCH it looks up suppliers whose Supp_nmL
    ''' exactly equals column 1, and adds one unticked row per match ("0" in column 0, the name in
    ''' column 1). A name that matches two suppliers therefore adds two rows.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        FG2.Rows = 0
        For j As Integer = 0 To FG_SEARCH.Rows - 1
            ' Single quotes are doubled so that a name containing an apostrophe stays inside the
            ' N'...' literal instead of ending it.
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(j, 1), "'", "''") & "'"
            With rs
                MDConnection.LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    While Not .EOF
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString())

                        .MoveNext()
                    End While
                ElseIf FG2.Rows = 0 Then
                    ' If nothing has matched so far, FG2 keeps one blank row instead of none.
                    ' Later misses leave FG2 alone once it has rows.
                    FG2.Rows = 1

                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' Writes a WHERE clause into txtSearch_cus_name from the ticked FG2 rows, meaning rows whose
    ''' column 0 is not "0". The first ticked name opens with WHERE and each later one adds OR, so
    ''' ticked rows A and C give WHERE ...='A' OR ...='C'. With nothing ticked, the text stays
    ''' empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim ch As Integer = 1
        txtSearch_cus_name.Text = ""
        For i As Integer = 0 To FG2.Rows - 1
            If FG2.TextMatrix(i, 0) <> "0" Then
                If ch = 0 Then
                    txtSearch_cus_name.Text &= "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "'   "
                ElseIf ch = 1 Then
                    txtSearch_cus_name.Text &= "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "' "
                    ch = 0
                End If
            Else
                ' An unticked row found while the change came from the grid (ch_cmb = 1) means
                ' "all" no longer holds, so CheckBox1 is cleared. Clearing it raises
                ' CheckedChanged, which rebuilds both filters itself. Because ch_cmb is still 1,
                ' Check_ALL_CUS keeps the ticks, and this pass then stops.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    CheckBox1.Checked = False : Exit Sub
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Turns the name filter into customer ID filters by joining AP_Airline_Bill to AP_Suppliers,
    ''' so it must run after SET_SQL_SEARCH_CUS_NAME. The query text depends only on
    ''' txtSearch_cus_name, not on row i. It therefore runs once per ticked row, and each run
    ''' appends its IDs again.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Dim ch As Integer = 1
        For i As Integer = 0 To FG2.Rows - 1
            If FG2.TextMatrix(i, 0) <> "0" Then
                With rs
                    MDConnection.LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        While Not .EOF
                            ' txtcus_ID starts with AND so it can follow an existing WHERE, while
                            ' TextBox1 starts its own WHERE; both join later IDs with OR. For IDs
                            ' 7 then 9, txtcus_ID becomes AND Cus_ID=N'7' OR Cus_ID=N'9'.
                            If ch = 0 Then
                                txtcus_ID.Text &= "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                                TextBox1.Text &= " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                            ElseIf ch = 1 Then
                                txtcus_ID.Text &= "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                                TextBox1.Text &= " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                                ch = 0
                            End If
                            .MoveNext()
                        End While
                    End If
                End With

            End If
        Next
    End Sub
    ''' <summary>
    ''' Grid edits set ch_cmb to 1 before rebuilding. This lets an unticked row clear CheckBox1
    ''' without Check_ALL_CUS wiping the other ticks.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
    Private Sub FG2_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent

        ch_cmb = 1

        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        ' Only the tick column 0 can be edited, by keyboard or mouse; the name column stays
        ' read-only.
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub
    ''' <summary>
    ''' The order matters: ticks are set or cleared first, then the name filter is built, then the
    ''' ID filter is built from it.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
    ''' <summary>
    ''' Ticking CheckBox1 marks every row "1" and sets ch_cmb to 0. Unticking clears every row only
    ''' when ch_cmb is 0, that is, when the user unticked the box. When SET_SQL_SEARCH_CUS_NAME
    ''' unticked it (ch_cmb 1), the row ticks stay. The counter a always equals i.
    ''' </summary>
    Private Sub Check_ALL_CUS()
        Dim a As Integer = 0
        If CheckBox1.Checked = True Then
            For i As Integer = 0 To FG2.Rows - 1
                FG2.TextMatrix(a, 0) = "1"
                a += 1
            Next
            ch_cmb = 0
        ElseIf CheckBox1.Checked = False Then
            If ch_cmb = 0 Then
                a = 0
                For i As Integer = 0 To FG2.Rows - 1
                    FG2.TextMatrix(a, 0) = "0"
                    a += 1
                Next
            Else
                ch_cmb = 1
            End If
        End If
    End Sub
    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange

    End Sub
    ''' <summary>
    ''' Runs whenever rdo_By_Cus is ticked or unticked, but reads rdo_All_Cus. For all customers it
    ''' marks every FG1 row 1 and disables Panel2; otherwise it sets every row to 0 and enables
    ''' Panel2.
    ''' </summary>
    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        If rdo_All_Cus.Checked = True Then
            For i As Integer = 0 To FG1.Rows - 1
                FG1.TextMatrix(i, 0) = 1
            Next
            Panel2.Enabled = False
        Else
            For i As Integer = 0 To FG1.Rows - 1
                FG1.TextMatrix(i, 0) = 0
            Next
            Panel2.Enabled = True
        End If

    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Blanks SQLQUERY, which Button5_Click otherwise fills with the period filter, before
        ' calling Inst and ADD_Header.
        SQLQUERY = "  "
        Call Inst()
        Call ADD_Header()
    End Sub
    Private Sub load_data_to_print_report()
        Dim sqlWhere As String = ""
        If rdo_All_Cus.Checked = True Then
            sqlWhere = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sqlWhere = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If
        rs = New ADODB.Recordset
        With rs
            ' The CROSS JOINs put the company fields of AP_Airline_info and the header fields of
            ' AP_Airline_Rpt_Header on every owing row. The Real_* subqueries are not tied to the
            ' outer row, so every row carries the same table-wide totals. Real_Price adds
            ' Total_Price for Plaid_Num 0 or 1 to Last_Unplaid for Plaid_Num 5, and each side is
            ' wrapped in ISNULL so an empty set counts as 0: for example, 300 plus no rows gives
            ' 300. The other three sums have no ISNULL and come back NULL when no row matches.
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            ' Testing <= 0 also catches the -1 that ADO reports when a cursor cannot count its
            ' rows.
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Else

            End If
        End With
    End Sub
    Private Sub load_data_to_Export_report()
        Dim sqlWhere As String = ""
        If rdo_All_Cus.Checked = True Then
            sqlWhere = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sqlWhere = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If
        rs = New ADODB.Recordset
        With rs
            ' Same query and the same empty check as load_data_to_print_report.
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Else

            End If
        End With
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With rs
            ' For all customers, the selection checks are skipped and the report steps run with a
            ' blank SQLQUERY. Both branches call ADD_Header, Load_BILL_ID, UPDATE_Bill_Plaid_ID
            ' and then the loader, in that order.
            If rdo_All_Cus.Checked = True Then
                SQLQUERY = "  "
                Call ADD_Header()
                Call Load_BILL_ID()
                Call UPDATE_Bill_Plaid_ID()
                Call load_data_to_Export_report()
            ElseIf rdo_By_Cus.Checked = True Then
                Dim ch As Integer = 0
                For j As Integer = 0 To FG2.Rows - 1
                    If FG2.TextMatrix(j, 0) <> "0" Then
                        ch += 1
                    End If
                Next
                ' No ticked row and no IDs asks the user to choose a customer first. Ticked rows
                ' that produced no IDs mean none of those suppliers has bills.
                If ch = 0 And txtcus_ID.Text = "" Then
                    MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")
                    Exit Sub
                ElseIf ch <> 0 And txtcus_ID.Text = "" Then
                    MsgBox("Data empty !!")
                    Exit Sub
                End If
                ' Each period option first checks for bills in that period for the chosen
                ' customers; txtcus_ID begins with AND, so it extends the date condition. It then
                ' stores the same period in SQLQUERY, without the customer part, for the later
                ' steps. Dates are sent as yyyy-MM-dd.
                If OptDuring.Checked = True Then
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)
                    Me.SQLQUERY = " WHERE    Date_Bill BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  "
                ElseIf OptMonth.Checked = True Then
                    ' The month option compares MONTH(Date_Bill) with dpMonth and DTmonth_from as
                    ' displayed, within the year shown in dpYear.
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)
                    Me.SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "
                ElseIf OptGrp.Checked = True Then
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)
                    Me.SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
                ElseIf Opt6month.Checked = True Then
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)
                    Me.SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
                ElseIf OptYear.Checked = True Then
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "' " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"
                End If
                ' The report steps run only when the check query found at least one bill.
                If .RecordCount > 0 Then
                    Call ADD_Header()
                    Call Load_BILL_ID()
                    Call UPDATE_Bill_Plaid_ID()
                    Call load_data_to_Export_report()
                ElseIf .RecordCount <= 0 Then
                    MsgBox("Data empty !!")
                    Exit Sub
                End If
            End If
        End With
    End Sub

    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim D As Date = Now
        ' This keeps today's day and month in the year before dpAllYear.
        D = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = D
        ' This is the first day of dpMonth's month, in dpYear's year for October to December and
        ' in dpAllYear's for the other months, parsed day-first.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        ' DTmonth_from copies dpMonth, so both ends of the month range start out equal.
        DTmonth_from.Value = dpMonth.Value
        ' DateDiff of a date with itself is 0. This line therefore takes the first day of
        ' DTmonth_from's month in dpFromDate's year, moves one month on and steps back a day:
        ' month 4 gives 1 April, then 1 May, then 30 April, the month's last day. CDate parses the
        ' month/year string using the current culture.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For i As Integer = 0 To FG1.Rows - 1
            FG1.TextMatrix(i, 0) = -1
        Next
    End Sub

    ''' <summary>
    ''' Clicking rdo_All_Cus sets column 0 of every FG1 row to -1, a different value from the 1 that
    ''' rdo_By_Cus_CheckedChanged writes.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        For i As Integer = 0 To FG1.Rows - 1
            FG1.TextMatrix(i, 0) = -1
        Next
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
