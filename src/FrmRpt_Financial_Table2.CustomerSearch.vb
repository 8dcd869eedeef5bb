' Filters customers and loads report data for a financial report form built on three flex grids.
' Rows of FG1 whose column 0 is not "0" are copied into FG_SEARCH; Load_SUB_CUS then looks each
' name up in AP_Suppliers and lists the matches in FG2, unticked. Ticks in FG2 are turned into a
' supplier-name WHERE clause in txtSearch_cus_name, and SEARCH_CUS_ID_BY_CUS_NAME runs that clause
' to build Cus_ID conditions in txtcus_ID and TextBox1. The ch_cmb field is shared by the tick
' handlers: it tells a user unticking an "all" box (clear every tick) apart from an untick forced
' by code after one row was unticked (keep the ticks). Button5_Click checks that bills exist for
' the chosen period and customers, sets SQLQUERY to the date condition and runs the header, bill
' and report-loading steps.
Partial Public Class FrmRpt_Financial_Table2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ticking writes "1" into column 0 of every FG1 row, so every row is copied to FG_SEARCH as
    ''' its index and column 1 text. Unticking with ch_cmb 0 writes "0" into every row and leaves
    ''' FG_SEARCH empty. Unticking with ch_cmb 1 leaves the ticks and FG_SEARCH as they were.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            Do While i <> FG1.Rows
                FG1.set_TextMatrix(i, 0, "1")
                ' This test runs straight after the write of "1", so in this branch it always
                ' holds and every row is copied.
                If FG1.get_TextMatrix(i, 0) <> "0" Then
                    FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                End If
                i = i + 1
            Loop
            ' 0 records that the all-ticked state came from this box, so a later untick by the
            ' user clears every row.
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            If ch_cmb = 0 Then
                i = 0
                FG_SEARCH.Rows = 0
                Do While i <> FG1.Rows
                    FG1.set_TextMatrix(i, 0, "0")
                    ' The cell was just set to "0", so this never adds a row and FG_SEARCH stays
                    ' empty after the loop.
                    If FG1.get_TextMatrix(i, 0) <> "0" Then
                        FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                    End If
                    i = i + 1
                Loop
            Else
                ch_cmb = 1
            End If

        End If
        ' FG2 is rebuilt on every change. Its new rows start at "0", so any ticks already made in
        ' FG2 are dropped.
        Call Load_SUB_CUS()
    End Sub
    ''' <summary>
    ''' Each FG_SEARCH row is looked up by exact Supp_nmL, and every match is appended to FG2 as "0"
    ''' plus the name. Apostrophes are doubled inside the N'...' literal, so a name such as A'B is
    ''' matched as N'A''B'.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        FG2.Rows = 0
        Dim i As Integer = 0
        Do While i <> FG_SEARCH.Rows
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.get_TextMatrix(i, 1), "'", "''") & "'"
            With rs
                Call LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    Do While .EOF = False
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    Loop
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1
                End If
            End With
            i = i + 1
        Loop
    End Sub
    ''' <summary>
    ''' j starts at 1, so the first ticked FG2 row opens the clause with WHERE and each later ticked
    ''' row adds OR. For example, ticks on rows 0 and 2 give "WHERE ...=N'A' OR ...=N'C'". With no
    ''' ticks the text stays empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim i, j As Integer
        i = 0 : j = 1
        txtSearch_cus_name.Text = ""
        Do While i <> FG2.Rows
            If FG2.get_TextMatrix(i, 0) <> "0" Then
                If j = 0 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text & "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(i, 1), "'", "''") & "'   "
                ElseIf j = 1 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text & "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(i, 1), "'", "''") & "' "
                    j = 0
                End If
            Else
                ' Setting CheckBox1.Checked to False while it was checked raises its
                ' CheckedChanged handler. That handler rebuilds both filter texts from all the
                ' ticks, so this pass ends there.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    CheckBox1.Checked = False : Exit Sub
                End If

            End If
            i = i + 1
        Loop
    End Sub
    ''' <summary>
    ''' Runs the name clause against AP_Airline_Bill joined to AP_Suppliers and turns each returned
    ''' Cus_ID into two condition strings. txtcus_ID opens with AND so it can follow an existing
    ''' WHERE, as in Button5_Click, while TextBox1 opens with its own WHERE on AP_Airline_plaid. J
    ''' is shared by both strings, so the first ID opens both and later IDs add OR to both.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        ' Both strings are cleared first, so each call rebuilds them only from the current ticks.
        txtcus_ID.Text = "" : TextBox1.Text = ""
        Dim J As Integer = 1
        Dim i As Integer = 0
        Do While i <> FG2.Rows
            ' The query runs once for each ticked row, each time with the full name clause. Rows
            ' that are not ticked run nothing, so with no ticks both strings stay empty.
            If FG2.get_TextMatrix(i, 0) <> "0" Then
                With rs
                    Call LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)

                    If .RecordCount > 0 Then
                        Do While .EOF = False
                            If J = 0 Then
                                txtcus_ID.Text = txtcus_ID.Text & "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text = TextBox1.Text & " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                            ElseIf J = 1 Then
                                txtcus_ID.Text = txtcus_ID.Text & "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text = TextBox1.Text & " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                J = 0
                            End If
                            .MoveNext()
                        Loop
                    End If
                End With

            End If
            i = i + 1

        Loop
    End Sub
    Private Sub FG2_KeyUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ' Setting ch_cmb to 1 marks this as a single-row edit, so if SET_SQL_SEARCH_CUS_NAME
        ' unticks CheckBox1 the other ticks survive. The name clause must be rebuilt before the ID
        ' search, which reads it.
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
    Private Sub FG2_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ' Same sequence as the key handler, for ticks made with the mouse.
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        ' Only the tick column can be edited; the names in column 1 stay read-only.
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

        ' Order matters: the ticks are set or cleared first, and then the name clause and the ID
        ' strings are rebuilt from them.
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
    ''' <summary>
    ''' Ticking CheckBox1 writes "1" into every FG2 row. Unticking clears every row only when ch_cmb
    ''' is 0, that is, when the user unticked it.
    ''' </summary>
    Private Sub Check_ALL_CUS()
        Dim i As Integer = 0
        If CheckBox1.Checked = True Then

            Do While i <> FG2.Rows
                FG2.set_TextMatrix(i, 0, "1")
                i = i + 1
            Loop
            ' 0 lets a later untick of CheckBox1 by the user clear every row.
            ch_cmb = 0
        ElseIf CheckBox1.Checked = False Then
            If ch_cmb = 0 Then
                i = 0

                Do While i <> FG2.Rows
                    FG2.set_TextMatrix(i, 0, "0")
                    i = i + 1
                Loop
            Else
                ' The box was unticked by code after a single row was unticked, so the ticks are
                ' left as they are.
                ch_cmb = 1
            End If

        End If
    End Sub
    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange

    End Sub

    ''' <summary>
    ''' CheckedChanged fires for rdo_By_Cus both when it turns on and when it turns off, and the
    ''' handler reads rdo_All_Cus. For all customers it ticks every FG1 row and disables Panel2;
    ''' otherwise it clears every tick and enables Panel2.
    ''' </summary>
    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        Dim i As Integer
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

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SQLQUERY is set to blank spaces, with no condition, before Inst and ADD_Header run.
        SQLQUERY = "  "
        Inst()
        Call ADD_Header()
    End Sub
    ''' <summary>
    ''' Loads every owing row into rs, cross joined with AP_Airline_info and AP_Airline_Rpt_Header
    ''' so each row carries the company and header columns. The row count is the product of the
    ''' three table sizes, for example 12 owing rows, 1 info row and 1 header row give 12 rows.
    ''' </summary>
    Private Sub load_data_to_print_report()
        Dim Query_CUS As String = ""

        If rdo_All_Cus.Checked = True Then
            Query_CUS = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            Query_CUS = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If
        Me.rs = New ADODB.Recordset
        With rs
            ' The Real_ totals come from subqueries over the whole owing table, not per row.
            ' Real_Price adds Total_Price for Plaid_Num '1' or '0' to Last_Unplaid for Plaid_Num
            ' '5', so rows of 100 (0), 50 (1) and 30 (5) give 180. Only Real_Price is wrapped in
            ' ISNULL; the other three are NULL when no row matches.
            Call LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            ' Using <= 0 also treats an ADO RecordCount of -1 as empty.
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Else
            End If
        End With
    End Sub
    ''' <summary>
    ''' Uses the same query and empty check as load_data_to_print_report; the result is left in the
    ''' form's rs field.
    ''' </summary>
    Private Sub load_data_to_Export_report()
        Dim Query_CUS As String = ""

        If rdo_All_Cus.Checked = True Then
            Query_CUS = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            Query_CUS = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If
        Me.rs = New ADODB.Recordset
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Else
            End If

        End With
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With rs
            ' For all customers, no customer or date check is made: SQLQUERY is blanked and the
            ' four steps run directly, in this order.
            If rdo_All_Cus.Checked = True Then
                SQLQUERY = "  "

                Call ADD_Header()
                Call Load_BILL_ID()
                Call UPDATE_Bill_Plaid_ID()
                Call load_data_to_Export_report()
            ElseIf rdo_By_Cus.Checked = True Then
                Dim ch_Cus As Integer = 0
                Dim i As Integer = 0
                ' Counts the FG2 rows whose column 0 is not "0", that is, the ticked customers.
                While i <> FG2.Rows
                    If FG2.get_TextMatrix(i, 0) <> "0" Then
                        ch_Cus = ch_Cus + 1
                    End If
                    i = i + 1
                End While
                ' No ticks and no IDs shows a prompt to choose customers first. Ticks without IDs
                ' means the name search returned no Cus_ID, so the run stops with "Data empty".
                If ch_Cus = 0 And txtcus_ID.Text = "" Then
                    MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")
                    Exit Sub
                ElseIf ch_Cus <> 0 And txtcus_ID.Text = "" Then
                    MsgBox("Data empty !!")
                    Exit Sub

                End If
                ' Each period option runs a check query with its date condition followed by
                ' txtcus_ID, which opens with AND, for example "WHERE Date_Bill BETWEEN 'from' AND
                ' 'to' AND Cus_ID=N'A' OR Cus_ID=N'B'". SQLQUERY keeps only the date condition,
                ' formatted yyyy-MM-dd.
                If OptDuring.Checked = True Then
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = " WHERE    Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  "
                ElseIf OptMonth.Checked = True Then
                    ' Month mode compares MONTH(Date_Bill) with the text of the two month pickers
                    ' and fixes the year from dpYear's text.
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "
                ElseIf OptGrp.Checked = True Then
                    ' Group mode, like six-month mode below, takes its range by parsing the text
                    ' of lblFromDate and lblToDate.
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
                ElseIf Opt6month.Checked = True Then
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
                ElseIf OptYear.Checked = True Then
                    ' Year mode matches only the year, taken from dpAllYear's text.
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "' " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"

                End If
                ' rs now holds the check query's result, so the report steps run only when at
                ' least one bill matched.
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

    ''' <summary>
    ''' The year picker sets dpYear to today's date one year earlier (year N gives N-1).
    ''' </summary>
    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim dtToday As Date = Now

        dtToday = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)

        dpYear.Value = dtToday
        ' The from-date is the first of dpMonth's month. Months 1 to 9 take dpAllYear's year and
        ' months 10 to 12 take dpYear's, which is one year earlier: picking year N with month 11
        ' builds "1/11/" and N-1, while month 3 builds "1/03/" and N.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        ' The end date below is computed from this copy of the month.
        DTmonth_from.Value = dpMonth.Value
        ' DateDiff of a value with itself is 0, so this takes the first of DTmonth_from's
        ' month in the from-date's year, adds one month and steps back a day. That gives the
        ' month's last day, for example 29 for February in a leap year.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        For i = 0 To FG1.Rows - 1
            ' Writes -1, which differs from "0", the value the tick tests on column 0 treat as
            ' unticked.
            FG1.set_TextMatrix(i, 0, -1)
        Next

    End Sub

    Private Sub rdo_All_Cus_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        Dim i As Integer
        For i = 0 To FG1.Rows - 1
            ' Same write as Button2_Click, run when the all-customers option is clicked with the
            ' mouse.
            FG1.set_TextMatrix(i, 0, -1)
        Next
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
