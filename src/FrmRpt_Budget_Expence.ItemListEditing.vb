' Sets report date ranges from quarter, half-year and month pickers, and edits two grids:
' FG_AC_Book, saved whole to Acc_payable, and FG_AC, saved as the item lines of one SF_id in
' Acc_payable_Item. Selecting a FG_AC_Book row copies its column 1 into txtSF_id, and that value
' keys the item save in Button6. Floating combo boxes and a search button are placed over the
' clicked grid cell, and their handlers write back into the current row. BtnSearch and BtnAdd read
' Acc_Code and Acc_NmL after Frm_Acccode_items2 closes.
Imports ADODB

Partial Public Class FrmRpt_Budget_Expence
    Inherits System.Windows.Forms.Form

#Region "çíÊÑÑ ¢ÈÍÇ¤Ò "

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If Cmbgrp.SelectedIndex = 0 Then
            ' The text is built day first, then CDate parses it using the current culture. Cmbgrp
            ' indexes 0 to 3 pick start months 1, 4, 7 and 10.
            dpFromDate.Text = CDate("01/" & "01" & "/" & Year(DateTimePicker1.Value))
            ' The quarter end is the start plus three months, minus one day. For index 1 that
            ' gives the last day of month 6.
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/" & "01" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/" & "04" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/" & "04" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/" & "07" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/" & "07" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/" & "10" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/" & "10" & "/" & Year(DateTimePicker1.Value))))
        End If
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged

    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim Rs As New Recordset
        ' Finds the donor whose Don_Sym matches the combo text. Quotes are doubled so the name
        ' stays inside the N'...' literal.
        LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Replace(Trim(Me.Cmb_donner.Text), "'", "''") & "'   ", Rs)
        If Rs.RecordCount > 0 Then
            Me.txtdonner_ID.Text = Trim(Rs!Don_ID)
        End If
        Rs.Close()
        ' Index 0 clears the donor filter. Any other index restricts Shr_Donnor to the looked-up
        ' Don_ID.
        If Me.Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim Time_1 As Date
        Time_1 = Now ' “Time_1 ແມ່ນຕົວປ່ຽນທີ່ໃຊ້ ເກັບຄ່າວັນທີ ທີ່ໄດ້ຈາກການກຳນົດ
        ' The year is DT6month2's year minus one. Day and month come from today.
        Time_1 = Today.AddYears(Year(Me.DT6month2.Value) - 1 - Today.Year)
        ' DT6month holds the year before DT6month2, so the two pickers span the two calendar years
        ' of one fiscal period.
        Me.DT6month.Value = Time_1
        ' Index 0 runs six months from month 10 of the earlier year to the last day of month 3.
        ' Any other index runs from month 4 of DT6month2's year to the last day of month 9.
        If Me.Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/" & "10" & "/" & Year(Me.DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/" & "10" & "/" & Year(Me.DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/" & "04" & "/" & Year(Me.DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/" & "04" & "/" & Year(Me.DT6month2.Value))))
        End If

        ' The caption combines the half chosen in Cmb6month with both years, earlier year first.
        Me.txtNo_id.Text = "6 ເດືອນ" & Me.Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(Me.DT6month2.Value, "yyyy")
    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub
    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Columns 1 to 4 can be typed into. Column 5 is filled through Cmb_Status, and the
        ' remaining columns stay read-only.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' txtSF_id is set before LoadData2 runs. Button6 later uses it as the key for deleting and
        ' inserting item rows.
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        ' Row 0 is the header row, so the status combo is shown only over data rows. The cell
        ' metrics are divided by 15 to convert the grid's units to form coordinates.
        If FG_AC_Book.Col = 5 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = Me.FG_AC_Book.Left + FG_AC_Book.CellLeft / 15
            Cmb_Status.Top = FG_AC_Book.CellTop / 14.5 + Me.FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If
        LoadData2()
    End Sub

    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' Columns 1 and 2 are joined only to name the row in the confirmation prompt.
        AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Only the grid row is removed. The table changes only when BtnSave rewrites
            ' Acc_payable.
            FG_AC_Book.RemoveItem()
        Else : Exit Sub
        End If
    End Sub

    Private Sub FG_AC_Book_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        Me.txtSF_id.Text = Me.FG_AC_Book.TextMatrix(Me.FG_AC_Book.Row, 1)
        LoadData2()
    End Sub
    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Adds one blank row at the bottom of the grid. BtnSave inserts it like any other row.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1 ' Add Rows in Flexgird
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim sSQL As String
        Dim I As Integer
        Dim Rs As Recordset
        'Del
        Conn.Execute("DELETE FROM Acc_payable  ")
        'Insert
        Rs = New Recordset
        ' The table was emptied on the line above, so the count is taken against an emptied table.
        LoadRs("Select * FROM Acc_payable  ", Rs)
        ' Starts at 1 to skip the header row. Grid columns 1 to 5 map to SF_id, No, SF_nm, SF_nm_E
        ' and grp.
        For I = 1 To FG_AC_Book.Rows - 1

            If Rs.RecordCount = 0 Then
                ' Each cell is trimmed and its quotes are doubled. The office, user and machine
                ' values come from shared fields, and last_update is stamped by the server with
                ' Getdate().
                sSQL = "INSERT INTO Acc_payable " _
                   & "(SF_id,No,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm) " _
                   & " VALUES ( N'" & Replace(Trim(FG_AC_Book.TextMatrix(I, 1)), "'", "''") & "', N'" & Replace(Trim(FG_AC_Book.TextMatrix(I, 2)), "'", "''") _
                   & "', N'" & Replace(Trim(FG_AC_Book.TextMatrix(I, 3)), "'", "''") & "', N'" & Replace(Trim(FG_AC_Book.TextMatrix(I, 4)), "'", "''") _
                   & "', N'" & Replace(Trim(FG_AC_Book.TextMatrix(I, 5)), "'", "''") & "',  N'" & Replace(Trim(Off_Id), "'", "''") & "', Getdate(), N'" & Replace(Trim(MUserName), "'", "''") _
                   & "', N'" & Replace(Trim(MDServerName), "'", "''") & "') "
                Conn.Execute(sSQL)
            End If
        Next I
        Rs.Close()

        MsgBox("Save complete!")

    End Sub
    Private Sub FG_AC_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        ' Columns 1 to 7 are editable. Columns 2, 4 and 7 also get the overlay controls placed
        ' below.
        If Me.FG_AC.Col = 1 Or Me.FG_AC.Col = 2 Or Me.FG_AC.Col = 3 Or Me.FG_AC.Col = 4 Or Me.FG_AC.Col = 5 Or Me.FG_AC.Col = 6 Or Me.FG_AC.Col = 7 Then
            Me.FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            Me.FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        BtnSearch.Visible = False
        ' BtnSearch is hidden first, so it shows only while column 2 is current. It sits inside
        ' the right part of the cell.
        If Me.FG_AC.Col = 2 Then

            BtnSearch.Visible = True
            BtnSearch.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15 + FG_AC.CellWidth / 21
            BtnSearch.Top = FG_AC.CellTop / 15 + Me.FG_AC.Top

        End If
        ' cmb_chek covers column 4 and cmb_list covers column 7, only on data rows, matched to the
        ' cell's left edge and width.
        If Me.FG_AC.Col = 4 And Me.FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = Me.FG_AC.CellWidth / 15
            cmb_chek.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15
            cmb_chek.Top = FG_AC.CellTop / 14.5 + Me.FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If
        If Me.FG_AC.Col = 7 And Me.FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = Me.FG_AC.CellWidth / 15
            cmb_list.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15
            cmb_list.Top = FG_AC.CellTop / 14.5 + Me.FG_AC.Top
        Else
            cmb_list.Visible = False
        End If
    End Sub

    Private Sub FG_AC_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' As with FG_AC_Book, this removes the row from the grid only. Button6 later rewrites
            ' the item rows from what remains.
            FG_AC.RemoveItem()
        Else : Exit Sub
        End If
    End Sub

    Private Sub FG_AC_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange
        If Me.FG_AC.Col = 1 Or Me.FG_AC.Col = 2 Or Me.FG_AC.Col = 3 Or Me.FG_AC.Col = 4 Or Me.FG_AC.Col = 5 Or Me.FG_AC.Col = 6 Or Me.FG_AC.Col = 7 Then
            Me.FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            Me.FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' A new blank row for an item line. Button6 inserts it under the current txtSF_id.
        FG_AC.Rows = FG_AC.Rows + 1 ' Add Rows in Flexgird
    End Sub

    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim sSQL As String
        Dim I As Integer
        Dim Rs As Recordset
        'Del
        Conn.Execute("DELETE FROM Acc_payable_Item where  SF_id=N'" & Replace(Me.txtSF_id.Text, "'", "''") & "'   ")
        'Insert
        Rs = New Recordset
        ' Only rows of the current SF_id are deleted and reloaded. Item lines of other SF_id
        ' values are left untouched.
        LoadRs("Select * FROM Acc_payable_Item  where  SF_id=N'" & Replace(Me.txtSF_id.Text, "'", "''") & "'   ", Rs)
        For I = 1 To FG_AC.Rows - 1

            If Rs.RecordCount = 0 Then
                ' Grid columns 1, 2, 3, 4, 7 and 8 map to SF_Iten_id, AC_code, SF_Iten_nm, chk,
                ' List and List_id. SF_id comes from txtSF_id, not from the grid.
                sSQL = "INSERT INTO Acc_payable_Item " _
                   & "(SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) " _
                   & " VALUES ( N'" & Apostrophe(Me.txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(I, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 2)) _
                   & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 3)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 7)) _
                   & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 8)) & "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) _
                   & "', N'" & Apostrophe(MDServerName) & "') "
                Conn.Execute(sSQL)
                ' Columns 5 and 6 are not in the INSERT. They are set afterwards, matched on SF_id,
                ' AC_code and a flag still empty, so only the row just inserted is set, and grid
                ' rows sharing an AC code keep their own flags.
                If FG_AC.ValueMatrix(I, 5) = True Then
                    Conn.Execute("UPDATE Acc_payable_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Replace(Me.txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(I, 2), "'", "''") & "'   ")
                Else
                    Conn.Execute("UPDATE Acc_payable_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Replace(Me.txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(I, 2), "'", "''") & "'   ")

                End If
                ' Column 6 sets phk the same way, again matching only rows whose phk is still
                ' null.
                If FG_AC.ValueMatrix(I, 6) = True Then
                    Conn.Execute("UPDATE Acc_payable_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Replace(Me.txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(I, 2), "'", "''") & "'   ")
                Else
                    Conn.Execute("UPDATE Acc_payable_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Replace(Me.txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(I, 2), "'", "''") & "'   ")

                End If
            End If
        Next I
        Rs.Close()

        MsgBox("Save complete!")

    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        ' The dialog is modal. Control returns here only after it closes, with Acc_Code and
        ' Acc_NmL set by that form.
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then
            Exit Sub
        Else
            ' Fills the current row with the selected book id, the chosen account code and its
            ' name. This is how column 2 gets a valid code without typing.
            FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
            FG_AC.TextMatrix(FG_AC.Row, 2) = Acc_Code
            FG_AC.TextMatrix(FG_AC.Row, 3) = Acc_NmL

        End If
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        ' Panel4 is shown here and hidden again by Button2.
        Panel4.Visible = True
    End Sub

    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Panel4.Visible = False
    End Sub

    Private Sub cmb_chek_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_chek.SelectedIndexChanged
        ' Copies the chosen text into column 4, which Button6 saves as chk.
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub

    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        If cmb_list.SelectedIndex = 0 Then
            ' Column 8 becomes List_id on save: 0 for the first list entry, 1 for any other.
            ' Column 7 keeps the visible text.
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If

    End Sub

#End Region

#Region "OptMonth_to_month_CheckedChanged"
    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        ' Resets the year picker to MWorkSetting and makes sure M2 does not precede M1.
        Hyy.Value = MWorkSetting

        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If

        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If

    End Sub

    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged

        ' Moving M2 here raises M2_SelectedIndexChanged. That handler finds the order valid and
        ' also calls LoadHalfYear, so the range is rebuilt twice.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If

        LoadHalfYear()
    End Sub

    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        ' Mirrors the M1 handler: the earlier month follows the later one back, so M1 never ends
        ' up after M2.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
        LoadHalfYear()
    End Sub

    Private Sub LoadHalfYear()

        Dim i As Double
        Dim TmpDate As Date
        Dim LastDate As Date

        Dim i2 As Double
        Dim TmpDate2 As Date
        Dim LastDate2 As Date

        Dim TmpMonth As Double

        ' Combo indexes are zero-based, so adding 1 gives month numbers 1 to 12.
        If M1.SelectedIndex < M2.SelectedIndex Then

            i = M1.SelectedIndex + 1
            i2 = M2.SelectedIndex + 1

            MdStartDate = Format(CDate("01" & "/" & i & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & i2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")


            TmpDate = DateAdd("M", 1, MdToDate)
            ' Adding one month and stepping back one day gives the month's last day. With M1 at
            ' index 0 and M2 at index 2, the range runs from day 1 of month 1 to the last day of
            ' month 3.
            LastDate = DateAdd("d", -1, TmpDate)

            MdToDate = Format(LastDate, "dd-MM-yyyy")

            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text


        Else

            ' This branch covers equal months, since the handlers keep M1 at or before M2. It
            ' builds the same single-month range but captions only M1.
            TmpMonth = M1.SelectedIndex + 1
            i2 = M2.SelectedIndex + 1

            MdStartDate = Format(CDate("01" & "/" & TmpMonth & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & i2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")


            TmpDate2 = DateAdd("M", 1, MdToDate)
            LastDate2 = DateAdd("d", -1, TmpDate2)

            MdToDate = Format(LastDate2, "dd-MM-yyyy")

            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text

        End If
        ' The string dates are converted back into the pickers, and the same range is echoed into
        ' L5 and into the caption field txtNo_id.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text


    End Sub
#End Region

    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' Writes the status text into column 5, which BtnSave stores as grp.
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 5) = Cmb_Status.Text
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            ' Switches the report header between two titles. The checked state selects the longer
            ' variant.
            txtheader1.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ຕາມຄອດວຽກ) ແບບລະອຽດ"
        Else
            txtheader1.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ຕາມຄອດວຽກ)"
        End If

    End Sub

    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        ' Adding items needs a selected book row. With txtSF_id blank the click does nothing.
        If txtSF_id.Text = "" Then

            Exit Sub
        Else
            ' Acc_Code is cleared before the dialog opens, so if it is still blank afterwards, no
            ' account was chosen.
            Acc_Code = ""
            Frm_Acccode_items2.ShowDialog()
            If Acc_Code = "" Then
                Exit Sub
            Else
                ' load_any_ac runs first and load_add_FG second, both only after an account has
                ' been chosen.
                Call load_any_ac()
                Call load_add_FG()
            End If
        End If
    End Sub


End Class
