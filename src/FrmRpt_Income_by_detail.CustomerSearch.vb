' Lets the user tick suppliers and turns the ticks into SQL filter text kept in form controls,
' then checks and loads bill data for a report. Names in FG_SEARCH are looked up in AP_Suppliers
' and listed in FG2 with a tick column. Every grid edit or toggle of CheckBox1 rebuilds a
' supplier-name WHERE clause in txtSearch_cus_name, and from it the customer-ID conditions in
' txtcus_ID and TextBox1, always in that order. Button5_Click checks that bills exist in the
' chosen period for those IDs, sets the shared SQLQUERY date clause, then calls the header,
' bill-ID, update and load routines. The shared flag ch_cmb records whether the last change came
' from the grid (1) or the select-all box (0), so unchecking the box after a grid edit keeps
' individual ticks.
Imports VB = Microsoft.VisualBasic
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class FrmRpt_Income_by_detail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds FG2 from FG_SEARCH: for each name in FG_SEARCH column 1 it queries AP_Suppliers for
    ''' exactly that Supp_nmL and adds each hit as an unticked row, "0" in column 0 and the name in
    ''' column 1. Repeated supplier names give repeated rows.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        ' Clearing first means FG2 holds only rows found in this pass.
        FG2.Rows = 0
        For R As Integer = 0 To FG_SEARCH.Rows - 1 Step 1
            ' Doubling single quotes keeps a name containing an apostrophe inside the N'...'
            ' literal.
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(R, 1), "'", "''") & "'"
            With rs
                Call LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    Do While Not .EOF
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    Loop

                ElseIf FG2.Rows = 0 Then
                    ' Reached only when this lookup found nothing and FG2 is still empty, so a
                    ' search with no matches leaves one blank row; later matches are appended
                    ' after it.
                    FG2.Rows = 1

                End If

            End With

        Next


    End Sub
    ''' <summary>
    ''' Builds txtSearch_cus_name from ticked FG2 rows, meaning any column-0 value other than "0":
    ''' the first gives "WHERE AP_Suppliers.Supp_nmL=N'...'", each later one appends "OR ...". CK
    ''' stays 1 until the first ticked row. Example: ticks on A and C give WHERE ...=N'A' OR
    ''' ...=N'C'. With no ticks the text stays empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim CK As Integer = 1
        txtSearch_cus_name.Text = ""
        For Row As Integer = 0 To FG2.Rows - 1 Step 1
            If FG2.TextMatrix(Row, 0) <> "0" Then

                If CK = 0 Then
                    txtSearch_cus_name.Text &= "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(Row, 1), "'", "''") & "'   "

                ElseIf CK = 1 Then
                    txtSearch_cus_name.Text &= "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(Row, 1), "'", "''") & "' "
                    CK = 0
                End If

            Else
                ' An unticked row after a grid edit (ch_cmb = 1) while select-all is on means not
                ' every row is ticked, so the box is cleared. Setting Checked raises
                ' CheckedChanged, whose handler keeps the ticks because ch_cmb is 1 and rebuilds
                ' this filter in full; this outer pass then stops, leaving that rebuilt text.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    CheckBox1.Checked = False : Exit Sub
                End If
            End If

        Next


    End Sub
    ''' <summary>
    ''' For each ticked FG2 row, runs the bill-supplier join filtered by txtSearch_cus_name and
    ''' appends every returned Cus_ID to two filters: txtcus_ID, which starts with AND so it can
    ''' follow an existing WHERE condition, and TextBox1, a standalone WHERE on AP_Airline_plaid.
    ''' Example: IDs X then Y give txtcus_ID " AND Cus_ID=N'X' OR Cus_ID=N'Y'". Both stay empty when
    ''' nothing is ticked or nothing matches, which Button5_Click tests.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Dim CK As Integer = 1
        For Row As Integer = 0 To FG2.Rows - 1 Step 1
            If Not FG2.TextMatrix(Row, 0) = "0" Then
                With rs
                    ' Joining AP_Airline_Bill.Cus_ID to AP_Suppliers.Supp_ID means only suppliers
                    ' that have bills yield IDs.
                    Call LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN " & _
                                " dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & _
                                txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        Do While Not .EOF
                            If CK = 0 Then
                                txtcus_ID.Text &= "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                                TextBox1.Text &= " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "

                            ElseIf CK = 1 Then
                                txtcus_ID.Text &= "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                                TextBox1.Text &= " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "

                                CK = 0

                            End If
                            .MoveNext()
                        Loop
                    End If


                End With

            End If

        Next


    End Sub
    ''' <summary>
    ''' A key release marks the change as grid-driven and rebuilds both filters; the name filter
    ''' must be built first because the ID lookup reads it.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Same as the key handler, for mouse releases in FG2.
    ''' </summary>
    Private Sub FG2_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only the tick column accepts keyboard or mouse edits; any other column is made read-only, so
    ''' supplier names in column 1 cannot be typed over.
    ''' </summary>
    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub

    ''' <summary>
    ''' Runs for user clicks and for the programmatic uncheck in SET_SQL_SEARCH_CUS_NAME; tick
    ''' states are settled before both filters are rebuilt.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Checking ticks every row with "1" and sets ch_cmb to 0. Unchecking clears every tick only
    ''' when ch_cmb is 0, meaning the box itself was the last change; after a grid edit (ch_cmb = 1)
    ''' the individual ticks are left as they are.
    ''' </summary>
    Private Sub Check_ALL_CUS()

        If CheckBox1.Checked = True Then
            For R As Integer = 0 To FG2.Rows - 1 Step 1
                FG2.TextMatrix(R, 0) = "1"

            Next
            ch_cmb = 0
        ElseIf CheckBox1.Checked = False Then
            If ch_cmb = 0 Then
                For R As Integer = 0 To FG2.Rows - 1 Step 1
                    FG2.TextMatrix(R, 0) = "0"

                Next
            Else
                ch_cmb = 1
            End If

        End If
    End Sub

    ''' <summary>
    ''' Does nothing; FG_SEARCH is only read, by Load_SUB_CUS.
    ''' </summary>
    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange


    End Sub

    ''' <summary>
    ''' Fires when rdo_By_Cus becomes checked or unchecked. With rdo_All_Cus chosen, column 0 of
    ''' every FG1 row is set to 1 and Panel2 is disabled; otherwise column 0 is set to 0 and Panel2
    ''' enabled. The integers are converted to grid text on assignment.
    ''' </summary>
    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        If rdo_All_Cus.Checked = True Then
            For R As Integer = 0 To FG1.Rows - 1 Step 1
                FG1.TextMatrix(R, 0) = 1
            Next
            Panel2.Enabled = False
        Else
            For R As Integer = 0 To FG1.Rows - 1 Step 1
                FG1.TextMatrix(R, 0) = 0
            Next
            Panel2.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' Blanks the shared SQLQUERY, so no date clause is in effect, before Inst and ADD_Header run.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SQLQUERY = "  "
        Call Inst()
        Call ADD_Header()
    End Sub


    ''' <summary>
    ''' Loads into the shared rs every AP_Airline_Rpt_Owing row, cross-joined with every
    ''' AP_Airline_info and AP_Airline_Rpt_Header row and ordered by Bill_ID; with one row in each
    ''' of those two tables, each owing row appears once.
    ''' </summary>
    Private Sub load_data_to_print_report()
        Dim sql As String = ""
        If rdo_All_Cus.Checked = True Then
            sql = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sql = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If

        rs = New ADODB.Recordset
        With rs
            ' Real_Price adds Total_Price summed over Plaid_Num '1' or '0' to Last_Unplaid summed
            ' over Plaid_Num '5', each taken as 0 when no rows match: totals of 100 and 50 plus 30
            ' give 180. Real_Unplaid, Real_Price_U and Real_Unplaid_U have no ISNULL and are NULL
            ' when nothing matches. Each total spans the whole table and repeats on every row.
            Call LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,  " & _
            " dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,  " & _
            " dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,  " & _
            " dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  " & _
            "dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later," & _
            "dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,  " & _
            " dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,   " & _
            " ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price," & _
            "(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,  " & _
            " (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U" & _
            "   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header " & _
            "  ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            ' An empty result only shows a message; rs still holds the empty recordset.
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")

            End If

        End With



    End Sub
    ''' <summary>
    ''' Runs the same query and empty-result message as load_data_to_print_report; this is the
    ''' loader that Button5_Click calls.
    ''' </summary>
    Private Sub load_data_to_Export_report()
        Dim sql As String = ""
        If rdo_All_Cus.Checked = True Then
            sql = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sql = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If
        rs = New ADODB.Recordset
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,  " & _
            " dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,  " & _
            " dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,  " & _
            " dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  " & _
            "dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later," & _
            "dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,  " & _
            " dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,   " & _
            " ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price," & _
            "(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,  " & _
            " (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U" & _
            "   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header " & _
            "  ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")

            End If

        End With
    End Sub

    ''' <summary>
    ''' All customers: blank SQLQUERY, then header, bill IDs, update and load, in that order. By
    ''' customer: validates the selection, probes for bills in the chosen period, and runs the same
    ''' four steps only if any are found.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With rs

            If rdo_All_Cus.Checked = True Then
                SQLQUERY = "  "
                Call ADD_Header()
                Call Load_BILL_ID()
                Call UPDATE_Bill_Plaid_ID()
                Call load_data_to_Export_report()
            ElseIf rdo_By_Cus.Checked = True Then

                ' VVV counts ticked FG2 rows.
                Dim VVV As Integer = 0
                For R As Integer = 0 To FG2.Rows - 1 Step 1
                    If Not FG2.TextMatrix(R, 0) = "0" Then
                        VVV = VVV + 1
                    End If

                Next

                ' Nothing ticked and no IDs prompts the user to choose customers; ticks without
                ' IDs means the ticked suppliers have no bills. A non-empty txtcus_ID goes on even
                ' when VVV is 0.
                If VVV = 0 And txtcus_ID.Text = "" Then
                    MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")
                    Exit Sub

                ElseIf VVV <> 0 And txtcus_ID.Text = "" Then
                    MsgBox("Data empty !!")
                    Exit Sub
                End If


                ' Each period option runs a probe on AP_Airline_Bill with txtcus_ID appended after
                ' the date condition, and stores only the date condition in SQLQUERY for the later
                ' steps. Dates are sent as yyyy-MM-dd and BETWEEN includes both ends.
                If OptDuring.Checked = True Then
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & _
                                                                         Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & _
                                                                         Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = " WHERE    Date_Bill BETWEEN '" & _
                                                          Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & _
                                                          Format(dpToDate.Value, "yyyy-MM-dd") & "'  "
                ElseIf OptMonth.Checked = True Then
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & _
                                                                         dpMonth.Text & "' AND '" & _
                                                                         DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & _
                                                                         dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & _
                                 dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "
                ElseIf OptGrp.Checked = True Then
                    ' lblFromDate and lblToDate are parsed by CDate under the current culture,
                    ' which throws if the text is not a date; OptGrp and Opt6month use the same
                    ' two labels.
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & _
                                                                          Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & _
                                                                          Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & _
                                                                               Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
                ElseIf Opt6month.Checked = True Then
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & _
                                                                          Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & _
                                                                          Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)

                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & _
                                                                       Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"

                ElseIf OptYear.Checked = True Then
                    ' The year filter compares YEAR(Date_Bill) with dpAllYear's text.
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill " & _
                                                         "WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & _
                                                         "' " & txtcus_ID.Text & "  ", rs)

                    SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"

                End If
                ' Only when the probe returns bills do the report steps run, in the same order as
                ' the all-customers branch.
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
    ''' Runs whenever dpAllYear changes and recomputes dpYear and the dpFromDate to dpToDate range
    ''' used by the OptDuring filter in Button5_Click.
    ''' </summary>
    Private Sub dpAllYear_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim D As DateTime
        D = Now
        ' dpYear gets today's date in the year before dpAllYear.
        D = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)

        dpYear.Value = D
        ' From date is day 1 of dpMonth's month, in dpYear's year for October to December and in
        ' dpAllYear's for the other months, parsed day-first.
        dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        ' Copying dpMonth makes the to date fall in the from date's month. Example: month 11 with
        ' dpAllYear in year Y gives from 1 November of Y-1 and to 30 November of Y-1.
        DTmonth_from.Value = dpMonth.Value
        ' DateDiff of a value with itself is 0, so this takes the first of DTmonth_from's month in
        ' the from date's year, adds one month and steps back a day, giving that month's last day,
        ' e.g. 28 for month 2 in a non-leap year. The "M/yyyy" string is parsed with the current
        ' culture.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, VB.FirstDayOfWeek.Sunday, VB.FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))

    End Sub

    ''' <summary>
    ''' Writes -1 into column 0 of every FG1 row.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For R As Integer = 0 To FG1.Rows - 1 Step 1
            FG1.TextMatrix(R, 0) = -1
        Next
    End Sub

    ''' <summary>
    ''' Does the same as Button2_Click, on a mouse click of rdo_All_Cus; choosing that option by
    ''' keyboard does not run it.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        For R As Integer = 0 To FG1.Rows - 1 Step 1
            FG1.TextMatrix(R, 0) = -1
        Next
    End Sub


    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

End Class
