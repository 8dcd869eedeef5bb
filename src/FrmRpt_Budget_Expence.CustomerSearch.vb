' Lets the user pick suppliers for an owing report and turns the picks into SQL filter text kept
' in text boxes. Names flow from FG1 into FG_SEARCH; each is then looked up in AP_Suppliers to
' fill FG2, whose tick column (column 0, where "0" means unticked) drives SET_SQL_SEARCH_CUS_NAME
' and then SEARCH_CUS_ID_BY_CUS_NAME. The second must run after the first because it reads
' txtSearch_cus_name. The shared flag ch_cmb is 0 after a tick-all and 1 after a manual row edit,
' and it decides whether clearing an "all" box also clears every tick. Button5_Click checks the
' picks and the date option, sets SQLQUERY and runs the report steps in a fixed order, with the
' shared rs recordset used throughout.
Partial Public Class FrmRpt_Budget_Expence
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Ticking the box marks every FG1 row and copies each one into FG_SEARCH as
    ''' "index&lt;tab&gt;name"; the inner test always passes because the cell was just set to "1".
    ''' Unticking while ch_cmb is 0 clears the marks and leaves FG_SEARCH empty, because no cell is
    ''' left non-"0". While ch_cmb is 1 nothing changes before FG2 is reloaded.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            While (i <> FG1.Rows)
                FG1.set_TextMatrix(i, 0, "1")
                If FG1.get_TextMatrix(i, 0) <> "0" Then
                    FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                End If
                i = i + 1
            End While
            ' Marks the ticks as coming from the tick-all, so a later untick of this box clears
            ' them all.
            ch_cmb = 0

        ElseIf (cmbMain_Cus_all.Checked = False) Then
            If ch_cmb = 0 Then
                i = 0
                FG_SEARCH.Rows = 0
                While (i <> FG1.Rows)
                    FG1.set_TextMatrix(i, 0, "0")
                    If FG1.get_TextMatrix(i, 0) <> "0" Then
                        FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                    End If
                    i = i + 1
                End While
            Else
                ch_cmb = 1
            End If
        End If
        ' Runs on every change, so FG2 is rebuilt from FG_SEARCH and any ticks already made in FG2
        ' are lost.
        Load_SUB_CUS()
    End Sub
    ''' <summary>
    ''' Rebuilds FG2 with one unticked row for each supplier whose Supp_nmL equals a name in
    ''' FG_SEARCH column 1. For example, two names matching three suppliers give three rows. If a
    ''' name matches nothing and FG2 is still empty, one blank row is added. An empty FG_SEARCH
    ''' leaves FG2 with zero rows.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        FG2.Rows = 0 : Dim i As Integer = 0
        While (i <> FG_SEARCH.Rows)
            ' Single quotes are doubled so that a name containing one stays inside the N'...'
            ' literal.
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.get_TextMatrix(i, 1), "'", "''") & "'"
            With rs
                Call LoadRs(" SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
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
        End While
    End Sub
    ''' <summary>
    ''' Builds the supplier-name filter in txtSearch_cus_name from the ticked FG2 rows. The first
    ''' ticked row opens with WHERE and each later one adds OR, so ticked names a and b give "WHERE
    ''' ...=N'a' OR ...=N'b'". With no ticked rows the text stays empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim i As Integer = 0
        ' x stays 1 until the first ticked row has been written, then becomes 0 so that later rows
        ' use OR.
        Dim x As Integer = 1
        txtSearch_cus_name.Text = ""
        While (i <> FG2.Rows)
            If FG2.get_TextMatrix(i, 0) <> "0" Then
                If x = 0 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text & "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(i, 1), "'", "''") & "'   "
                ElseIf x = 1 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text & "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.get_TextMatrix(i, 1), "'", "''") & "' "
                    x = 0
                End If
            Else
                ' When a single row is unticked, the "all" box is cleared too.
                ' CheckBox1_CheckedChanged then runs with ch_cmb = 1, so Check_ALL_CUS leaves the
                ' other ticks as they are, and rebuilds the whole filter, so this pass ends.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    CheckBox1.Checked = False : Exit Sub

                End If
            End If
            i = i + 1
        End While
    End Sub
    ''' <summary>
    ''' Turns the name filter into Cus_ID conditions by querying AP_Airline_Bill joined to
    ''' AP_Suppliers, with txtSearch_cus_name as the WHERE clause. It therefore depends on
    ''' SET_SQL_SEARCH_CUS_NAME having run first. Two forms are written together: in txtcus_ID the
    ''' first ID starts with AND so it can follow a date WHERE, and in TextBox1 the first ID starts
    ''' with WHERE on AP_Airline_plaid. Later IDs add OR, and with no ticked rows both boxes stay
    ''' empty.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Dim x As Integer = 1
        Dim i As Integer = 0
        While (i <> FG2.Rows)
            If FG2.get_TextMatrix(i, 0) <> "0" Then
                With rs
                    ' Each matching bill row yields its Cus_ID, so a supplier with several bills
                    ' adds the same ID several times.
                    Call LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        Do While .EOF = False
                            If x = 0 Then
                                txtcus_ID.Text = txtcus_ID.Text & "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text = TextBox1.Text & " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "

                            ElseIf x = 1 Then
                                txtcus_ID.Text = txtcus_ID.Text & "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text = TextBox1.Text & " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                x = 0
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
    ''' ch_cmb is set to 1 first, so an untick made here clears CheckBox1 without wiping the other
    ''' ticks.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Does the same as the key handler, for tick changes made with the mouse.
    ''' </summary>
    Private Sub FG2_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub


    ''' <summary>
    ''' Only the tick column can be edited, so the supplier names in column 1 stay as loaded.
    ''' </summary>
    Private Sub FG2_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG2.SelChange


        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub
    ''' <summary>
    ''' Ticks or clears FG2 first, then rebuilds the name filter and the ID filter, in that order.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Check_ALL_CUS() : SET_SQL_SEARCH_CUS_NAME() : SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
    ''' <summary>
    ''' When checked, marks every FG2 row and sets ch_cmb to 0. When unchecked, clears every tick
    ''' only if ch_cmb is 0, meaning the user cleared the box directly. If ch_cmb is 1, the untick
    ''' came from SET_SQL_SEARCH_CUS_NAME after a single row change, so the remaining ticks are
    ''' kept.
    ''' </summary>
    Private Sub Check_ALL_CUS()
        Dim i As Integer = 0
        If CheckBox1.Checked = True Then
            While (i <> FG2.Rows)
                FG2.set_TextMatrix(i, 0, "1")
                i = i + 1
            End While
            ch_cmb = 0
        ElseIf (CheckBox1.Checked = False) Then
            If ch_cmb = 0 Then
                i = 0
                While (i <> FG2.Rows)
                    FG2.set_TextMatrix(i, 0, "0")
                    i = i + 1
                End While

            Else
                ch_cmb = 1
            End If
        End If
    End Sub

    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange

    End Sub

    ''' <summary>
    ''' Reads rdo_All_Cus rather than the sender, so the branch follows that button's state. All
    ''' customers ticks every FG1 row and disables Panel2. Otherwise the ticks are cleared and
    ''' Panel2 is enabled for picking.
    ''' </summary>
    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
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
        ' Uses the same blank SQLQUERY and ADD_Header setup as the all-customers path of
        ' Button5_Click, with Inst called in between.
        SQLQUERY = "  " : Inst() : ADD_Header()
    End Sub
    ''' <summary>
    ''' Loads the owing report rows into rs. Each AP_Airline_Rpt_Owing row is cross joined with
    ''' every AP_Airline_info row and every AP_Airline_Rpt_Header row, ordered by Bill_ID, so one
    ''' info row and one header row give one result row per owing row.
    ''' </summary>
    Private Sub load_data_to_print_report()
        Dim sql_cus As String = ""
        If rdo_All_Cus.Checked = True Then

            sql_cus = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sql_cus = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text

        End If
        rs = New ADODB.Recordset
        With rs
            ' The scalar subqueries read the whole table and repeat on every row. In SQL, SUM over
            ' no rows is NULL, so each sum of Real_Price counts as 0 when no row has its
            ' Plaid_Num. Totals of 100 and 50 for codes 1/0 plus 30 for code 5 give 180.
            Call LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)

            ' An empty result only shows a notice; rs is left holding the empty recordset.
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the same query as load_data_to_print_report, so a change to one query must be copied to
    ''' the other to keep printed and exported output alike.
    ''' </summary>
    Private Sub load_data_to_Export_report()
        Dim sql_cus As String = ""
        If rdo_All_Cus.Checked = True Then
            sql_cus = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sql_cus = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text

        End If
        rs = New ADODB.Recordset
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)

            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            End If
        End With
    End Sub

    ''' <summary>
    ''' For all customers, runs ADD_Header, Load_BILL_ID, UPDATE_Bill_Plaid_ID and the export load,
    ''' in that order. For chosen customers, it first counts the ticked FG2 rows into j. The checked
    ''' date option then builds a bill query that appends txtcus_ID after the date condition, to
    ''' test whether any matching bill exists. SQLQUERY gets the same date condition without the
    ''' customer part, and the report steps run only if the test returns rows.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        With rs

            If rdo_All_Cus.Checked = True Then
                SQLQUERY = "  " : ADD_Header()
                Load_BILL_ID()
                UPDATE_Bill_Plaid_ID()
                load_data_to_Export_report()

            ElseIf rdo_By_Cus.Checked = True Then
                Dim i As Integer = 0 : Dim j As Integer = 0
                While (i <> FG2.Rows)
                    If FG2.get_TextMatrix(i, 0) <> "0" Then j = j + 1
                    i = i + 1
                End While
                ' No ticks and no IDs means nothing was chosen, so the user is prompted. Ticks
                ' that produced no IDs mean the chosen suppliers have no bills.
                If j = 0 And txtcus_ID.Text = "" Then
                    MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !") : Exit Sub
                ElseIf j <> 0 And txtcus_ID.Text = "" Then
                    MsgBox("Data empty !!") : Exit Sub
                End If


                If OptDuring.Checked = True Then
                    ' txtcus_ID is known to be non-empty here and starts with AND, so it joins the
                    ' date condition directly.
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = " WHERE    Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  "
                ElseIf OptMonth.Checked = True Then

                    ' The month bounds come from the Text of dpMonth and DTmonth_from, and the
                    ' year from dpYear's Text.
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)


                    SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "

                ElseIf OptGrp.Checked = True Then
                    ' OptGrp and Opt6month both take their range from lblFromDate and lblToDate,
                    ' converted with CDate and written as yyyy-MM-dd.
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)

                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"

                ElseIf Opt6month.Checked = True Then
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"

                ElseIf OptYear.Checked = True Then
                    Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "' " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"


                End If
                ' Runs the same step order as the all-customers branch, so the header and bill IDs
                ' are ready before the export query.
                If .RecordCount > 0 Then
                    ADD_Header()
                    Load_BILL_ID()
                    UPDATE_Bill_Plaid_ID()
                    load_data_to_Export_report()
                ElseIf .RecordCount <= 0 Then
                    MsgBox("Data empty !!") : Exit Sub

                End If
            End If

        End With
    End Sub

    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim yearDate As Date = Now()
        ' This gives today's date in the year before dpAllYear; year N gives year N-1, and 29
        ' February gives the 28th.
        yearDate = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = yearDate

        ' From-date is day 1 of dpMonth's month, in dpYear's year for October to December and in
        ' dpAllYear's for the other months.
        dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        ' DTmonth_from takes dpMonth's value, so the to-date below falls in the same month as the
        ' from-date.
        DTmonth_from.Value = dpMonth.Value

        ' DateDiff of a value with itself is 0, so this adds one month to the first of
        ' DTmonth_from's month in the from-date's year and then goes back one day. The result is that
        ' month's last day; month 2 of a leap year gives the 29th.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))
    End Sub

    ''' <summary>
    ''' Stores -1 in each tick cell. Because -1 is not "0", code that tests the cell with &lt;&gt;
    ''' "0" treats these rows as ticked.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For i = 0 To FG1.Rows - 1
            FG1.set_TextMatrix(i, 0, -1)
        Next


    End Sub

    ''' <summary>
    ''' Marks every FG1 row the same way as Button2_Click whenever All customers is clicked.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        For i = 0 To FG1.Rows - 1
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
