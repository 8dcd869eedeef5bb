' Handles FG2's supplier ticks and the month pickers for this report. Each handler that changes
' ticks runs SET_SQL_SEARCH_CUS_NAME and then SEARCH_CUS_ID_BY_CUS_NAME. The second reads
' txtSearch_cus_name as a WHERE clause and writes customer-ID filters into txtcus_ID and TextBox1.
' The form-level ch_cmb flag tells Check_ALL_CUS whether CheckBox1 was unchecked by the user,
' which clears every tick, or after a single-row edit, which keeps them. Choosing a month fills
' dpFromDate, dpToDate, DT_date1, DT_date2 and the text fields MdStartDate and MdToDate.
Partial Public Class FrmRpt_Table_money
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the bill-to-supplier join once for each ticked FG2 row, with txtSearch_cus_name spliced
    ''' in, and appends every Cus_ID found. The first ID opens txtcus_ID with AND and TextBox1 with
    ''' WHERE, and later IDs add OR. IDs A then B give AND Cus_ID=N'A' OR Cus_ID=N'B'. With no
    ''' ticked row, both stay empty.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Dim ch As Integer = 1
        For i As Integer = 0 To FG2.Rows - 1
            If FG2.TextMatrix(i, 0) <> "0" Then
                With rs
                    MDConnection.LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        While Not .EOF
                            If ch = 0 Then
                                ' Single quotes in an ID are doubled, so the value stays one SQL
                                ' string literal.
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

    ''' <summary>
    ''' ch_cmb 1 marks a single-row edit, so if CheckBox1 is then unchecked, Check_ALL_CUS keeps the
    ''' other ticks.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent

        ch_cmb = 1

        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only tick column 0 can be edited; the name column stays read-only.
    ''' </summary>
    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' When checked, every FG2 tick becomes 1 and ch_cmb becomes 0. When unchecked, ticks are
    ''' cleared only if ch_cmb is 0, meaning the user unticked the box. With ch_cmb at 1 they stay.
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
    ''' Tests rdo_All_Cus, not the sender. All customers sets every FG1 tick to 1 and locks Panel2;
    ''' otherwise ticks go to 0 and Panel2 unlocks.
    ''' </summary>
    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        If rdo_All_Cus.Checked = True Then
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

    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim D As Date = Now
        ' This keeps today's day and month in the year before dpAllYear.
        D = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = D
        ' This is the first day of dpMonth's month, in dpYear's year for October to December and
        ' in dpAllYear's for the other months, parsed day-first.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        DTmonth_from.Value = dpMonth.Value
        ' DateDiff of a date with itself is 0, so this is one month after the first of the month,
        ' less a day. March 2024 gives 31/03/2024.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))
    End Sub

    Private Sub rdo_All_Cus_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        For i As Integer = 0 To FG1.Rows - 1
            FG1.TextMatrix(i, 0) = -1
        Next
    End Sub

    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        Dim monthNo, yeartext As Integer
        Dim newdate As Date


        ' Setting Value here raises ValueChanged again when the day was not 1. That nested pass,
        ' with nothing left to change, does the full work, and this pass then repeats it.
        dpMonth.Value = CDate("01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))

        ' The cases match only when the picker's text is exactly the month number. October to
        ' December take dpYear's year and leave dpToDate as it was. Other months use dpMonth's
        ' year and also set dpToDate to the month's last day.
        Select Case dpMonth.Text
            Case "10"
                dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
                DTmonth_from.Value = dpMonth.Value
            Case "11"
                dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
                DTmonth_from.Value = dpMonth.Value
            Case "12"
                dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
                DTmonth_from.Value = dpMonth.Value
            Case Else
                dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
                DTmonth_from.Value = dpFromDate.Value
                dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End Select

        newdate = Today()
        yeartext = newdate.Year
        yeartext = CInt(Format(dpMonth.Value, "yyyy"))
        monthNo = CInt(Format(dpMonth.Value, "MM"))
        ' Kept as dd-MM-yyyy text: the first of the chosen month, and 31 July of its year.
        MdStartDate = Format(CDate("01" & "/" & monthNo & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")


        ' monthNo is compared numerically with the text. Before October the range starts 1 October
        ' of the previous year; otherwise it starts in the same year. It ends the day before the
        ' month starts. March 2024 gives 01/10/2023 to 29/02/2024, and October 2024 gives
        ' 01/10/2024 to 30/09/2024.
        If monthNo < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & yeartext - 1), "dd/MM/yyyy")
            Dim dt5 As Date = MdStartDate
            dt5 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = dt5
        ElseIf monthNo = "10" Then
            DT_date1.Value = CDate("1/10/" & yeartext)
            DT_date2.Value = CDate("30/09/" & yeartext)
        Else
            DT_date1.Value = CDate("1/10/" & yeartext)
            Dim dt5 As Date = MdStartDate
            dt5 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = dt5
        End If

        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub
End Class
