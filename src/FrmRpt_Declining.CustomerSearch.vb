Partial Public Class FrmRpt_Declining
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds FG_SEARCH from the marks in column 0 of FG1, then refreshes FG2 through
    ''' Load_SUB_CUS. Checking the box marks every FG1 row "1" and copies each row as
    ''' "index&lt;tab&gt;name" into FG_SEARCH. Unchecking clears the marks only when ch_cmb is 0.
    ''' When ch_cmb is not 0, the uncheck came after the user edited single rows, so the marks are
    ''' kept.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0

            ' The mark is set to "1" just before the test, so every FG1 row is copied into
            ' FG_SEARCH. With 3 rows, FG_SEARCH gets "0<tab>name0" through "2<tab>name2".
            While (i <> FG1.Rows)
                FG1.TextMatrix(i, 0) = "1"
                If Not FG1.TextMatrix(i, 0) = "0" Then
                    FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
                End If
                i = i + 1
            End While
            ' Resetting ch_cmb to 0 makes a later plain uncheck clear all marks again.
            ch_cmb = 0
        Else
            If Not cmbMain_Cus_all.Checked Then
                If ch_cmb = 0 Then
                    i = 0
                    FG_SEARCH.Rows = 0

                    ' Each mark is set to "0" before the test, so nothing is added and FG_SEARCH
                    ' stays empty. As a result, Load_SUB_CUS below leaves FG2 empty.
                    While (i <> FG1.Rows)
                        FG1.TextMatrix(i, 0) = "0"
                        If Not FG1.TextMatrix(i, 0) = "0" Then
                            FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
                        End If
                        i = i + 1
                    End While
                Else
                    ch_cmb = 1
                End If
            End If
        End If
        Load_SUB_CUS()
    End Sub

    ''' <summary>
    ''' Fills FG2 with one unmarked row for each supplier whose Supp_nmL exactly equals a name in
    ''' column 1 of FG_SEARCH. Single quotes in the name are doubled so the value stays inside its
    ''' N'...' Unicode literal. A name shared by two suppliers yields two FG2 rows.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        FG2.Rows = 0
        Dim P As Integer = 0
        While (P <> FG_SEARCH.Rows)
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(P, 1), "'", "''") & "'"

            With rs
                LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    While Not .EOF
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    End While
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1
                End If
            End With
            P = P + 1
        End While
    End Sub
    ''' <summary>
    ''' Turns the marked FG2 rows into a supplier-name filter held in txtSearch_cus_name. The first
    ''' marked row opens with WHERE and every later one adds OR. For example, marks on A and B give
    ''' "WHERE AP_Suppliers.Supp_nmL=N'A' OR AP_Suppliers.Supp_nmL=N'B'". With nothing marked, the
    ''' text stays empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim A As Integer = 0
        Dim b As Integer = 1
        txtSearch_cus_name.Text = ""
        While A <> FG2.Rows
            If FG2.TextMatrix(A, 0) <> "0" Then
                If b = 0 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text & _
                    "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(A, 1), "'", "''") & "'   "
                ElseIf b = 1 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text & _
                    "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(A, 1), "'", "''") & "' "
                    b = 0
                End If
            Else
                ' An unmarked row after a manual edit (ch_cmb = 1) clears CheckBox1. Its handler
                ' runs Check_ALL_CUS while ch_cmb is 1, so the other marks survive, and it
                ' rebuilds this filter itself. That is why this pass exits at once.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    CheckBox1.Checked = False : Exit Sub
                End If

            End If

            A = A + 1
        End While
    End Sub
    ''' <summary>
    ''' Collects the Cus_ID values of bills whose supplier matches txtSearch_cus_name into two
    ''' filters. txtcus_ID is appended after other conditions, so its first ID opens with AND.
    ''' TextBox1 opens with WHERE on AP_Airline_plaid.Cus_ID. Later IDs add OR in both. For example,
    ''' IDs 7 and 9 give "AND Cus_ID=N'7' OR Cus_ID=N'9'". SET_SQL_SEARCH_CUS_NAME must run first.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Dim Q As Integer = 1
        Dim A As Integer = 0
        While A <> FG2.Rows
            If FG2.TextMatrix(A, 0) <> "0" Then
                With rs
                    ' The query reads the combined name filter, not the current row's name, and
                    ' runs once for each marked row.
                    LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        While Not .EOF
                            ' Q holds its value across rows and records, so only the very first ID
                            ' found gets the AND/WHERE prefix.
                            If Q = 0 Then
                                txtcus_ID.Text = txtcus_ID.Text & "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "

                                TextBox1.Text = TextBox1.Text & " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "

                            ElseIf Q = 1 Then
                                txtcus_ID.Text = txtcus_ID.Text & "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "

                                TextBox1.Text = TextBox1.Text & " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                Q = 0
                            End If
                            .MoveNext()
                        End While
                    End If
                End With
            End If

            A = A + 1
        End While
    End Sub
    Private Sub FG2_KeyUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ' ch_cmb is set before the rebuild so that unmarking one row clears CheckBox1 without
        ' clearing the other marks.
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only column 0, the mark column, can be edited. Names in the other columns stay read-only.
    ''' </summary>
    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' The marks must change before the two filters are rebuilt from them.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
    ''' <summary>
    ''' Marks every FG2 row "1" when CheckBox1 is checked. On uncheck, it clears the marks only if
    ''' ch_cmb is 0, that is, when the user unchecked the box directly rather than through a
    ''' single-row edit.
    ''' </summary>
    Private Sub Check_ALL_CUS()
        Dim i As Integer = 0
        If CheckBox1.Checked = True Then
            While (i <> FG2.Rows)
                FG2.TextMatrix(i, 0) = "1"
                i = i + 1
            End While

            ch_cmb = 0
        Else
            If CheckBox1.Checked = False Then
                If ch_cmb = 0 Then
                    i = 0

                    While (i <> FG2.Rows)
                        FG2.TextMatrix(i, 0) = "0"
                        i = i + 1
                    End While
                Else
                    ch_cmb = 1
                End If
            End If
        End If

    End Sub

    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange

    End Sub

    ''' <summary>
    ''' This runs whenever rdo_By_Cus changes in either direction, and it decides from rdo_All_Cus.
    ''' All customers marks every FG1 row and disables Panel2. The other choice clears the marks and
    ''' enables Panel2. The integers are stored in the grid as "1" and "0".
    ''' </summary>
    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        If rdo_All_Cus.Checked Then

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
        SQLQUERY = "  "
        Inst()
        ADD_Header()

    End Sub
    ''' <summary>
    ''' Loads every AP_Airline_Rpt_Owing row cross-joined with AP_Airline_info and
    ''' AP_Airline_Rpt_Header, so each owing row repeats once per info × header pair. The Real_*
    ''' subqueries total the whole table and are the same on every row.
    ''' </summary>
    Private Sub load_data_to_print_report()

        Dim sql_query_1 As String = ""

        If rdo_All_Cus.Checked Then
            sql_query_1 = "   "
        ElseIf rdo_By_Cus.Checked Then
            sql_query_1 = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If

        rs = New ADODB.Recordset
        With rs
            ' Real_Price adds Total_Price where Plaid_Num is '0' or '1' to Last_Unplaid where it
            ' is '5', with ISNULL making a missing group count as 0. For example, 100 + 50 + 30
            ' gives 180. The other three totals have no ISNULL, so they are null when no row
            ' matches.
            LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs the same query as load_data_to_print_report and leaves the result in rs for the caller.
    ''' </summary>
    Private Sub load_data_to_Export_report()

        Dim sql_query_1 As String = ""

        If rdo_All_Cus.Checked Then
            sql_query_1 = "   "
        ElseIf rdo_By_Cus.Checked Then
            sql_query_1 = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If

        rs = New ADODB.Recordset
        With rs
            LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            End If
        End With
    End Sub
    ''' <summary>
    ''' In by-customer mode, A counts the marked FG2 rows. No marks and no IDs shows a prompt. Marks
    ''' whose bills gave no IDs show "Data empty !!". Otherwise a bill lookup for the chosen period,
    ''' narrowed by txtcus_ID, decides whether the export steps run.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        With rs
            If rdo_All_Cus.Checked Then
                SQLQUERY = "  "
                ADD_Header()
                Load_BILL_ID()
                UPDATE_Bill_Plaid_ID()
                Call load_data_to_Export_report()
            ElseIf rdo_By_Cus.Checked Then
                Dim A, i As Integer
                A = 0
                i = 0
                While (i <> FG2.Rows)
                    If FG2.TextMatrix(i, 0) <> "0" Then
                        A = A + 1
                    End If
                    i = i + 1
                End While
                If A = 0 And txtcus_ID.Text = "" Then
                    MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")

                ElseIf A <> 0 And txtcus_ID.Text = "" Then
                    MsgBox("Data empty !!")
                Else

                    If OptDuring.Checked Then
                        LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)
                        ' SQLQUERY keeps only the period condition, without the customer IDs used
                        ' in the check above.
                        SQLQUERY = " WHERE    Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  "
                    ElseIf OptMonth.Checked Then
                        ' The month range runs from dpMonth to DTmonth_from within the year in
                        ' dpYear, using the controls' display text.
                        LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)
                        SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "

                    ElseIf OptGrp.Checked Then
                        ' This case and the next both take the range from the label texts, which
                        ' CDate parses before formatting.
                        LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)
                        SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"

                    ElseIf Opt6month.Checked Then
                        LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)
                        SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
                    ElseIf OptYear.Checked Then
                        LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "' " & txtcus_ID.Text & "  ", rs)
                        SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"
                    End If
                    If .RecordCount > 0 Then
                        ADD_Header()
                        Load_BILL_ID()
                        UPDATE_Bill_Plaid_ID()
                        Call load_data_to_Export_report()
                    ElseIf .RecordCount <= 0 Then
                        MsgBox("Data empty !!")

                    End If
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Sets dpYear to today's date moved into the year before the one chosen, so choosing year Y
    ''' gives a date in Y-1. dpFromDate becomes day 1 of dpMonth's month. For months 1–9 the year
    ''' comes from dpAllYear, and for months 10–12 from dpYear, so month 11 with Y chosen falls in
    ''' Y-1.
    ''' </summary>
    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim _
            DD As Date = Now
        DD = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = DD
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        DTmonth_from.Value = dpMonth.Value
        ' DateDiff of a value with itself is 0, so this moves one month past day 1 of
        ' DTmonth_from's month in dpFromDate's year and steps back one day. The result is that
        ' month's last day, for example day 29 for month 2 in a leap year.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))

    End Sub

    ''' <summary>
    ''' Stores -1 in every FG1 mark. The tests elsewhere compare against "0", so these rows count as
    ''' marked.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For i As Integer = 0 To FG1.Rows - 1

            FG1.TextMatrix(i, 0) = -1

        Next
    End Sub

    ''' <summary>
    ''' Marks every FG1 row with -1 when All customers is clicked.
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
