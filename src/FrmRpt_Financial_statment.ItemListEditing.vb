' Handlers for a form that edits two grids and sets up report periods. FG_AC_Book holds statement
' rows saved to Financ, and FG_AC holds the item rows of one statement saved to Financ_Item.
' Clicking or moving in FG_AC_Book copies its column 1 into txtSF_id and calls LoadData2; txtSF_id
' is then the key that Button6 and BtnAdd use. Both saves delete and re-insert inside one Conn
' transaction. The date pickers (quarter, half year, month range) write dpFromDate, dpToDate and a
' caption, and floating combo boxes are placed over the clicked grid cell so that their choice is
' written back into that cell.
Partial Public Class FrmRpt_Financial_statment
    Inherits System.Windows.Forms.Form

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ' Cmbgrp indexes 0 to 3 pick the quarter that starts in January, April, July or October of
        ' the picker's year, reading "01/MM/yyyy" day first. The end date is the start plus three
        ' months minus one day, so index 1 gives 1 April to 30 June. Any other index leaves both
        ' dates as they are.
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
        Dim MRs As New ADODB.Recordset
        ' The donor is looked up by its symbol. If no row matches, txtdonner_ID keeps its previous
        ' value, and that value is what the filter below uses.
        LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Apostrophe(Trim(Cmb_donner.Text)) & "'   ", MRs)
        If MRs.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(MRs.Fields("Don_ID").Value)
        End If
        MRs.Close()
        ' Index 0 means all donors, so the filter is left empty. Otherwise Shr_Donnor is a
        ' fragment starting with " AND", to be appended to a report WHERE clause.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Apostrophe(txtdonner_ID.Text) & "' "
        End If
    End Sub

    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim d As Date = Now
        ' One year before DT6month2's year, with today's day and month.
        d = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = d
        ' Index 0 runs six months from 1 October of the earlier year (DT6month) to 31 March of
        ' DT6month2's year. Any other index runs 1 April to 30 September of DT6month2's year.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        ' The caption names the half and the span of the two years, for example Y-1 - Y, where Y
        ' is DT6month2's year.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub
    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Only columns 1 to 4 can be typed into. Column 5 is filled through the Cmb_Status
        ' overlay.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' Column 1 of the current row becomes the statement key in txtSF_id, which the item save
        ' and BtnAdd depend on.
        txtSF_id.Text = FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 1)
        If FG_AC_Book.Col = 5 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            ' The grid's cell metrics are divided by 15 (twips per pixel at 96 DPI) so the combo
            ' sits over the cell. The top uses 14.5 instead.
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = Me.FG_AC_Book.Left + FG_AC_Book.CellLeft / 15
            Cmb_Status.Top = FG_AC_Book.CellTop / 14.5 + FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If
        LoadData2()
    End Sub

    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick

        AccCD = FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 2)
        ' RemoveItem drops the current row from the grid only. The Financ table changes only when
        ' BtnSave rewrites it.
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ" & "'" & AccCD & "'" & " ນີ້ " & "ແທ້ ຫຼື ບໍ່" & " ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            Me.FG_AC_Book.RemoveItem()
        End If
    End Sub

    Private Sub FG_AC_Book_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        ' SelChange repeats the click logic without the combo placement, so keyboard moves also
        ' update txtSF_id and call LoadData2.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 1)
        LoadData2()

    End Sub
    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        ' The new empty row is saved like any other row, because BtnSave inserts every row from 1
        ' to Rows-1 without skipping blanks.
        Me.FG_AC_Book.Rows = Me.FG_AC_Book.Rows + 1
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' Saving replaces the whole Financ table with the grid's contents. The delete and the
        ' inserts run in one transaction, so a failure partway brings back the rows there were
        ' before the save.
        Conn.BeginTrans()
        Try
        Conn.Execute("DELETE FROM Financ  ")
        Dim RsMain As New ADODB.Recordset
        Dim RsCode As String
        Dim S As String
        ' RsMain is read after the delete inside the same transaction, so its RecordCount is 0 and
        ' the insert branch runs for each grid row.
        RsCode = "Select * FROM Financ  "
        Call LoadRs(RsCode, RsMain)
        ' Row 0 is the header row.
        For I = 1 To FG_AC_Book.Rows - 1

            If RsMain.RecordCount = 0 Then
                ' Grid columns 1 to 5 map to SF_id, No, SF_nm, SF_nm_E and grp. The office, user
                ' and machine come from the shared Off_Id, MUserName and MDServerName. Only column
                ' 2 is inserted untrimmed.
                S = "INSERT INTO Financ (SF_id,No,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm) " & _
                  " VALUES ( N'" & Trim(Apostrophe(FG_AC_Book.get_TextMatrix(I, 1))) & "', N'" & Apostrophe(FG_AC_Book.get_TextMatrix(I, 2)) & "', N'" & Trim(Apostrophe(FG_AC_Book.get_TextMatrix(I, 3))) & "', N'" & Trim(Apostrophe(FG_AC_Book.get_TextMatrix(I, 4))) & "', N'" & Trim(Apostrophe(FG_AC_Book.get_TextMatrix(I, 5))) & "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                Conn.Execute(S)
            Else


            End If
        Next
        RsMain.Close()
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            ' Rethrowing after the rollback means the success message below appears only when the
            ' commit happened.
            Throw
        End Try

        MsgBox("Save complete!")
    End Sub


    Private Sub FG_AC_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        ' Columns 1 to 7 are editable. Columns 2, 4 and 7 also get overlay controls placed below.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' BtnSearch is hidden first and shown only while column 2 is current. It is shifted right
        ' by a twenty-first of the cell width so it sits inside the cell.
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            BtnSearch.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15 + FG_AC.CellWidth / 21
            BtnSearch.Top = FG_AC.CellTop / 15 + FG_AC.Top
        End If

        ' cmb_chek covers column 4 and cmb_list covers column 7. Neither is shown on header row 0.
        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / 15
            cmb_chek.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15
            cmb_chek.Top = FG_AC.CellTop / 14.5 + FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If
        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15
            cmb_list.Top = FG_AC.CellTop / 14.5 + FG_AC.Top
        Else
            cmb_list.Visible = False
        End If
        txtac_code.Text = FG_AC.get_TextMatrix(FG_AC.Row, 2)
        ac_A = ""
        ac_B = ""
        ' The account code is cut at the first dot: "101.25" gives "101", a code with no dot is
        ' kept whole, and an empty code gives "". After the loop ac_B holds the last character
        ' copied.
        For i = 1 To Len(Trim(txtac_code.Text))
            If Mid(Trim(txtac_code.Text), i, 1) = "." Then
                Exit For
            End If
            ac_B = Mid(Trim(txtac_code.Text), i, 1)
            ac_A = ac_A & ac_B
        Next
        txtac_code_P.Text = ac_A

    End Sub

    Private Sub FG_AC_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        AccCD = FG_AC.get_TextMatrix(FG_AC.Row, 1) & FG_AC.get_TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ" & "'" & AccCD & "'" & " ນີ້ " & "ແທ້ ຫຼື ບໍ່" & " ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            ' Removing the row changes only the grid. Financ_Item keeps the row until Button6
            ' saves.
            Me.FG_AC.RemoveItem()
        End If
    End Sub

    Private Sub FG_AC_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange
        ' Unlike the click handler, SelChange only toggles editing, so txtac_code and the overlays
        ' are not refreshed here.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' The blank row is inserted on save with empty fields, as in the statement grid.
        Me.FG_AC.Rows = Me.FG_AC.Rows + 1
    End Sub

    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Conn.BeginTrans()
        Try
        ' Only the items of the current txtSF_id are replaced, and items of other statements stay.
        ' An empty txtSF_id deletes and saves under the empty key.
        Conn.Execute("DELETE FROM Financ_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")
        Dim RsMain As New ADODB.Recordset
        Dim RsCode As String
        Dim S As String
        ' RsMain is read after the delete in the same transaction, so it is empty and each grid
        ' row takes the insert branch.
        RsCode = "Select * FROM Financ_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   "
        Call LoadRs(RsCode, RsMain)
        For I = 1 To FG_AC.Rows - 1
            If RsMain.RecordCount = 0 Then
                ' Grid columns 1, 2, 3, 4, 7 and 8 map to SF_Iten_id, AC_code, SF_Iten_nm, chk,
                ' List and List_id. SF_id always comes from txtSF_id, not from the row. Columns 5
                ' and 6 are filled by the updates that follow.
                S = "INSERT INTO Financ_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) " & _
                           " VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.get_TextMatrix(I, 1)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(I, 2)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(I, 3)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(I, 4)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(I, 7)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(I, 8)) & "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                Conn.Execute(S)
                ' Columns 5 and 6 are checkboxes, stored as '1' or '0' in kong and phk. The update
                ' matches on SF_id, AC_code and a flag still empty, which only the row just inserted
                ' has, so rows sharing an account code keep their own flags.
                If FG_AC.get_ValueMatrix(I, 5) = True Then
                    Conn.Execute("UPDATE Financ_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(I, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE Financ_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(I, 2)) & "'   ")
                End If
                If FG_AC.get_ValueMatrix(I, 6) = True Then
                    Conn.Execute("UPDATE Financ_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(I, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE Financ_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(I, 2)) & "'   ")
                End If
            Else


            End If
        Next
        RsMain.Close()

        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        ' The dialog reports its choice through the shared Acc_Code and Acc_NmL. An empty Acc_Code
        ' after it closes is treated as no choice.
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then
            Exit Sub
        Else
            ' The chosen account fills columns 1 to 3 of the current row, and column 1 is stamped
            ' with the selected statement key.
            FG_AC.set_TextMatrix(Me.FG_AC.Row, 1, txtSF_id.Text)
            FG_AC.set_TextMatrix(Me.FG_AC.Row, 2, Acc_Code)
            FG_AC.set_TextMatrix(Me.FG_AC.Row, 3, Acc_NmL)
        End If
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        ' Panel4 is shown by BtnEdit and hidden again by Button2.
        Panel4.Visible = True
    End Sub

    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Panel4.Visible = False
    End Sub

    Private Sub cmb_chek_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_chek.SelectedIndexChanged
        ' The chosen text becomes column 4, which is saved as chk.
        FG_AC.set_TextMatrix(Me.FG_AC.Row, 4, cmb_chek.Text)
    End Sub

    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.set_TextMatrix(Me.FG_AC.Row, 7, cmb_list.Text)
        ' Column 8 is saved as List_id. The first cmb_list entry stores 0 and any other entry
        ' stores 1, while column 7 keeps the visible text.
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.set_TextMatrix(Me.FG_AC.Row, 8, 0)
        Else
            FG_AC.set_TextMatrix(Me.FG_AC.Row, 8, 1)
        End If
    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        ' The year picker is reset to MWorkSetting and the end month is raised to at least the
        ' start month. Setting SelectedIndex raises the combo's change handler, which reloads the
        ' period.
        Enable_Search_Data()
        Hyy.Value = MWorkSetting
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If

    End Sub
    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Keeps M1 at or before M2. When this assignment fires M2's handler, LoadHalfYear can run
        ' twice for one change.
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        LoadHalfYear()
    End Sub
    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
        LoadHalfYear()
    End Sub
    ''' <summary>
    ''' Despite its name, the method builds any month range from M1 to M2 in the Hyy year. Iyear
    ''' holds the start month number.
    ''' </summary>
    Private Sub LoadHalfYear()
        Dim StrTDate As Date
        Dim Iyear, IToMonth, IFromMouth As Double
        Dim MDateEnd As Date
        ' Both branches compute the same dates and differ only in the label: a range caption when
        ' M1 is before M2, and a single-month caption otherwise.
        If M1.SelectedIndex < M2.SelectedIndex Then
            Iyear = M1.SelectedIndex + 1
            IToMonth = M2.SelectedIndex + 1
            ' Dates are written "01/month/year" and read day first. For M1 index 0 and M2 index 2,
            ' the range is 01-01-Y to 01-03-Y before the end is adjusted.
            MdStartDate = Format(CDate("01/" & Iyear & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & IToMonth & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            ' The end becomes the last day of the end month: one month after its first day, minus
            ' one day, so 01-03-Y becomes 31-03-Y.
            MDateEnd = DateAdd("M", 1, MdToDate)
            StrTDate = DateAdd("d", -1, MDateEnd)
            MdToDate = Format(StrTDate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text

        Else
            Iyear = M1.SelectedIndex + 1
            IFromMouth = M2.SelectedIndex + 1

            MdStartDate = Format(CDate("01/" & Iyear & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & IFromMouth & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MDateEnd = DateAdd("M", 1, MdToDate)
            StrTDate = DateAdd("d", -1, MDateEnd)
            MdToDate = Format(StrTDate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If
        ' The formatted start and end strings are pushed into the date pickers. L5 shows the range
        ' and txtNo_id gets the same caption as Lb.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate

        txtNo_id.Text = Lb.Text
    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' The status text goes into column 5 of FG_AC_Book, which BtnSave stores as grp.
        FG_AC_Book.set_TextMatrix(Me.FG_AC_Book.Row, 5, Cmb_Status.Text)
    End Sub
    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        ' Checking the box switches the report heading to its longer wording, and unchecking it
        ' restores the short heading.
        If CheckBox5.Checked Then
            txtheader1.Text = "ໃບສະຫຼຸບຊັບສົມບັດ (ໜີ້ສິນ) ແບບລະອຽດ"
        Else
            txtheader1.Text = "ໃບສະຫຼຸບຊັບສົມບັດ (ໜີ້ສິນ)"
        End If
    End Sub
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        ' Adding needs a selected statement key. Acc_Code is cleared before the dialog so that
        ' closing without a choice leaves it empty and the method stops before load_any_ac and
        ' load_add_FG run.
        If txtSF_id.Text = "" Then Exit Sub
        Acc_Code = ""
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then Exit Sub
        Call load_any_ac()
        Call load_add_FG()

    End Sub
End Class
