Imports ADODB
''' <summary>
''' The office or supplier ticks (FG1, FG2, FG_SEARCH) and period handlers, written as its sibling
''' FrmRpt_In_come_Core_in (and FrmRpt_flows_kong) has them.
''' </summary>
Partial Public Class FrmRpt_In_come_budget
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refills FG1 with one unticked row per supplier name, ordered by Supp_id and narrowed by the
    ''' sa and Sql2 filter fragments. FG2 is emptied here too, so it stays empty until Load_SUB_CUS
    ''' rebuilds it.
    ''' </summary>
    Private Sub Load_Main_CUS()
        rs = New ADODB.Recordset
        FG1.ColDataType(0) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG2.ColDataType(0) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG2.Rows = 0
        FG2.FormatString = "    |<                          "
        FG1.FormatString = "    |<                          "
        FG1.Rows = 0
        With rs
            MDConnection.LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers where 1=1 " & sa & " " & Sql2 & " ORDER BY Supp_id", rs)
            If .RecordCount > 0 Then
                While Not .EOF
                    FG1.AddItem("0" & Chr(9) & .Fields("Supp_nmL").Value.ToString)
                    .MoveNext()
                End While
            Else
                ' When no supplier is found, FG1 keeps one blank row rather than none.
                FG1.Rows = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' After a tick changes, FG_SEARCH is rebuilt with the row index and name of each FG1 row whose
    ''' tick cell is not "0". FG2, its ticks and the name clause are then refreshed, in that order.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim i As Integer = 0
        FG_SEARCH.Rows = 0

        While i <> FG1.Rows
            If FG1.TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
            ElseIf FG1.TextMatrix(i, 0) = "0" Then
                ' ch_cmb is set before the select-all box is unchecked. Its CheckedChanged handler
                ' then takes the branch that leaves the other ticks in place instead of clearing
                ' every row.
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        End While
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()

    End Sub

    ''' <summary>
    ''' Does the same work as FG1_KeyUpEvent, for ticks changed with the mouse.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim i As Integer = 0
        FG_SEARCH.Rows = 0

        While i <> FG1.Rows
            If FG1.TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
            ElseIf FG1.TextMatrix(i, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        End While
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only the tick column can be edited, so the supplier names in column 1 stay read-only.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' ch_cmb tells an uncheck made by the user (0) apart from one made by code after a single row
    ''' was unticked (1). Only the first kind clears every tick.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0
        If cmbMain_Cus_all.Checked = True Then


            FG_SEARCH.Rows = 0
            While i <> FG1.Rows
                FG1.TextMatrix(i, 0) = "1"
                ' The cell was just set to "1", so every row is copied to FG_SEARCH.
                If FG1.TextMatrix(i, 0) <> "0" Then FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
                i = i + 1
            End While
            ch_cmb = 0

        ElseIf cmbMain_Cus_all.Checked = False Then

            If ch_cmb = 0 Then
                i = 0
                FG_SEARCH.Rows = 0
                While i <> FG1.Rows
                    FG1.TextMatrix(i, 0) = "0"
                    ' The cell was just set to "0", so FG_SEARCH ends empty and Load_SUB_CUS
                    ' leaves FG2 with no rows.
                    If FG1.TextMatrix(i, 0) <> "0" Then FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
                    i = i + 1
                End While
            Else : ch_cmb = 1
            End If
        End If

        Load_SUB_CUS()
    End Sub

    ''' <summary>
    ''' FG2 is built by querying each FG_SEARCH name again, so a name shared by several suppliers
    ''' adds one unticked row per match. Quotes are doubled so the name stays inside the N'...'
    ''' literal.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        Dim i As Integer = 0
        FG2.Rows = 0
        While i <> FG_SEARCH.Rows
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(i, 1), "'", "''") & "'"
            With rs
                MDConnection.LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then

                    While Not .EOF
                        FG2.AddItem("0" & Chr(9) & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    End While
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1

                End If
            End With
            i = i + 1
        End While
    End Sub

    ''' <summary>
    ''' Builds the name clause from FG2's ticked rows. The first ticked row adds WHERE and the rest
    ''' add OR, so ticks on A and B give WHERE AP_Suppliers.Supp_nmL=N'A' OR
    ''' AP_Suppliers.Supp_nmL=N'B'. With no ticks the text stays empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim i As Integer = 0
        Dim cuscorr As Integer = 1
        txtSearch_cus_name.Text = ""

        While i <> FG2.Rows
            If FG2.TextMatrix(i, 0) <> "0" Then
                If cuscorr = 0 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text & "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "'   "
                ElseIf cuscorr = 1 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text & "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "' "
                    cuscorr = 0
                End If
            Else
                ' Unchecking CheckBox1 here raises its handler. With ch_cmb at 1, that handler
                ' keeps the ticks and rebuilds the clause and the ids itself, so this call can
                ' stop.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    CheckBox1.Checked = False : Exit Sub
                End If
            End If
            i = i + 1
        End While
    End Sub

    ''' <summary>
    ''' Builds two id filters from airline bills whose customer matches the name clause, so
    ''' SET_SQL_SEARCH_CUS_NAME must run first. txtcus_ID starts with AND, and TextBox1 starts with
    ''' WHERE on AP_Airline_plaid. Later ids are joined with OR.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Dim cuscorr As Integer = 1
        Dim i As Integer = 0
        While i <> FG2.Rows
            If FG2.TextMatrix(i, 0) <> "0" Then

                With rs
                    MDConnection.LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN " _
                                         & " dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " _
                                         & txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        While Not .EOF
                            ' cuscorr carries over across rows and records, so only the very first
                            ' id gets AND or WHERE.
                            If cuscorr = 0 Then
                                txtcus_ID.Text = txtcus_ID.Text & "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text = TextBox1.Text & " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                            ElseIf cuscorr = 1 Then
                                txtcus_ID.Text = txtcus_ID.Text & "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text = TextBox1.Text & " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                cuscorr = 0
                            End If
                            .MoveNext()
                        End While
                    End If
                End With
            End If


            i = i + 1
        End While

    End Sub

    ''' <summary>
    ''' ch_cmb is set first, so an untick that clears CheckBox1 keeps the user's other ticks.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub

    ''' <summary>
    ''' The order matters: ticks are applied first, then the name clause is built, then the ids are
    ''' built from that clause.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Mirrors the select-all logic for FG2. When checked, it ticks every row and sets ch_cmb to 0.
    ''' When unchecked, it clears every row only if ch_cmb is 0.
    ''' </summary>
    Private Sub Check_ALL_CUS()
        Dim RowIndex1 As Integer = 0
        If CheckBox1.Checked = True Then
            While RowIndex1 <> FG2.Rows
                FG2.TextMatrix(RowIndex1, 0) = "1"
                RowIndex1 = RowIndex1 + 1
            End While
            ch_cmb = 0
        ElseIf CheckBox1.Checked = False Then
            If ch_cmb = 0 Then
                RowIndex1 = 0
                While RowIndex1 <> FG2.Rows
                    FG2.TextMatrix(RowIndex1, 0) = "0"
                    RowIndex1 = RowIndex1 + 1
                End While
            Else
                ch_cmb = 1
            End If

        End If
    End Sub

    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange
    End Sub

    ''' <summary>
    ''' Both radio buttons share rdo_All_Cus_CheckedChanged, so switching to either one runs the
    ''' same refresh.
    ''' </summary>
    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        rdo_All_Cus_CheckedChanged(sender, e)
    End Sub

    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim AA_newDate2 As New DateTime
        AA_newDate2 = Now
        ' Moves today's date into the year before dpAllYear's. For example, dpAllYear 2024 gives
        ' today's day and month in 2023.
        AA_newDate2 = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = AA_newDate2
        ' Months 1 to 9 take dpAllYear's year and months 10 to 12 take dpYear's. For example,
        ' month 3 with dpAllYear 2024 gives 1/03/2024, and month 11 gives 1/11/2023. The string
        ' puts the day first.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        DTmonth_from.Value = dpMonth.Value
        ' The month of DTmonth_from and the year of dpFromDate give that month's last day. For
        ' example, March 2024 gives 31/03/2024.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))
    End Sub

    ''' <summary>
    ''' Every tick cell is set to -1, which the other handlers count as ticked because they only
    ''' test for "0". FG_SEARCH is not rebuilt here.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        For j As Integer = 0 To FG1.Rows - 1
            FG1.TextMatrix(j, 0) = -1
        Next
    End Sub
End Class
