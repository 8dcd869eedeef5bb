' Keeps three grids in step for the report's supplier filter: ticks in FG1 pick names copied into
' FG_SEARCH, each of those is matched in AP_Suppliers to fill FG2, and the rows ticked in FG2
' become SQL text. SET_SQL_SEARCH_CUS_NAME writes a WHERE clause on supplier names into
' txtSearch_cus_name. SEARCH_CUS_ID_BY_CUS_NAME must run after it, since it reads that text to
' collect customer ids into txtcus_ID and TextBox1. The form field ch_cmb is 1 after FG2's ticks
' are set by hand and 0 after a select-all box sets them, and it decides whether clearing a box
' also clears the ticks.
Imports ADODB
''' <summary>
''' The office and supplier ticks (FG1, FG2, FG_SEARCH) and the period handlers, written as its
''' sibling FrmRpt_BLS has them.
''' </summary>
Partial Public Class FrmRpt_BLS_liability
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checking ticks every FG1 row and copies each row's index and name into FG_SEARCH. Unchecking
    ''' clears the ticks and empties FG_SEARCH only when ch_cmb is 0, and otherwise leaves both as
    ''' they are. Either way FG2 is then rebuilt from FG_SEARCH.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(sender As Object, e As EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            Do While Not i = FG1.Rows
                FG1.TextMatrix(i, 0) = "1"
                If FG1.TextMatrix(i, 0) <> "0" Then
                    FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
                End If
                i = i + 1
            Loop
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            If ch_cmb = 0 Then
                i = 0
                FG_SEARCH.Rows = 0
                Do While Not i = FG1.Rows
                    FG1.TextMatrix(i, 0) = "0"
                    ' Each row was just set to "0", so nothing is added and FG_SEARCH stays empty.
                    If FG1.TextMatrix(i, 0) <> "0" Then
                        FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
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
    ''' Each FG_SEARCH name is looked up by exact match in AP_Suppliers, with single quotes doubled
    ''' inside the N'...' literal, and every match is added to FG2 unticked. FG2 is cleared first,
    ''' so earlier ticks are lost, and with FG_SEARCH empty it ends with no rows.
    ''' </summary>
    Private Sub Load_SUB_CUS()

        Dim i As Integer
        rs = New ADODB.Recordset
        FG2.Rows = 0
        For i = 0 To FG_SEARCH.Rows - 1
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(i, 1), "'", "''") & "'"
            Call LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
            If rs.RecordCount > 0 Then
                Do Until rs.EOF

                    FG2.AddItem("0" & vbTab & rs.Fields("Supp_nmL").Value.ToString)

                    rs.MoveNext()
                Loop
            ElseIf FG2.Rows = 0 Then
                ' When the names so far find no supplier, FG2 gets one blank row; later matches
                ' are added after it.
                FG2.Rows = 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' The first ticked FG2 row opens the clause with WHERE and each later one adds OR, so ticking
    ''' A and B gives WHERE ...=N'A' OR ...=N'B'. With nothing ticked the text stays empty.
    ''' Number_row is 1 until the first ticked row is written.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim i As Integer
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
                ' Clearing CheckBox1 raises CheckBox1_CheckedChanged, which rebuilds this text and
                ' the ids with ch_cmb still 1, so the hand-made ticks are kept.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    CheckBox1.Checked = False : Exit Sub
                End If
            End If
            i = i + 1
        Loop
    End Sub

    ''' <summary>
    ''' Runs the supplier-name clause against AP_Airline_Bill joined to AP_Suppliers and appends
    ''' every Cus_ID found. txtcus_ID starts with AND, so it extends a query that already has a
    ''' WHERE, while TextBox1 opens its own WHERE on AP_Airline_plaid. Later ids are joined with OR,
    ''' and both stay empty when no FG2 row is ticked.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        Dim i, Number_row As Integer
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Number_row = 1
        For i = 0 To FG2.Rows - 1
            If FG2.TextMatrix(i, 0) <> "0" Then
                LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)
                If rs.RecordCount > 0 Then
                    Do Until rs.EOF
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
    ''' ch_cmb is set to 1 first to mark the ticks as hand-chosen, then the clause and the ids are
    ''' rebuilt in that order.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(sender As Object, e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_MouseUpEvent(sender As Object, e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only the tick column can be edited, by keyboard or mouse.
    ''' </summary>
    Private Sub FG2_SelChange(sender As Object, e As EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Checking ticks every FG2 row and sets ch_cmb to 0. Unchecking clears the ticks only when
    ''' ch_cmb is 0, so a box cleared after a hand edit keeps those ticks.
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
    ''' Runs when rdo_By_Cus changes either way, but reads rdo_All_Cus. With it checked, every FG1
    ''' row is ticked and Panel2 disabled; otherwise every tick is cleared and Panel2 enabled.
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

    Private Sub dpAllYear_ValueChanged(sender As Object, e As EventArgs) Handles dpAllYear.ValueChanged
        Dim bdate As DateTime = Now
        ' Takes today's day and month in the year before dpAllYear. For year N this gives N-1.
        bdate = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = bdate
        ' The first day of dpMonth's month, in dpYear's year for October to December and in
        ' dpAllYear's for the other months.
        dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        ' Must be set before dpToDate, which is computed from DTmonth_from's month.
        DTmonth_from.Value = dpMonth.Value
        ' DateDiff of a value with itself is 0, so this adds one month to the first of
        ' DTmonth_from's month in the from-date's year and subtracts a day. The result is the last
        ' day of that month, for example 29 for month 2 in a leap year.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))
    End Sub

    ''' <summary>
    ''' Writes -1, not the "1" the other handlers write, into every FG1 tick cell.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(sender As Object, e As MouseEventArgs) Handles rdo_All_Cus.MouseClick
        Dim i As Integer
        For i = 0 To FG1.Rows - 1 Step 1
            FG1.TextMatrix(i, 0) = -1
        Next
    End Sub
End Class
