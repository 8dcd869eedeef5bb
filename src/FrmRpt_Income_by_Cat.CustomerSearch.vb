' Drives the customer picker and the report loads of the income form. Checking cmbMain_Cus_all
' copies FG1's names into FG_SEARCH, Load_SUB_CUS turns those names into supplier rows in FG2, and
' each change to FG2's marks or to CheckBox1 rebuilds a name filter in txtSearch_cus_name. That
' name filter is then used to build the customer ID filters in txtcus_ID and TextBox1.
' Button5_Click reads txtcus_ID and the period options to build SQLQUERY before the export query
' runs. The shared field ch_cmb is 0 after a select-all and 1 after a mark is changed by hand, and
' the uncheck branches keep existing marks when it is 1.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports Microsoft.Office.Interop

Partial Public Class FrmRpt_Income_by_Cat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Select-all for the search list. When checked, it marks every FG1 row and copies each one
    ''' into FG_SEARCH as "index&lt;Tab&gt;name". When unchecked, it clears the marks and empties
    ''' FG_SEARCH only when ch_cmb is 0; otherwise it leaves both as they are. Either way FG2 is
    ''' rebuilt from FG_SEARCH afterwards, which resets every FG2 mark to "0".
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            While i <> FG1.Rows
                FG1.TextMatrix(i, 0) = "1"
                ' The mark was set to "1" on the line before, so every FG1 row passes and
                ' FG_SEARCH ends with as many rows as FG1.
                If FG1.TextMatrix(i, 0) <> "0" Then
                    FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
                End If
                i += 1
            End While
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            If ch_cmb = 0 Then
                i = 0
                FG_SEARCH.Rows = 0
                While i <> FG1.Rows
                    FG1.TextMatrix(i, 0) = "0"
                    ' The mark was just set to "0", so no row is added and FG_SEARCH stays empty,
                    ' which leaves FG2 empty after Load_SUB_CUS.
                    If FG1.TextMatrix(i, 0) <> "0" Then
                        FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
                    End If
                    i += 1
                End While
            Else
                ' ch_cmb was already non-zero here; keeping it at 1 leaves the hand-set marks and
                ' FG_SEARCH untouched.
                ch_cmb = 1

            End If
        End If
        Load_SUB_CUS()
    End Sub

    ''' <summary>
    ''' Fills FG2 with one row per supplier whose Supp_nmL equals a name in column 1 of FG_SEARCH,
    ''' running one query per FG_SEARCH row, and marks each new row "0". Quotes are doubled, so a
    ''' name A'B is sent as N'A''B'. An empty FG_SEARCH leaves FG2 with no rows.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        FG2.Rows = 0
        Dim R As Integer = 0

        While R <> FG_SEARCH.Rows
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(R, 1), "'", "''") & "'"
            With rs
                LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    While Not .EOF
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    End While
                ElseIf FG2.Rows = 0 Then
                    ' Until a name has matched, a name without a match leaves FG2 one empty row.
                    FG2.Rows = 1
                End If
            End With
            R += 1
        End While
    End Sub

    ''' <summary>
    ''' Builds the name filter in txtSearch_cus_name from FG2. k starts at 1, so the first row whose
    ''' mark is not "0" opens with WHERE and each later one adds OR. For example, marked names A and
    ''' B give WHERE ...Supp_nmL=N'A' OR ...Supp_nmL=N'B'. With nothing marked the text stays empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim i As Integer = 0, k As Integer = 1
        txtSearch_cus_name.Text = ""
        While i <> FG2.Rows
            If FG2.TextMatrix(i, 0) <> "0" Then
                If k = 0 Then
                    txtSearch_cus_name.Text &= "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "'   "
                ElseIf k = 1 Then
                    txtSearch_cus_name.Text &= "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "' "
                    k = 0
                End If
            Else
                ' An unmarked row after a hand edit means not everything is selected, so CheckBox1
                ' is cleared. Setting Checked raises CheckBox1_CheckedChanged at once; with ch_cmb
                ' at 1 that keeps the marks and rebuilds this text from scratch with the box
                ' clear, so exiting here leaves the text from that nested run.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    CheckBox1.Checked = False : Exit Sub
                End If
            End If
            i += 1
        End While
    End Sub

    ''' <summary>
    ''' Turns the name filter into customer ID filters. For every marked FG2 row it runs the
    ''' bill-supplier join with the whole clause in txtSearch_cus_name, so each marked row appends
    ''' the IDs of all marked names. j starts at 1, so the first ID opens txtcus_ID with AND, to
    ''' follow a date condition, and opens TextBox1 with WHERE; later IDs add OR. For IDs 7 and 9,
    ''' txtcus_ID reads AND Cus_ID=N'7' OR Cus_ID=N'9'.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Dim j As Integer = 1, i As Integer = 0
        While i <> FG2.Rows
            If FG2.TextMatrix(i, 0) <> "0" Then
                With rs
                    LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        While Not .EOF
                            If j = 0 Then
                                txtcus_ID.Text &= "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text &= " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                            ElseIf j = 1 Then
                                txtcus_ID.Text &= "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text &= " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                j = 0
                            End If
                            .MoveNext()
                        End While

                    End If
                End With
            End If
            i += 1
        End While
    End Sub

    ''' <summary>
    ''' A key release on FG2 may have changed a mark by hand, so ch_cmb becomes 1 first. The name
    ''' filter must be rebuilt before the ID search, because that search reads it.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Same as the key handler, for mouse releases.
    ''' </summary>
    Private Sub FG2_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only column 0, the mark, can be edited; the grid becomes read-only whenever the selection
    ''' moves off column 0.
    ''' </summary>
    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' Marks or clears FG2 first, then rebuilds the name filter, then the ID filters from it, in
    ''' that order.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' When checked, sets every FG2 mark to "1" and ch_cmb to 0. When unchecked, clears all marks
    ''' only after a select-all (ch_cmb 0). After a hand edit (ch_cmb 1) the marks stay, so clearing
    ''' the box from SET_SQL_SEARCH_CUS_NAME does not undo the user's picks.
    ''' </summary>
    Private Sub Check_ALL_CUS()
        Dim i As Integer = 0
        If CheckBox1.Checked = True Then
            While i <> FG2.Rows
                FG2.TextMatrix(i, 0) = "1"
                i += 1
            End While
            ch_cmb = 0
        ElseIf CheckBox1.Checked = False Then
            If ch_cmb = 0 Then
                i = 0

                While i <> FG2.Rows
                    FG2.TextMatrix(i, 0) = "0"
                    i += 1
                End While
            Else
                ch_cmb = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Has no body, so selection changes in FG_SEARCH do nothing here.
    ''' </summary>
    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange
    End Sub

#Region "-----------RadioButton------------"
    ''' <summary>
    ''' Runs on rdo_By_Cus's changes but tests rdo_All_Cus. With all customers chosen, it marks
    ''' every FG1 row 1 and disables Panel2; otherwise it sets the marks to 0 and enables Panel2.
    ''' The integers are stored in the grid as the text "1" and "0".
    ''' </summary>
    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        If rdo_All_Cus.Checked = True Then
            For s As Integer = 0 To FG1.Rows - 1
                FG1.TextMatrix(s, 0) = 1
            Next
            Panel2.Enabled = False
        Else
            For j = 0 To FG1.Rows - 1
                FG1.TextMatrix(j, 0) = 0
            Next
            Panel2.Enabled = True
        End If
    End Sub
#End Region
#Region " Report"
    ''' <summary>
    ''' Sets SQLQUERY to blanks, so no date condition is in force, before calling Inst and then
    ''' ADD_Header.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SQLQUERY = "  "
        Call Inst()
        Call ADD_Header()
    End Sub

    ''' <summary>
    ''' Loads rs with every owing row, ordered by Bill_ID. The cross joins repeat each
    ''' AP_Airline_info and AP_Airline_Rpt_Header row against every owing row, so an empty info or
    ''' header table yields no rows and the Data empty message.
    ''' </summary>
    Private Sub load_data_to_print_report()
        Dim event_search_Cus_ID As String = ""
        If rdo_All_Cus.Checked = True Then
            event_search_Cus_ID = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            event_search_Cus_ID = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If

        rs = New ADODB.Recordset
        With rs
            ' The four totals are subqueries over the whole owing table, so they are the same on
            ' every row. Real_Price adds Total_Price for Plaid_Num 1 or 0 to Last_Unplaid for
            ' Plaid_Num 5, each wrapped in ISNULL so an empty set counts as 0: Total_Price 100 and
            ' 50 with Last_Unplaid 30 gives 180. The other three totals have no ISNULL and are
            ' NULL when no row matches.
            LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,  " & _
            " dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,  " & _
            " dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,  " & _
            " dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K, " & _
            " dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid, " & _
            " dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,  " & _
            " dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    " & _
            "ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price," & _
            "(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,  " & _
            " (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U  " & _
            " FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
        End With

    End Sub
    ''' <summary>
    ''' Runs the same query as load_data_to_print_report into rs, with the same empty check.
    ''' </summary>
    Private Sub load_data_to_Export_report()
        Dim event_search_Cus_ID As String = ""
        If rdo_All_Cus.Checked = True Then
            event_search_Cus_ID = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            event_search_Cus_ID = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If
        rs = New ADODB.Recordset
        With rs
            LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,  " & _
            " dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,  " & _
            " dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,  " & _
            " dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K, " & _
            " dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid, " & _
            " dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,  " & _
            " dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    " & _
            "ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price," & _
            "(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,  " & _
            " (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U  " & _
            " FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
        End With
    End Sub

    ''' <summary>
    ''' Export path. For all customers it runs the steps with a blank SQLQUERY. For chosen customers
    ''' it first needs marked rows and found IDs, then builds SQLQUERY from the chosen period, and
    ''' goes on only when the recordset has rows.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim r As ADODB.Recordset
        ' r keeps a reference to the recordset object that rs holds on entry; the row check
        ' further down reads r, not rs.
        r = rs
        If rdo_All_Cus.Checked = True Then
            SQLQUERY = "  "
            Call ADD_Header()
            Call Load_BILL_ID()
            Call UPDATE_Bill_Plaid_ID()
            Call load_data_to_Export_report()
        ElseIf rdo_By_Cus.Checked = True Then
            Dim i As Integer = 0, k As Integer = 0
            ' Counts the marked FG2 rows, meaning any mark other than "0".
            While k <> FG2.Rows
                If FG2.TextMatrix(k, 0) <> "0" Then
                    i += 1
                End If
                k += 1
            End While

            ' Nothing marked and no IDs gives the first message; marked rows whose names matched
            ' no bill IDs give Data empty.
            If i = 0 And txtcus_ID.Text = "" Then
                MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")
                Exit Sub
            ElseIf i <> 0 And txtcus_ID.Text = "" Then
                MsgBox("Data empty !!")
                Exit Sub
            End If
            ' Each period option runs a Date_Bill check with txtcus_ID appended, whose leading AND
            ' extends the date condition. It also stores the same date condition, without the
            ' customer filter, in SQLQUERY. For example, OptDuring from 1 to 31 Jan 2024 gives
            ' WHERE Date_Bill BETWEEN '2024-01-01'AND '2024-01-31'. With no option checked, no
            ' query runs and SQLQUERY keeps its earlier value.
            If OptDuring.Checked = True Then
                Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)
                SQLQUERY = " WHERE    Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  "
            ElseIf OptMonth.Checked = True Then
                ' The month range and the year come from the pickers' displayed Text, not their
                ' Value.
                Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)
                SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "
            ElseIf OptGrp.Checked = True Then
                ' OptGrp and Opt6month build the same filter from the dates shown in lblFromDate
                ' and lblToDate, parsed by CDate.
                Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)
                SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
            ElseIf Opt6month.Checked = True Then
                Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)
                SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
            ElseIf OptYear.Checked = True Then
                Call LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "' " & txtcus_ID.Text & "  ", rs)
                SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"
            End If
            ' Runs the same four steps as the all-customers branch: header, bill IDs, update, then
            ' the export query.
            If r.RecordCount > 0 Then
                Call ADD_Header()
                Call Load_BILL_ID()
                Call UPDATE_Bill_Plaid_ID()
                Call load_data_to_Export_report()
            ElseIf r.RecordCount <= 0 Then
                MsgBox("Data empty !!")
                Exit Sub
            End If
        End If
        r = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Sets the period pickers from dpAllYear: dpYear gets the year before, and dpFromDate and
    ''' dpToDate span dpMonth's month.
    ''' </summary>
    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim DateNow As Date = Now
        ' Builds today's date in the year before dpAllYear, for example 15/03 with dpAllYear 2024
        ' gives 15/03/2023.
        DateNow = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        ' dpYear feeds the October-to-December start year below and the YEAR filter of OptMonth in
        ' Button5_Click.
        dpYear.Value = DateNow
        ' Gives the first day of dpMonth's month, in dpYear's year for October to December and
        ' in dpAllYear's for the other months, for example March with dpAllYear 2024 gives
        ' "1/03/2024".
        dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        ' Copying dpMonth makes the end date fall in the same month as the start date.
        DTmonth_from.Value = dpMonth.Value
        ' DateDiff of a value with itself is 0, so this takes the first of DTmonth_from's month
        ' in the start date's year, adds one month and steps back a day, giving the last day of
        ' that month. For example February in 2024 gives 29 Feb 2024.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))
    End Sub

    ''' <summary>
    ''' Sets every FG1 mark to -1, stored as the text "-1", which differs from "0".
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For i = 0 To FG1.Rows - 1
            FG1.TextMatrix(i, 0) = -1
        Next
    End Sub

    ''' <summary>
    ''' Sets the same -1 marks as Button2_Click, on a mouse click of rdo_All_Cus.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        For i = 0 To FG1.Rows - 1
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
