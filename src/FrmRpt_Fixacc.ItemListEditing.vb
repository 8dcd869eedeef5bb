' Works out report date ranges and edits two linked grids that are saved to the database. Quarter,
' half-year and month-range pickers fill dpFromDate and dpToDate. FG_AC_Book holds the Fixacc
' groups. Clicking a row there puts its SF_id in txtSF_id, and that value keys the FG_AC item
' grid, the Fixacc_Item save and BtnAdd. Combo boxes placed over grid cells copy their choice into
' the cell. Frm_Acccode_items2 passes its pick back through Acc_Code and Acc_NmL. Both saves
' delete and reinsert rows inside one MDConnection.Conn transaction.
Partial Public Class FrmRpt_Fixacc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cmbgrp indexes 0 to 3 pick the quarter starting in January, April, July or October of the
    ''' picker's year. The end date is the start plus three months, minus one day. With a day-first
    ''' culture and year 2024, index 1 gives 01/04/2024 to 30/06/2024. Any other index leaves both
    ''' dates unchanged.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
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
        Dim Rec As New ADODB.Recordset
        ' If no donor symbol matches, txtdonner_ID keeps its earlier text, and the filter below is
        ' built from that text.
        MDConnection.LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Apostrophe(Trim(Cmb_donner.Text)) & "'   ", Rec)
        If Rec.RecordCount > 0 Then txtdonner_ID.Text = Trim(Rec.Fields("Don_ID").Value)
        Rec.Close()
        ' Index 0 means all donors, so the filter is empty. Any other index adds a clause on
        ' Don_ID for the chosen donor.
        If Cmb_donner.SelectedIndex = 0 Then Shr_Donnor = ""
        If Cmb_donner.SelectedIndex <> 0 Then Shr_Donnor = " AND Don_ID = N'" & Apostrophe(txtdonner_ID.Text) & "' "
    End Sub
    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim PrevYearDate As Date = Now
        ' DT6month gets today's day and month in the year before DT6month2's year.
        PrevYearDate = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = PrevYearDate

        ' Index 0 runs from 1 October of DT6month's year to the last day of March that follows.
        ' For the example, that is 01/10/2024 to 31/03/2025. Any other index runs from 1 April of
        ' DT6month2's year to 30 September.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        ' The label joins the chosen half's text with both fiscal years. LoadHalfYear also writes
        ' txtNo_id, so whichever handler ran last sets it.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub
    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Only columns 1 to 4 can be typed in. Column 5 is filled through the Cmb_Status overlay.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' txtSF_id is set before LoadData2 runs, so that call has the clicked row's SF_id in
        ' place.
        txtSF_id.Text = FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 1)
        ' Row 0 is the header, so the overlay appears only on data rows. CellLeft, CellTop and
        ' CellWidth are in twips; dividing by 15 gives pixels at 96 DPI. The result is added to
        ' the grid's own position on the form.
        If FG_AC_Book.Col = 5 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = FG_AC_Book.Left + FG_AC_Book.CellLeft / 15
            Cmb_Status.Top = FG_AC_Book.CellTop / 14.5 + FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If
        LoadData2()
    End Sub

    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' AccCD joins columns 1 and 2 so the confirmation message can name the row.
        AccCD = FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ" & "'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' Only the grid row is removed. The table changes only when BtnSave rewrites it.
            FG_AC_Book.RemoveItem()
        End If
    End Sub

    Private Sub FG_AC_Book_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        ' Moving the selection with the keyboard uses the same editability rule as a click. Unlike
        ' a click, it does not move the Cmb_Status overlay.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 1)

        LoadData2()
    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Adds one empty row at the bottom for a new group. Save writes it along with every other
        ' data row.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' Every Fixacc row is deleted and the whole grid is written back in one transaction. An
        ' error partway brings back the rows there were before the save.
        MDConnection.Conn.BeginTrans()
        Try
        MDConnection.Conn.Execute("DELETE FROM Fixacc  ")
        Dim SumRec As ADODB.Recordset
        Dim iRows As Integer
        Dim SqlStr As String
        SumRec = New ADODB.Recordset
        ' This recordset is loaded once, before the loop. Every pass checks the same RecordCount.
        MDConnection.LoadRs("Select * FROM Fixacc  ", SumRec)
        ' Data rows start at 1. Grid columns 1 to 5 map to SF_id, No, SF_nm, SF_nm_E and grp, each
        ' trimmed. An empty row is written as empty strings.
        For iRows = 1 To FG_AC_Book.Rows - 1
            If SumRec.RecordCount = 0 Then
                SqlStr = "INSERT INTO Fixacc (SF_id,No,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm) " & _
                " VALUES ( N'" & Apostrophe(Trim(FG_AC_Book.get_TextMatrix(iRows, 1))) & "', N'" & Apostrophe(Trim(FG_AC_Book.get_TextMatrix(iRows, 2))) & "', N'" & Apostrophe(Trim(FG_AC_Book.get_TextMatrix(iRows, 3))) & "', N'" & Apostrophe(Trim(FG_AC_Book.get_TextMatrix(iRows, 4))) & "', N'" & Apostrophe(Trim(FG_AC_Book.get_TextMatrix(iRows, 5))) & "',  N'" & Apostrophe(Trim(Off_Id)) & "', Getdate(), N'" & Apostrophe(Trim(MUserName)) & "', N'" & Apostrophe(Trim(MDServerName)) & "') "
                MDConnection.Conn.Execute(SqlStr)
            End If
        Next iRows
        SumRec.Close()
        SumRec = Nothing
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            ' The error is rethrown after the rollback, so the message below appears only after a
            ' commit.
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    Private Sub FG_AC_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        ' Columns 1 to 7 can be typed in. Three cells also get helpers placed over them: a search
        ' button on column 2, cmb_chek on column 4 and cmb_list on column 7.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

        BtnSearch.Visible = False
        ' The button sits inside the column 2 cell, toward its right side.
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            BtnSearch.Left = FG_AC.Left + FG_AC.CellLeft / 15 + FG_AC.CellWidth / 21
            BtnSearch.Top = FG_AC.CellTop / 15 + FG_AC.Top
        End If
        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / 15
            cmb_chek.Left = FG_AC.Left + FG_AC.CellLeft / 15
            cmb_chek.Top = FG_AC.CellTop / 14.5 + FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If
        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = FG_AC.Left + FG_AC.CellLeft / 15
            cmb_list.Top = FG_AC.CellTop / 14.5 + FG_AC.Top
        Else
            cmb_list.Visible = False
        End If
        ' ac_A collects the characters of the trimmed code up to the first dot. For example,
        ' "1234.01" gives "1234". A code with no dot is copied whole, and an empty cell gives an
        ' empty prefix.
        txtac_code.Text = FG_AC.get_TextMatrix(FG_AC.Row, 2)
        ac_A = ""
        ac_B = ""
        For I1 As Integer = 1 To Len(Trim(txtac_code.Text))
            If Mid(Trim(txtac_code.Text), I1, 1) = "." Then Exit For
            ac_B = Mid(Trim(txtac_code.Text), I1, 1)
            ac_A = ac_A & ac_B
        Next I1
        txtac_code_P.Text = ac_A
    End Sub

    ''' <summary>
    ''' Same flow as the group grid: confirm, then drop the row from FG_AC only. Button6 rewrites
    ''' the table later.
    ''' </summary>
    Private Sub FG_AC_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        AccCD = FG_AC.get_TextMatrix(FG_AC.Row, 1) & FG_AC.get_TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ" & "'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            FG_AC.RemoveItem()
        End If
    End Sub

    Private Sub FG_AC_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange
        ' Keyboard moves keep the editable range the same, but they leave the overlays and
        ' txtac_code where the last click put them.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub

    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        MDConnection.Conn.BeginTrans()
        Try
        ' Only the items of the group in txtSF_id are replaced. Items of other groups stay
        ' untouched.
        MDConnection.Conn.Execute("DELETE FROM Fixacc_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")
        Dim SumRec As ADODB.Recordset
        Dim iRows As Integer
        Dim SqlStr As String

        SumRec = New ADODB.Recordset
        MDConnection.LoadRs("Select * FROM Fixacc_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ", SumRec)
        ' SF_id comes from txtSF_id, not from column 1. Columns 1, 2, 3, 4, 7 and 8 go to
        ' SF_Iten_id, AC_code, SF_Iten_nm, chk, List and List_id without trimming. Columns 5 and 6
        ' are stored afterwards through the kong and phk updates.
        For iRows = 1 To FG_AC.Rows - 1
            If SumRec.RecordCount = 0 Then
                SqlStr = "INSERT INTO Fixacc_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) " & _
                " VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.get_TextMatrix(iRows, 1)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(iRows, 2)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(iRows, 3)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(iRows, 4)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(iRows, 7)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(iRows, 8)) & "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                MDConnection.Conn.Execute(SqlStr)
                ' A checked cell reads as -1 (VB True). The UPDATE matches on SF_id, AC_code and a
                ' flag still empty, so it reaches only the row just inserted, and lines sharing an
                ' AC_code keep their own flags.
                If FG_AC.get_ValueMatrix(iRows, 5) = -1 Then
                    MDConnection.Conn.Execute("UPDATE Fixacc_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(iRows, 2)) & "'   ")
                Else
                    MDConnection.Conn.Execute("UPDATE Fixacc_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(iRows, 2)) & "'   ")
                End If
                If FG_AC.get_ValueMatrix(iRows, 6) = -1 Then
                    MDConnection.Conn.Execute("UPDATE Fixacc_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(iRows, 2)) & "'   ")
                Else
                    MDConnection.Conn.Execute("UPDATE Fixacc_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(iRows, 2)) & "'   ")
                End If
            End If
        Next iRows
        SumRec.Close()
        SumRec = Nothing
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        ' The dialog is modal, so Acc_Code and Acc_NmL hold its result when it closes.
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then Exit Sub
        ' Fills the current row's first three columns with the group id, the code picked and its
        ' name. The row's other cells are left as they are.
        FG_AC.set_TextMatrix(FG_AC.Row, 1, txtSF_id.Text)
        FG_AC.set_TextMatrix(FG_AC.Row, 2, Acc_Code)
        FG_AC.set_TextMatrix(FG_AC.Row, 3, Acc_NmL)
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        ' Panel4 is only shown here and hidden by Button2; its contents are not touched.
        Panel4.Visible = True
    End Sub

    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Panel4.Visible = False
    End Sub

    Private Sub cmb_chek_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_chek.SelectedIndexChanged
        ' The chosen text goes into column 4, which Button6 saves as chk.
        FG_AC.set_TextMatrix(FG_AC.Row, 4, cmb_chek.Text)
    End Sub

    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.set_TextMatrix(FG_AC.Row, 7, cmb_list.Text)
        ' Column 8 becomes List_id on save: 0 for the first list entry and 1 for any other.
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.set_TextMatrix(FG_AC.Row, 8, 0)
        Else
            FG_AC.set_TextMatrix(FG_AC.Row, 8, 1)
        End If
    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        ' The year resets to MWorkSetting, and the month order is checked so that M2 is not
        ' earlier than M1.
        Hyy.Value = MWorkSetting
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
    End Sub

    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Raising M2 here fires M2's handler. That handler finds the order already valid and calls
        ' LoadHalfYear, so the range is computed twice.
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        LoadHalfYear()
    End Sub

    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
        LoadHalfYear()
    End Sub

    Private Sub LoadHalfYear()
        ' Both branches compute the same dates; they differ only in the label. The range label is
        ' used when the months differ, the single-month label when they match. Month indexes start
        ' at 0, hence the +1.
        If M1.SelectedIndex < M2.SelectedIndex Then
            Dim MonthFrom As Double = M1.SelectedIndex + 1
            Dim MonthTo As Double = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & MonthFrom & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & MonthTo & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            ' The end date is the first of the next month minus one day. For M1 index 2, M2 index
            ' 4 and year 2024, this gives 01-03-2024 to 31-05-2024. February ends on the 28th or
            ' 29th by the same rule.
            Dim DT1 As Date = DateAdd("M", 1, MdToDate)
            Dim DT2 As Date = DateAdd("d", -1, DT1)
            MdToDate = Format(DT2, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else
            Dim MonthFrom As Double = M1.SelectedIndex + 1
            Dim MonthTo As Double = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & MonthFrom & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & MonthTo & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            Dim DT1 As Date = DateAdd("M", 1, MdToDate)
            Dim DT2 As Date = DateAdd("d", -1, DT1)
            MdToDate = Format(DT2, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If
        ' The dd-MM-yyyy strings are turned back into dates when assigned, so this relies on the
        ' same day-first reading.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate

        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged

        ' Writes into column 5 of the group grid, which BtnSave stores as grp.
        FG_AC_Book.set_TextMatrix(FG_AC_Book.Row, 5, Cmb_Status.Text)

    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        ' The checked state picks the longer report title, which extends the plain one. Nothing
        ' else changes here.
        If CheckBox5.Checked = True Then
            txtheader1.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ຕາມຄອດວຽກ) ແບບລະອຽດ"
        Else
            txtheader1.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ຕາມຄອດວຽກ)"
        End If
    End Sub


    Private Sub BtnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAdd.Click
        ' A group must be selected first, since the items added belong to txtSF_id.
        If txtSF_id.Text = "" Then Exit Sub

        ' Acc_Code is cleared before the dialog, so closing it without a pick leaves it empty and
        ' stops the add.
        Acc_Code = ""
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then Exit Sub

        ' load_any_ac runs before load_add_FG, once a code has been picked.
        load_any_ac()
        load_add_FG()
    End Sub


End Class
