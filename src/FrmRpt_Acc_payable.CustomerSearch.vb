' Builds supplier filters for a payables report and loads the report data. Names listed in FG1 are
' copied into FG_SEARCH, and Load_SUB_CUS fills FG2 with the matching supplier names, each
' starting with a "0" mark. As the user marks FG2 rows, SET_SQL_SEARCH_CUS_NAME writes a name
' WHERE clause into txtSearch_cus_name. SEARCH_CUS_ID_BY_CUS_NAME then turns that clause into ID
' fragments in txtcus_ID and TextBox1, so the two must run in that order. Button5_Click reads
' those fragments with the chosen period, stores the date condition in SQLQUERY and loads the
' report, all through the shared recordset rs and the ch_cmb flag.
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports Excel = Microsoft.Office.Interop.Excel
Imports ADODB.Recordset
Imports System.Drawing.Printing
Partial Public Class FrmRpt_Acc_payable
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checking marks every FG1 row with "1" and copies its index and name into FG_SEARCH.
    ''' Unchecking clears all marks only when ch_cmb is 0, meaning the last change came from
    ''' select-all. After a manual edit (ch_cmb 1) the marks are kept. Either way FG2 is rebuilt
    ''' from FG_SEARCH.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            Do Until i = FG1.Rows
                ' The mark is written just before the test, so the test always passes here and
                ' every row is copied.
                FG1.TextMatrix(i, 0) = "1"
                If FG1.TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
                End If
                i = i + 1
            Loop
            ' Records that the current selection came from select-all, which lets a later uncheck
            ' clear it.
            ch_cmb = 0

        ElseIf cmbMain_Cus_all.Checked = False Then

            If ch_cmb = 0 Then
                i = 0
                FG_SEARCH.Rows = 0
                Do Until i = FG1.Rows
                    ' Because each row is set to "0" just before the test, nothing is added and
                    ' FG_SEARCH stays empty.
                    FG1.TextMatrix(i, 0) = "0"
                    If FG1.TextMatrix(i, 0) <> "0" Then
                        FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
                    End If
                    i = i + 1
                Loop
            Else : ch_cmb = 1
            End If
        End If
        Call Load_SUB_CUS()
    End Sub
    ''' <summary>
    ''' Rebuilds FG2 with one query per FG_SEARCH row. The query matches the name in column 1
    ''' exactly, and each hit is added with an unmarked "0" in column 0. A name can match several
    ''' suppliers, so one FG_SEARCH row may add several FG2 rows. When the first lookups find
    ''' nothing, FG2 gets one blank row instead of staying at zero rows.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        FG2.Rows = 0
        Dim i As Integer = 0
        Do Until i = FG_SEARCH.Rows
            ' Doubling apostrophes keeps a name such as O'Neil inside the literal. The N prefix
            ' makes it a Unicode literal.
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(i, 1), "'", "''") & "'"
            With rs
                Call LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    Do Until .EOF
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    Loop
                ElseIf FG2.Rows = 0 Then : FG2.Rows = 1
                End If
            End With
            i += 1
        Loop
    End Sub
    ''' <summary>
    ''' Joins every marked FG2 name into one clause. The first gets "WHERE" and later ones get "OR".
    ''' With rows A (marked), B (unmarked) and C (marked), the text is WHERE Supp_nmL=N'A' OR
    ''' Supp_nmL=N'C', each qualified by AP_Suppliers. If no row is marked, the text stays empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim i, ch As Integer
        i = 0 : ch = 1
        txtSearch_cus_name.Text = ""
        Do Until i = FG2.Rows

            If FG2.TextMatrix(i, 0) <> "0" Then

                If ch = 0 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text & "    OR  " & "AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "'   "
                ElseIf ch = 1 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text & "    WHERE  " & " AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "' "
                    ch = 0
                End If
            Else
                ' An unmarked row after a manual edit drops the "all" checkbox. Its CheckedChanged
                ' handler runs at once, keeps the marks because ch_cmb is 1, and rebuilds the
                ' clause. The Exit Sub stops this partial pass.
                If ch_cmb = 1 And CheckBox1.Checked Then

                    CheckBox1.Checked = False : Exit Sub
                End If
            End If
            i = i + 1
        Loop
    End Sub
    ''' <summary>
    ''' Runs the bill/supplier join filtered by the name clause and builds two ID filters from the
    ''' Cus_ID values it returns. txtcus_ID begins with AND so it can extend an existing WHERE.
    ''' TextBox1 begins with WHERE on AP_Airline_plaid. IDs 7 and 9 give "AND Cus_ID=N'7' OR
    ''' Cus_ID=N'9'" and "WHERE …Cus_ID=N'7' OR …Cus_ID=N'9'". With no marked rows, both stay empty.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Dim ch As Integer = 1
        Dim i As Integer = 0
        Do Until i = FG2.Rows
            If FG2.TextMatrix(i, 0) <> "0" Then
                With rs
                    ' The query text is the whole name clause and does not change with i, so each
                    ' marked row repeats the same lookup and appends its IDs again.
                    Call LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        Do Until .EOF
                            ' ch stays 0 after the first ID across all rows and passes, so only
                            ' the very first ID gets the AND/WHERE prefix.
                            If ch = 0 Then
                                txtcus_ID.Text = txtcus_ID.Text & "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text = TextBox1.Text & " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                            ElseIf ch = 1 Then
                                txtcus_ID.Text = txtcus_ID.Text & "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text = TextBox1.Text & " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                ch = 0
                            End If
                            .MoveNext()
                        Loop
                    End If
                End With
            End If
            i = i + 1
        Loop
    End Sub


    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ' A manual toggle sets ch_cmb to 1, so a later uncheck of CheckBox1 keeps this selection.
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        ' Only column 0, the mark column, can be edited, so the supplier names in FG2 stay
        ' read-only.
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' Applies the check-all state to the FG2 marks first, then rebuilds the name clause and the ID
    ''' filters from them.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Call Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
    ''' <summary>
    ''' Works like the FG1 select-all handler but on FG2 marks only. FG2 rows are not rebuilt.
    ''' </summary>
    Private Sub Check_ALL_CUS()
        Dim i As Integer = 0
        If CheckBox1.Checked = True Then
            Do Until i = FG2.Rows
                FG2.TextMatrix(i, 0) = "1"
                i = i + 1
            Loop
            ch_cmb = 0
        ElseIf CheckBox1.Checked = False Then
            If ch_cmb = 0 Then
                i = 0
                Do Until i = FG2.Rows
                    FG2.TextMatrix(i, 0) = "0"
                    i = i + 1
                Loop
            Else : ch_cmb = 1
            End If
        End If
    End Sub

    Private Sub FG_SEARCH_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange
    End Sub

    ''' <summary>
    ''' This handles rdo_By_Cus but tests rdo_All_Cus, so it runs both when By-customer is chosen
    ''' and when it is left. All-customers marks every FG1 row with 1 and locks Panel2. Otherwise
    ''' the marks are cleared and Panel2 is enabled.
    ''' </summary>
    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        Dim co1, x As Integer

        If rdo_All_Cus.Checked = True Then
            For x = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(x, 0, 1)
            Next
            Me.Panel2.Enabled = False
        Else
            For co1 = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(co1, 0, 0)
            Next
            Me.Panel2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Blanks SQLQUERY, the same no-filter value Button5_Click uses for all customers, before
    ''' calling Inst and ADD_Header.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SQLQUERY = "  "
        Call Inst()
        Call ADD_Header()
    End Sub
    ''' <summary>
    ''' Opens rs on every owing row cross-joined with the info and header tables, so each row also
    ''' carries the company and header columns. The Real_* columns come from subqueries over the
    ''' whole owing table, so every row shows the same totals. Only Real_Price wraps its sums in
    ''' ISNULL. If no rows come back, it shows a message and rs is left with the empty result.
    ''' </summary>
    Private Sub load_data_to_print_report()
        Dim str As String = ""
        If rdo_All_Cus.Checked = True Then
            str = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            str = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If
        rs = New ADODB.Recordset
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            ' "<= 0" also treats an ADO count of -1, returned when the count is unknown, as empty.
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs the same query and empty check as load_data_to_print_report. Button5_Click calls this
    ''' after the bill-ID steps.
    ''' </summary>
    Private Sub load_data_to_Export_report()
        Dim str As String = ""
        If rdo_All_Cus.Checked = True Then
            str = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            str = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If
        rs = New ADODB.Recordset
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
        End With
    End Sub

    ''' <summary>
    ''' For all customers it skips every check and runs the header, bill-ID and export steps. For
    ''' chosen customers it first requires a selection that produced IDs, then runs a probe query
    ''' with the period and ID filter. The same steps run only if the probe returns rows.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i, s As Integer

        With rs
            If rdo_All_Cus.Checked = True Then
                SQLQUERY = "  "
                Call ADD_Header()

                Call Load_BILL_ID()
                Call UPDATE_Bill_Plaid_ID()
                call load_data_to_Export_report()
            ElseIf rdo_By_Cus.Checked = True Then
                i = 0
                s = 0
                ' s walks every FG2 row and i counts those not marked "0".
                Do Until s = FG2.Rows 'ຂັ້ນຕອນ ໄຕ່ບັນຊີລາຍຊື່ ຂອງອັນທີເລືອກລູກຄ້າ
                    If FG2.get_TextMatrix(s, 0) <> "0" Then
                        i = i + 1
                    End If
                    s = s + 1
                Loop
                ' Marked rows with no IDs mean the bill join found nothing, so that case gets the
                ' empty-data message instead of the selection prompt.
                If i = 0 And txtcus_ID.Text = "" Then
                    MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")
                    Exit Sub
                ElseIf i <> 0 And txtcus_ID.Text = "" Then
                    MsgBox("Data empty !!")
                    Exit Sub
                End If
                If OptDuring.Checked = True Then
                    ' txtcus_ID starts with AND, so it attaches to the date condition here.
                    ' SQLQUERY keeps only the date part, without customer IDs.
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)
                    Me.SQLQUERY = " WHERE    Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  "

                ElseIf OptMonth.Checked = True Then
                    ' Filters on the months between dpMonth and DTmonth_from within dpYear's year.
                    ' The bounds use the controls' display text.
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)
                    Me.SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "
                ElseIf OptGrp.Checked = True Then
                    ' This branch and the six-month one build the same query from the label texts,
                    ' which CDate must be able to parse.
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)
                    Me.SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
                ElseIf Opt6month.Checked = True Then
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)
                    Me.SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
                ElseIf OptYear.Checked = True Then
                    ' Filters on a whole year only, from dpAllYear's text.
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "' " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"
                End If
                If .RecordCount > 0 Then
                    Call ADD_Header()
                    Call Load_BILL_ID()
                    Call UPDATE_Bill_Plaid_ID()
                    call load_data_to_Export_report()
                ElseIf .RecordCount <= 0 Then
                    MsgBox("Data empty !!")
                    Exit Sub
                End If
            End If


        End With
    End Sub


    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim NOW_YEAR As Date = Now

        ' Puts today's date into the year before dpAllYear's year, e.g. dpAllYear 2024
        ' sets dpYear to today's date in 2023.
        NOW_YEAR = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)

        ' dpYear supplies the YEAR() condition of the month option in Button5_Click, so after this
        ' runs that option filters on the year before dpAllYear's year.
        dpYear.Value = NOW_YEAR

        ' With dpMonth in March and dpAllYear 2024, this gives 1 Mar 2024; November gives 1 Nov
        ' 2023.
        dpFromDate.Value = CDate("1/" + Format(dpMonth.Value, "MM") + "/" + Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))

        ' DTmonth_from now matches dpMonth, so the end date computed below falls in the same month
        ' as the start date.
        DTmonth_from.Value = dpMonth.Value

        ' DateDiff of a value with itself is 0, so this is the 1st of the following month minus
        ' one day: the last day of DTmonth_from's month in the from-date's year. March 2024 gives 31
        ' Mar 2024, and February 2024 gives 29 Feb 2024.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))
    End Sub

    ''' <summary>
    ''' Writes -1 into column 0 of every FG1 row, unlike the 1 written by rdo_By_Cus_CheckedChanged.
    ''' Both values differ from the "0" this class tests for.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim co1 As Integer
        For co1 = 0 To FG1.Rows - 1
            FG1.set_TextMatrix(co1, 0, -1)
        Next

    End Sub

    ''' <summary>
    ''' Writes the same -1 marks as Button2_Click. It runs only on a mouse click, not when the
    ''' option is chosen from the keyboard.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        Dim co1 As Integer
        For co1 = 0 To FG1.Rows - 1
            FG1.set_TextMatrix(co1, 0, -1)
        Next

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

End Class
