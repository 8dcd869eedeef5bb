' Links the FG1 row choice, the FG_SEARCH list and the supplier grid FG2, and turns the FG2 ticks
' into filter text for later queries. cmbMain_Cus_all fills FG_SEARCH from FG1, and Load_SUB_CUS
' then lists the matching AP_Suppliers names in FG2, unticked. FG2 key and mouse events and
' CheckBox1 call SET_SQL_SEARCH_CUS_NAME first, which writes a Supp_nmL filter to
' txtSearch_cus_name. SEARCH_CUS_ID_BY_CUS_NAME then uses that filter to collect Cus_ID conditions
' into txtcus_ID and TextBox1. The field ch_cmb records whether the last tick change was a
' check-all (0) or a single row (1).
Partial Public Class FrmRpt_Financial_Table3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Empties FG2, then, for each FG_SEARCH row, looks up AP_Suppliers rows whose Supp_nmL equals
    ''' that row's column 1. Apostrophes are doubled so the name stays one N'...' literal.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        FG2.Rows = 0
        For j As Integer = 0 To FG_SEARCH.Rows - 1
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(j, 1), "'", "''") & "'"
            With rs
                MDConnection.LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    While Not .EOF
                        ' Each name is added as a new row: "0" (unticked) in column 0 and the name
                        ' in column 1.
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString())

                        .MoveNext()
                    End While
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1

                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Builds the Supp_nmL filter in txtSearch_cus_name from the ticked FG2 rows. The first ticked
    ''' row writes WHERE and the rest write OR. For example, ticks on B alone give WHERE ...=N'B',
    ''' and an all-unticked grid gives "".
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
                ' After a single tick (ch_cmb = 1), finding an unticked row clears CheckBox1. Its
                ' CheckedChanged handler runs immediately and rebuilds the whole filter, because
                ' Check_ALL_CUS keeps the ticks when ch_cmb is 1. Exiting here is therefore safe
                ' for the caller.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    CheckBox1.Checked = False : Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the AP_Airline_Bill and AP_Suppliers join under txtSearch_cus_name once for each ticked
    ''' row, and appends every Cus_ID to two filters. txtcus_ID opens with AND and TextBox1 opens
    ''' with WHERE on dbo.AP_Airline_plaid.Cus_ID, and both continue with OR. With nothing ticked,
    ''' both stay empty.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        ' ch carries over between rows, so only the first ID of the whole run opens a filter.
        Dim ch As Integer = 1
        For i As Integer = 0 To FG2.Rows - 1
            If FG2.TextMatrix(i, 0) <> "0" Then
                With rs
                    ' The same query runs on each pass, so k ticked rows append each Cus_ID k
                    ' times.
                    MDConnection.LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        While Not .EOF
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

    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ' A single-row change sets ch_cmb = 1 before the two rebuilds.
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
        ' Editing is allowed only in the tick column, column 0.
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' The order matters: ticks first, then the name filter, then the ID filters built from it.
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Checked ticks every FG2 row and sets ch_cmb to 0. Unchecked clears every tick only when
    ''' ch_cmb is still 0. Otherwise the box was cleared by an untick, and the remaining ticks stay.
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
    ''' Forwards to rdo_All_Cus_CheckedChanged with the same sender and arguments.
    ''' </summary>
    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        rdo_All_Cus_CheckedChanged(sender, e)
    End Sub

    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        ' The Now value is overwritten on the next line.
        Dim D As Date = Now
        ' This keeps today's day and month in the year before dpAllYear.
        D = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = D
        ' This is the first day of dpMonth's month, in dpYear's year for October to December and
        ' in dpAllYear's for the other months, parsed day-first.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        ' DTmonth_from is set to dpMonth itself rather than to dpFromDate.
        DTmonth_from.Value = dpMonth.Value
        ' Adding 0 + 1 months to the month and year of dpFromDate, then subtracting a day, gives
        ' that month's last day when the text converts to the 1st; month 2 in a leap year, for
        ' example, gives the 29th.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))
    End Sub

    Private Sub rdo_All_Cus_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        For i As Integer = 0 To FG1.Rows - 1
            ' Column 0 of every FG1 row, from row 0 on, is set to -1.
            FG1.TextMatrix(i, 0) = -1
        Next
    End Sub

    ''' <summary>
    ''' Checked: every FG1 row is ticked "1", so every row passes the test and is added to
    ''' FG_SEARCH, and ch_cmb becomes 0. Unchecked after a check-all: every row becomes "0", so
    ''' FG_SEARCH ends empty. Unchecked after a single tick: FG_SEARCH is left untouched.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0

        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0

            Do Until i = FG1.Rows
                FG1.set_TextMatrix(i, 0, "1")
                If (FG1.get_TextMatrix(i, 0) = "0") Then

                Else
                    ' The row index goes in column 0 and the name in column 1, which Load_SUB_CUS
                    ' reads.
                    FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                End If
                i = i + 1
            Loop

            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            If (ch_cmb = 0) Then
                i = 0
                FG_SEARCH.Rows = 0

                Do Until i = FG1.Rows
                    FG1.set_TextMatrix(i, 0, "0")
                    If (FG1.get_TextMatrix(i, 0) = "0") Then

                    Else
                        FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                    End If
                    i = i + 1
                Loop

            ElseIf (ch_cmb = 1) Then
                ch_cmb = 1

            End If


        End If
        ' This runs whichever branch was taken, so FG2 is rebuilt with every tick cleared.
        Load_SUB_CUS()

    End Sub
End Class
