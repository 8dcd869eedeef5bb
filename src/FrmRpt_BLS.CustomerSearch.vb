' Lets the user pick suppliers for a billing report and turns that choice into SQL filter text.
' Names flow from FG1, through FG_SEARCH, into FG2, where each row has a tick column. The ticked
' FG2 rows become a supplier-name WHERE clause in txtSearch_cus_name. That clause is then turned
' into Cus_ID conditions in txtcus_ID and TextBox1, which Button5_Click appends to its period
' queries before running the report steps. The text boxes, the shared recordset rs and the ch_cmb
' flag carry state between the handlers, so SET_SQL_SEARCH_CUS_NAME must always run before
' SEARCH_CUS_ID_BY_CUS_NAME.
Imports ADODB
Partial Public Class FrmRpt_BLS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ticking copies every FG1 row into FG_SEARCH as "index&lt;TAB&gt;name"; the add test passes
    ''' because column 0 has just been set to "1". Unticking while ch_cmb is 0 clears the ticks, and
    ''' the add test right after the "0" write never passes, so FG_SEARCH ends empty. In both cases
    ''' FG2 is rebuilt from FG_SEARCH at the end.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(sender As Object, e As EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0
        If cmbMain_Cus_all.Checked = True Then
            ' Emptying FG_SEARCH first keeps a second tick from appending the whole list again.
            FG_SEARCH.Rows = 0
            Do While Not i = FG1.Rows
                FG1.TextMatrix(i, 0) = "1"
                If FG1.TextMatrix(i, 0) <> "0" Then
                    FG_SEARCH.AddItem(CStr(i) & vbTab & FG1.TextMatrix(i, 1))
                End If
                i = i + 1
            Loop
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            ' ch_cmb is 1 after a row-by-row edit in FG2; an untick then leaves FG1 and FG_SEARCH
            ' as they are.
            If ch_cmb = 0 Then
                i = 0
                FG_SEARCH.Rows = 0
                Do While Not i = FG1.Rows
                    FG1.TextMatrix(i, 0) = "0"
                    If FG1.TextMatrix(i, 0) <> "0" Then
                        FG_SEARCH.AddItem(CStr(i) & vbTab & FG1.TextMatrix(i, 1))
                    End If
                    i = i + 1
                Loop
            Else
                ch_cmb = 1
            End If
        End If
        Load_SUB_CUS()
    End Sub
    ''' <summary>
    ''' Rebuilds FG2 from scratch, adding one unticked row for each supplier whose Supp_nmL exactly
    ''' matches a name in FG_SEARCH column 1.
    ''' </summary>
    Private Sub Load_SUB_CUS()

        Dim i As Integer
        rs = New ADODB.Recordset
        FG2.Rows = 0
        For i = 0 To FG_SEARCH.Rows - 1
            ' Single quotes are doubled for the SQL literal, so the name O'Hara becomes
            ' N'O''Hara'.
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(i, 1), "'", "''") & "'"
            Call LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
            ' A name that matches several supplier rows adds several FG2 rows.
            If rs.RecordCount > 0 Then
                Do Until rs.EOF

                    FG2.AddItem("0" & vbTab & rs.Fields("Supp_nmL").Value.ToString)

                    rs.MoveNext()
                Loop
            ElseIf FG2.Rows = 0 Then
                ' When a name has no match and FG2 is still empty, one blank row is kept; later
                ' matches are appended after it.
                FG2.Rows = 1
            End If
        Next
    End Sub

    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim i As Integer
        ' Number_row 1 means no condition has been written yet. The first ticked row writes WHERE
        ' and sets it to 0, so later rows are joined with OR. With A and C ticked and B not, the
        ' text becomes WHERE ...=N'A' OR ...=N'C'.
        Dim Number_row As Integer = 1
        i = 0
        txtSearch_cus_name.Text = ""

        Do While Not i = FG2.Rows
            If FG2.TextMatrix(i, 0) <> "0" Then
                If Number_row = 0 Then

                    txtSearch_cus_name.Text &= "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "'   "
                ElseIf Number_row = 1 Then
                    txtSearch_cus_name.Text &= "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "' "
                    Number_row = 0
                End If
            Else
                ' An unticked row after a row-by-row edit, with the tick-all box still on,
                ' switches the box off and stops. That raises CheckBox1_CheckedChanged, which
                ' keeps the ticks (ch_cmb is 1) and runs this method again from empty text, now
                ' without the early exit.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    CheckBox1.Checked = False : Exit Sub
                End If
            End If
            i = i + 1
        Loop
    End Sub
    ''' <summary>
    ''' Builds two Cus_ID lists from the supplier-name clause. txtcus_ID starts with AND so it can
    ''' follow an existing WHERE; TextBox1 targets AP_Airline_plaid and starts with WHERE. With no
    ''' FG2 row ticked, both stay empty, and Button5_Click reads that as no selection.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        Dim i, Number_row As Integer
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Number_row = 1
        For i = 0 To FG2.Rows - 1
            If FG2.TextMatrix(i, 0) <> "0" Then
                ' The query text does not depend on i, so it runs once per ticked row. It returns
                ' one Cus_ID per matching bill, and every returned ID is appended on each pass.
                LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)
                If rs.RecordCount > 0 Then
                    Do Until rs.EOF
                        ' The first ID gets the AND/WHERE prefix and resets Number_row; each later
                        ' ID is prefixed with OR.
                        If Number_row = 0 Then
                            txtcus_ID.Text &= "  OR   Cus_ID=N'" & Replace(rs.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                            TextBox1.Text &= " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(rs.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                        ElseIf Number_row = 1 Then
                            txtcus_ID.Text &= "   AND    Cus_ID=N'" & Replace(rs.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                            TextBox1.Text &= " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(rs.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                            Number_row = 0
                        End If
                        rs.MoveNext()
                    Loop
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Setting ch_cmb to 1 marks a row-by-row edit, so a later untick of the tick-all box keeps
    ''' these ticks. The rebuild order matters because the second call reads the first one's text.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(sender As Object, e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' A mouse edit in FG2 rebuilds the filters the same way as a key edit.
    ''' </summary>
    Private Sub FG2_MouseUpEvent(sender As Object, e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_SelChange(sender As Object, e As EventArgs) Handles FG2.SelChange
        ' Only column 0, the tick column, can be edited; every other column is read-only, so the
        ' names fed into the SQL text cannot be typed over.
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' Updates the ticks first, then rebuilds both filter texts from the new ticks.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
    ''' <summary>
    ''' Ticking marks every FG2 row and sets ch_cmb to 0. Unticking clears every row only when
    ''' ch_cmb is 0, meaning the user switched the box off. When SET_SQL_SEARCH_CUS_NAME switched it
    ''' off after a single-row untick, ch_cmb is 1 and the remaining ticks stay.
    ''' </summary>
    Private Sub Check_ALL_CUS()
        Dim i As Integer = 0
        If CheckBox1.Checked = True Then

            Do While Not i = FG2.Rows
                FG2.TextMatrix(i, 0) = "1"

                i = i + 1
            Loop
            ch_cmb = 0
        ElseIf CheckBox1.Checked = False Then
            If ch_cmb = 0 Then
                i = 0
                Do While Not i = FG2.Rows
                    FG2.TextMatrix(i, 0) = "0"
                    i = i + 1
                Loop
            Else
                ch_cmb = 1
            End If
        End If

    End Sub
    Private Sub FG_SEARCH_SelChange(sender As Object, e As EventArgs) Handles FG_SEARCH.SelChange

    End Sub

    ''' <summary>
    ''' Fires when rdo_By_Cus turns on or off. The all-customers choice ticks every FG1 row and
    ''' disables Panel2; the per-customer choice unticks them and enables the panel.
    ''' </summary>
    Private Sub rdo_By_Cus_CheckedChanged(sender As Object, e As EventArgs) Handles rdo_By_Cus.CheckedChanged
        Dim l_search As Integer
        Dim search_2 As Integer
        If rdo_All_Cus.Checked = True Then
            For search_2 = 0 To FG1.Rows - 1 Step 1
                FG1.TextMatrix(search_2, 0) = 1
            Next
            Panel2.Enabled = False
        Else
            For l_search = 0 To FG1.Rows - 1 Step 1
                FG1.TextMatrix(l_search, 0) = 0

            Next
            Panel2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A blank SQLQUERY means no date filter for the following calls.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs)
        SQLQUERY = "  "

        Call Inst()
        Call ADD_Header()
    End Sub
    ''' <summary>
    ''' Loads the report rows into rs and shows a message when nothing comes back.
    ''' </summary>
    Private Sub load_data_to_print_report()
        Dim sqlpath As String = ""
        If rdo_All_Cus.Checked = True Then
            sqlpath = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sqlpath = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If

        rs = New ADODB.Recordset
        With rs
            ' The CROSS JOIN repeats each AP_Airline_Rpt_Owing row once for every AP_Airline_info
            ' row and every header row; with one row in each of those, there is one output row per
            ' owing row. The Real_* subqueries total the whole owing table, so every row carries
            ' the same totals. Real_Price wraps both parts in ISNULL so an empty group adds 0; the
            ' other three have no ISNULL and come back NULL when no row matches.
            Call LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U, " & _
                     "  dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U, " & _
                     "  dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec, " & _
                     "  dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K, " & _
                     " dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later," & _
                     "dbo.AP_Airline_Rpt_Owing.Last_Unplaid, " & _
                     " dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,  " & _
                     " dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,  " & _
                    "  ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid, " & _
                    "  (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U  " & _
                  " FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN " & _
                    " dbo.AP_Airline_info  CROSS JOIN   " & _
                    " dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            ' A RecordCount of -1, which ADO returns when the count is unknown, also falls into
            ' this branch.
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Else

            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs the same query as load_data_to_print_report, for the export path.
    ''' </summary>
    Private Sub load_data_to_Export_report()
        Dim sqlpath As String = ""
        If rdo_All_Cus.Checked = True Then
            sqlpath = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sqlpath = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If

        rs = New ADODB.Recordset
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U, " & _
                     "  dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U, " & _
                     "  dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec, " & _
                     "  dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K, " & _
                     " dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later," & _
                     "dbo.AP_Airline_Rpt_Owing.Last_Unplaid, " & _
                     " dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,  " & _
                     " dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,  " & _
                    "  ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid, " & _
                    "  (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U  " & _
                  " FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN " & _
                    " dbo.AP_Airline_info  CROSS JOIN   " & _
                    " dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Else

            End If
        End With
    End Sub
    ''' <summary>
    ''' For all customers, it runs the report steps in order with no date filter. For selected
    ''' customers, it first checks the selection, then probes AP_Airline_Bill with the chosen period
    ''' plus the Cus_ID conditions, and only runs the same steps when the probe finds bills.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs)

        With rs
            If rdo_All_Cus.Checked = True Then
                SQLQUERY = "  "
                Call ADD_Header()
                Call Load_BILL_ID()
                Call UPDATE_Bill_Plaid_ID()
                Call load_data_to_Export_report()
            ElseIf rdo_By_Cus.Checked = True Then
                Dim i As Integer
                Dim rows As Integer = 0
                ' Counts FG2 rows whose tick column is anything but "0".
                For i = 0 To FG2.Rows - 1
                    If FG2.TextMatrix(i, 0) <> "0" Then
                        rows = rows + 1
                    End If
                Next

                ' No ticks and no IDs means nothing was chosen. Ticks with no IDs means the chosen
                ' suppliers have no rows in AP_Airline_Bill.
                If rows = 0 And txtcus_ID.Text = "" Then
                    MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")
                    Return
                ElseIf rows <> 0 And txtcus_ID.Text = "" Then
                    MsgBox("Data empty !!")
                    Return
                End If


                ' Each period branch runs the probe with the customer conditions and stores the
                ' date filter alone in SQLQUERY. txtcus_ID begins with AND, so it extends the
                ' probe's WHERE.
                If OptDuring.Checked = True Then
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = " WHERE    Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  "

                ElseIf OptMonth.Checked = True Then
                    ' Filters on month numbers dpMonth through DTmonth_from within the year in
                    ' dpYear, all compared as text literals.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "

                ElseIf OptGrp.Checked = True Then
                    ' The group and six-month options both take their range from lblFromDate and
                    ' lblToDate, so the two branches build identical SQL.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"

                ElseIf Opt6month.Checked = True Then
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"

                ElseIf OptYear.Checked = True Then
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "' " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"
                End If

                ' Reads the count from whichever probe ran. If no period option is checked, no
                ' probe runs and the count comes from rs's earlier contents.
                If .RecordCount > 0 Then
                    Call ADD_Header()
                    Call Load_BILL_ID()
                    Call UPDATE_Bill_Plaid_ID()
                    Call load_data_to_Export_report()
                ElseIf .RecordCount <= 0 Then
                    MsgBox("Data empty !!")
                    Return

                End If

            End If

        End With

    End Sub


    Private Sub dpAllYear_ValueChanged(sender As Object, e As EventArgs) Handles dpAllYear.ValueChanged
        Dim bdate As DateTime = Now
        ' Takes today's day and month in the year before dpAllYear. For year N this gives N-1.
        bdate = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = bdate
        ' The first day of dpMonth's month, in dpYear's year for October to December and in
        ' dpAllYear's for the other months.
        dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        ' With both month pickers on the same month, the month-range option covers exactly one
        ' month until the user changes DTmonth_from.
        DTmonth_from.Value = dpMonth.Value
        ' DateDiff of a value with itself is 0, so this adds one month to the first of
        ' DTmonth_from's month in the from-date's year and subtracts a day. The result is the last
        ' day of that month, for example 29 for month 2 in a leap year.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))
    End Sub

    ''' <summary>
    ''' Writes -1, VB's numeric True, into every FG1 tick cell; the "&lt;&gt; "0"" tests elsewhere
    ''' count it as ticked.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs)
        Dim i As Integer
        For i = 0 To FG1.Rows - 1 Step 1
            FG1.TextMatrix(i, 0) = -1
        Next
    End Sub

    ''' <summary>
    ''' Clicking the all-customers option writes -1, the numeric True, into every FG1 tick cell.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(sender As Object, e As MouseEventArgs) Handles rdo_All_Cus.MouseClick
        Dim i As Integer
        For i = 0 To FG1.Rows - 1 Step 1
            FG1.TextMatrix(i, 0) = -1
        Next
    End Sub

    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button2_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub CrystalReportViewer1_Load(sender As Object, e As EventArgs)

    End Sub
End Class
