' Sets up a liability report, in two parts. The first part turns quarter, half-year and
' month-range pickers into the dpFromDate/dpToDate range and builds a donor filter fragment. The
' second part edits two grids: FG_AC_Book holds liability lines, and FG_AC holds the items of the
' line whose id sits in txtSF_id. Floating combo boxes and a search button are placed over grid
' cells, and their choices are written back into the current cell. Each save empties the target
' table, or the slice for one SF_id, and rebuilds it from the grid inside one transaction.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Partial Public Class FrmRpt_BLS_liability
    Inherits System.Windows.Forms.Form

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ' Cmbgrp indexes 0 to 3 pick the quarters starting in months 1, 4, 7 and 10 of the
        ' picker's year. The end is the start plus three months minus one day, so index 1 gives
        ' 01/04 to 30/06. The literal is parsed by CDate with the current culture, so the middle
        ' field is the month only under a day-first format. Any other index leaves both dates as
        ' they were.
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If
    End Sub
    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged

    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim Sql As String
        Dim RsTmp As New ADODB.Recordset
        ' Looks up the donor by its symbol, with single quotes doubled. If no row matches,
        ' txtdonner_ID keeps whatever it held before.
        Sql = "Select * From AP_Donnor Where Don_Sym=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   "
        LoadRs(Sql, RsTmp)
        If RsTmp.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(RsTmp.Fields("Don_ID").Value)
        End If
        RsTmp.Close()
        ' Index 0 means all donors, so no filter fragment is set. Otherwise Shr_Donnor holds an
        ' AND condition on the donor id.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
        End If
    End Sub
    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim dd As Date = Now
        ' DT6month is moved to the year before DT6month2, so the two pickers span one fiscal year.
        dd = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = dd
        ' Index 0 gives the October-to-March half, which starts in DT6month's year and ends six
        ' months later minus one day. Any other index gives the April-to-September half in
        ' DT6month2's year.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        ' The report title takes the combo text and the two years of the span.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub
    Private Sub GroupBox5_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub
    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Only columns 1 to 4 are typed into. Column 5 is filled through the Cmb_Status overlay,
        ' and other columns are read-only.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' Column 1 of the clicked row becomes the current line id, which the item grid and its
        ' save use as SF_id.
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        If FG_AC_Book.Col = 5 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            ' The grid reports cell geometry in twips, and dividing by 15 gives pixels at 96 DPI,
            ' so the combo covers the cell. The top offset divides by 14.5 instead.
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = Me.FG_AC_Book.Left + FG_AC_Book.CellLeft / 15
            Cmb_Status.Top = FG_AC_Book.CellTop / 14.5 + Me.FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If
        Call LoadData2()
    End Sub

    Private Sub FG_AC_Book_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' The confirmation message shows columns 1 and 2 joined. Removal only affects the grid
        ' until the next save rebuilds the table.
        AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        End If
    End Sub

    Private Sub FG_AC_Book_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange

        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        Call LoadData2()
    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Adds an empty row at the bottom for a new line.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim i As Integer
        Dim Rs2 As ADODB.Recordset
        Dim Rs As ADODB.Recordset
        Dim SQLQ As String
        Dim strSQL As String
        Dim StrLonginsert As String
        ' The whole table is emptied and rebuilt from the grid, so a line removed from the grid is
        ' gone from the database after saving. Delete and inserts share one transaction, so an
        ' insert that fails part way puts the deleted rows back.
        Conn.BeginTrans()
        Try
        Conn.Execute("DELETE FROM BLS_liability  ")
        Rs = New ADODB.Recordset
        Rs2 = Rs
        ' Rs2 is read after the delete inside the same transaction, so its RecordCount is 0 and
        ' every grid row is inserted.
        SQLQ = "Select * FROM BLS_liability  "
        LoadRs(SQLQ, Rs2)
        ' Row 0 is the header, so data rows start at 1.
        For i = 1 To FG_AC_Book.Rows - 1
            If Rs2.RecordCount = 0 Then
                ' Grid columns 1 to 5 map to SF_id, No, SF_nm, SF_nm_E and grp. No is the only
                ' text value not trimmed, and the server clock stamps last_update.
                StrLonginsert = "INSERT INTO BLS_liability (SF_id,No,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm) " & _
                " VALUES ( N'" & Trim(Apostrophe(FG_AC_Book.TextMatrix(i, 1))) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 2)) & "', N'" & Trim(Apostrophe(FG_AC_Book.TextMatrix(i, 3))) & "', N'" & Trim(Apostrophe(FG_AC_Book.TextMatrix(i, 4))) & "', N'" & Trim(Apostrophe(FG_AC_Book.TextMatrix(i, 5))) & "', " & _
                " N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                strSQL = StrLonginsert
                Conn.Execute(strSQL)
            Else
            End If
        Next
        Rs2.Close()
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            Throw
        End Try
        Rs = Nothing
        MsgBox("Save complete!")
    End Sub

    Private Sub FG_AC_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        Dim i As Integer
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            ' The search button sits inside the column 2 cell, shifted right by a fraction of the
            ' cell width.
            BtnSearch.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15 + FG_AC.CellWidth / 21
            BtnSearch.Top = FG_AC.CellTop / 15 + Me.FG_AC.Top
        End If
        ' Column 4 is filled from cmb_chek and column 7 from cmb_list, each shown only over a data
        ' row.
        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / 15
            cmb_chek.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15
            cmb_chek.Top = FG_AC.CellTop / 14.5 + Me.FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If

        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15
            cmb_list.Top = FG_AC.CellTop / 14.5 + Me.FG_AC.Top
        Else
            cmb_list.Visible = False
        End If
        ' ac_A collects the characters of the account code before its first dot. For example,
        ' 1234.56 gives 1234, a code with no dot is kept whole, and an empty cell gives an empty
        ' prefix.
        txtac_code.Text = FG_AC.TextMatrix(FG_AC.Row, 2)
        ac_A = ""
        ac_B = ""
        For i = 1 To Len(Trim(txtac_code.Text))
            If Mid(Trim(txtac_code.Text), i, 1) = "." Then
                Exit For
            Else : ac_B = Mid(Trim(txtac_code.Text), i, 1)
                ac_A = ac_A & ac_B
            End If
        Next
        txtac_code_P.Text = ac_A
    End Sub
    ''' <summary>
    ''' Same confirm-and-remove behaviour as the book grid. The row stays in the database until
    ''' Button6 rebuilds this line's items.
    ''' </summary>
    Private Sub FG_AC_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            FG_AC.RemoveItem()
        End If
    End Sub
    Private Sub FG_AC_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Adds an empty item row.
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub
    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim i As Integer
        Dim Rs2 As ADODB.Recordset
        Dim Rs As ADODB.Recordset
        Dim SQLQ As String
        Dim strSQL As String
        Dim StrLonginsert As String
        Conn.BeginTrans()
        Try
        ' Only items of the current txtSF_id are deleted and rebuilt, so other lines' items are
        ' untouched. The following select runs after the delete, so its RecordCount is 0 and each
        ' grid row is inserted.
        Conn.Execute("DELETE FROM BLS_liability_Item where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'   ")
        Rs = New ADODB.Recordset
        Rs2 = Rs
        SQLQ = "Select * FROM BLS_liability_Item  where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'   "
        LoadRs(SQLQ, Rs2)
        For i = 1 To FG_AC.Rows - 1
            If Rs2.RecordCount = 0 Then
                ' Column mapping: 1 to SF_Iten_id, 2 to AC_code, 3 to SF_Iten_nm, 4 to chk, 7 to
                ' List and 8 to List_id. SF_id comes from txtSF_id rather than from the grid.
                ' Columns 5 and 6 are check boxes stored separately through the updates below.
                StrLonginsert = "INSERT INTO BLS_liability_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) " & _
                " VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(i, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 3)) & "', N'" & _
                Apostrophe(FG_AC.TextMatrix(i, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 7)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 8)) & "',  N'" & Apostrophe(Off_Id) & _
                "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                strSQL = StrLonginsert
                Conn.Execute(strSQL)
                ' A checked cell reads -1. The update matches on SF_id, AC_code and a flag still
                ' empty, so it reaches only the row just inserted, and rows sharing an account code
                ' keep their own flags.
                If FG_AC.ValueMatrix(i, 5) = -1 Then
                    Conn.Execute("UPDATE BLS_liability_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(i, 2), "'", "''") & "'   ")
                Else
                    Conn.Execute("UPDATE BLS_liability_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(i, 2), "'", "''") & "'   ")
                End If

                ' Column 6 sets phk in the same way that column 5 sets kong, with 1 for checked
                ' and 0 otherwise.
                If FG_AC.ValueMatrix(i, 6) = -1 Then
                    Conn.Execute("UPDATE BLS_liability_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(i, 2), "'", "''") & "'   ")
                Else
                    Conn.Execute("UPDATE BLS_liability_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(i, 2), "'", "''") & "'   ")
                End If
            Else
            End If
        Next
        ' Commit happens only after every row and its flags are written. Any failure rolls back
        ' the delete too, and the exception is rethrown.
        Rs2.Close()
        Rs = Nothing
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub
    ''' <summary>
    ''' The lookup dialog reports its choice through the shared Acc_Code and Acc_NmL. An empty
    ''' Acc_Code after it closes means there is nothing to fill.
    ''' </summary>
    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then
            Exit Sub
        End If
        ' The current row is tied to the selected line id, and the chosen account code and name go
        ' into columns 2 and 3.
        FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
        FG_AC.TextMatrix(FG_AC.Row, 2) = Acc_Code
        FG_AC.TextMatrix(FG_AC.Row, 3) = Acc_NmL
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        Panel4.Visible = True
    End Sub

    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Panel4.Visible = False
    End Sub

    Private Sub cmb_chek_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_chek.SelectedIndexChanged
        ' The chosen text becomes the row's chk value when the items are saved.
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub

    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        If cmb_list.SelectedIndex = 0 Then
            ' Column 8 stores 0 for the first list entry and 1 for any other, and it is saved as
            ' List_id.
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If
    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Call Enable_Search_Data()
        Hyy.Value = MWorkSetting
        ' Keeps the month range from running backwards before the dates are rebuilt.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
    End Sub
    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Raising M2 to M1 fires M2's own SelectedIndexChanged, so LoadHalfYear can run more than
        ' once for one user change, ending on the settled pair.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        LoadHalfYear()
    End Sub
    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
        LoadHalfYear()
    End Sub
    ''' <summary>
    ''' Builds a range from the first day of month M1 to the last day of month M2 in Hyy's year.
    ''' SelectedIndex is zero-based, so 1 is added to get the month number.
    ''' </summary>
    Private Sub LoadHalfYear()
        Dim M1Index As Double
        Dim M2Index As Double

        ' The two branches compute the same dates and differ only in the label. A range shows both
        ' month names, and a single month shows one.
        If M1.SelectedIndex < M2.SelectedIndex Then
            M1Index = M1.SelectedIndex + 1
            M2Index = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & M1Index & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & M2Index & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            Dim MsToDate, MsToDateEnd As Date
            ' The end is found by taking the first of M2's month, adding one month and stepping
            ' back one day. With M2 index 1, 01/02 becomes 01/03 and then 28 or 29 February. The
            ' formatted string is converted back to a date here under the current culture.
            MsToDate = DateAdd("M", 1, MdToDate)
            MsToDateEnd = DateAdd("d", -1, MsToDate)
            MdToDate = Format(MsToDateEnd, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else
            M1Index = M1.SelectedIndex + 1
            M2Index = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & M1Index & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & M2Index & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            Dim MsToDate, MsToDateEnd As Date
            MsToDate = DateAdd("M", 1, MdToDate)
            MsToDateEnd = DateAdd("d", -1, MsToDate)
            MdToDate = Format(MsToDateEnd, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If

        ' The dd-MM-yyyy strings are converted implicitly when assigned to the pickers' Value.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text

    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' The status choice fills column 5, which BtnSave stores as grp.
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 5) = Cmb_Status.Text
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        ' The checked state selects the longer, detailed header text for the report.
        If CheckBox5.Checked = True Then
            txtheader1.Text = "ໃບສະຫຼຸບຊັບສົມບັດ (ໜີ້ສິນ) ແບບລະອຽດ"
        Else
            txtheader1.Text = "ໃບສະຫຼຸບຊັບສົມບັດ (ໜີ້ສິນ)"
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        ' Adding items needs a selected line. Acc_Code is cleared first so that closing the dialog
        ' without a choice leaves it empty and stops here.
        If txtSF_id.Text = "" Then Exit Sub
        Acc_Code = ""
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then Exit Sub
        Call load_any_ac()
        Call load_add_FG()
    End Sub
End Class
