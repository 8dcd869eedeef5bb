' Sets report date ranges from quarter, half-year and month pickers, and edits two linked grids.
' FG_AC_Book holds report lines that are saved to BLS, and FG_AC holds the items of one line that
' are saved to BLS_Item. Selecting a row in FG_AC_Book copies its column 1 into txtSF_id, which
' the item save, BtnSearch and BtnAdd then use as the parent key. Dropdown and button overlays are
' moved over the active cell and write the user's choice back into that cell. Both saves delete
' and re-insert rows inside one transaction that rolls back and rethrows on any error. The date
' handlers fill dpFromDate, dpToDate and shared values such as Shr_Donnor, MdStartDate and
' MdToDate for use by report queries.
Partial Public Class FrmRpt_BLS
    Inherits System.Windows.Forms.Form

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ' Each Cmbgrp index picks a quarter of the year in DateTimePicker1. The strings put the
        ' day first, so the end date is the start date plus three months, minus one day. For
        ' example, index 2 in year Y gives 1 July to 30 September of Y. An index outside 0 to 3
        ' leaves both date pickers unchanged.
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

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim Rs28 As New ADODB.Recordset
        ' The donor is found by its symbol, with quotes doubled. If no row matches, txtdonner_ID
        ' keeps its previous value, and that value is what goes into the filter below.
        MDConnection.LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", Rs28)
        If Rs28.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(Rs28("Don_ID").Value)
        End If
        Rs28.Close()
        ' Index 0 means no donor filter, so the fragment is empty. Otherwise it is an AND clause
        ' on Don_ID that is added to report queries.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub DT6month2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim DD As Date = Now
        ' DT6month takes today's day and month in the year before DT6month2's.
        DD = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        ' With index 0 the range runs from 1 October of the earlier year to 31 March of
        ' DT6month2's year. Otherwise it runs from 1 April to 30 September of DT6month2's year.
        ' Both are six months added, then one day taken off.
        DT6month.Value = DD
        If Cmb6month.SelectedIndex = 0 Then

            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))

        End If
        ' The caption combines the selected half with the two year values, for example Y-1 and Y.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")

    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub FG_AC_Book_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Only columns 1 to 4 can be edited directly. Column 5 is changed through the Cmb_Status
        ' overlay instead.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone

        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        ' Row 0 is the header, so the status dropdown appears only over data cells. Its size and
        ' position come from the cell metrics, with CellWidth divided by 15 to go from twips to
        ' pixels.
        If FG_AC_Book.Col = 5 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = FG_AC_Book.Left + FG_AC_Book.CellLeft / 15
            Cmb_Status.Top = FG_AC_Book.CellTop / 14.5 + FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If

        ' txtSF_id is set before LoadData2 runs, so LoadData2 sees the row just selected.
        LoadData2()

    End Sub

    Private Sub FG_AC_Book_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' The prompt shows columns 1 and 2 joined together. RemoveItem removes the row only from
        ' the grid, and BLS is not changed until BtnSave rewrites the table.
        AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)

        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        End If
    End Sub

    ''' <summary>
    ''' SelChange repeats the click logic for editability and the txtSF_id refresh, but it does not
    ''' move the Cmb_Status overlay.
    ''' </summary>
    Private Sub FG_AC_Book_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone

        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        LoadData2()
    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Adds an empty row at the bottom, and BtnSave later inserts it like any other row.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim Rs32 As New ADODB.Recordset
        Dim sql32 As String
        Dim I As Integer
        MDConnection.Conn.BeginTrans()
        Try
        ' The whole of BLS is cleared and rebuilt from the grid. Because this happens inside the
        ' transaction, an insert that fails restores the old rows.
        MDConnection.Conn.Execute("DELETE FROM BLS  ")

        sql32 = "Select * FROM BLS  "

        MDConnection.LoadRs(sql32, Rs32)
        ' Starts at 1 to skip the header row. Grid columns 1 to 5 map to SF_id, No, SF_nm, SF_nm_E
        ' and grp, and the office, user and machine come from shared values.
        For I = 1 To FG_AC_Book.Rows - 1
            If Rs32.RecordCount = 0 Then
                sql32 = "INSERT INTO BLS (SF_id,No,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm)  VALUES ( N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 1)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 2)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 3)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 4)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 5)) & "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                MDConnection.Conn.Execute(sql32)
            Else
            End If
        Next
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            Throw
        End Try

        Rs32.Close()
        Rs32 = Nothing
        MsgBox("Save complete!")
    End Sub

    Private Sub FG_AC_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        Dim j As Integer
        ' Columns 1 to 7 can be edited. Columns 2, 4 and 7 also get overlays, which are set up
        ' below.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            ' The search button sits inside column 2's cell, offset by part of its width, so an
            ' account code can be picked instead of typed.
            BtnSearch.Left = FG_AC.Left + FG_AC.CellLeft / 15 + FG_AC.CellWidth / 21
            BtnSearch.Top = FG_AC.CellTop / 15 + FG_AC.Top
        End If
        ' cmb_chek and cmb_list cover columns 4 and 7 on data rows only. Their selection handlers
        ' write the chosen text back into that row.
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
        txtac_code.Text = FG_AC.TextMatrix(FG_AC.Row, 2)
        ac_A = ""
        ac_B = ""
        ' Copies characters up to the first dot, so "1021.05" gives "1021" in txtac_code_P. A code
        ' with no dot is copied whole, and an empty code gives an empty prefix.
        For j = 1 To Len(Trim(txtac_code.Text))
            If Mid(Trim(txtac_code.Text), j, 1) = "." Then
                Exit For
            Else
                ac_B = Mid(Trim(txtac_code.Text), j, 1)
                ac_A = ac_A & ac_B
            End If
        Next j
        txtac_code_P.Text = ac_A

    End Sub

    Private Sub FG_AC_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        ' Removes the row from the grid only. The matching BLS_Item row goes when Button6 deletes
        ' and re-inserts the items for txtSF_id.
        AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)

        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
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

    ''' <summary>
    ''' Appends a blank item row, which Button6 will insert along with the rest.
    ''' </summary>
    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub

    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim Rs32 As New ADODB.Recordset
        Dim sql32 As String
        Dim I As Integer
        MDConnection.Conn.BeginTrans()
        Try
        ' Only the items of the line in txtSF_id are replaced. Items that belong to other lines
        ' stay as they are.
        MDConnection.Conn.Execute("DELETE FROM BLS_Item where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'   ")

        sql32 = "Select * FROM BLS_Item  where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'   "

        MDConnection.LoadRs(sql32, Rs32)
        ' Each data row is inserted under txtSF_id. Columns 1 to 4 and 7 to 8 go into text fields,
        ' while the boolean columns 5 and 6 are saved by the updates below.
        For I = 1 To FG_AC.Rows - 1
            If Rs32.RecordCount = 0 Then
                sql32 = "INSERT INTO BLS_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm)  VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(I, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 3)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 7)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 8)) & "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                MDConnection.Conn.Execute(sql32)
                ' The kong and phk flags are written by separate updates keyed on SF_id, AC_code and
                ' a flag still empty, so each reaches only the row just inserted, and grid rows
                ' sharing an account code keep their own flags.
                If FG_AC.ValueMatrix(I, 5) = True Then
                    MDConnection.Conn.Execute("UPDATE BLS_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(I, 2), "'", "''") & "'   ")
                Else
                    MDConnection.Conn.Execute("UPDATE BLS_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(I, 2), "'", "''") & "'   ")
                End If
                If FG_AC.ValueMatrix(I, 6) = True Then
                    MDConnection.Conn.Execute("UPDATE BLS_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(I, 2), "'", "''") & "'   ")
                Else
                    MDConnection.Conn.Execute("UPDATE BLS_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(I, 2), "'", "''") & "'   ")
                End If
            Else
            End If
        Next
        Rs32.Close()
        Rs32 = Nothing
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")

    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        ' The dialog is modal, and it hands back its choice through the shared Acc_Code and
        ' Acc_NmL. If Acc_Code is empty, the current row is left alone.
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then Exit Sub
        ' Fills the active row with the parent key, the chosen code and its name. Any text already
        ' in those cells is overwritten.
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
        ' Writes the dropdown's text into column 4 of whichever row is current, which Button6
        ' saves as chk.
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub

    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        ' Column 8 holds the List_id that gets saved: 0 for the first list entry and 1 for any
        ' other. The text itself goes into column 7.
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If
    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        ' Sets the year picker from MWorkSetting, then makes sure the end month is not earlier
        ' than the start month.
        Hyy.Value = CDate(MWorkSetting)
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If

    End Sub

    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Setting M2 here raises M2's own handler, so LoadHalfYear also runs for the adjusted
        ' range.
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

    Private Sub LoadHalfYear()
        Dim NewDT1, NewDT2, NewDate As Date
        Dim iMonth1, IMonth2 As Double
        ' Both branches give the same dates: from the first day of M1's month to the last day of
        ' M2's month in Hyy's year. They differ only in the caption, which shows a range or a
        ' single month.
        If M1.SelectedIndex < M2.SelectedIndex Then
            iMonth1 = M1.SelectedIndex + 1
            IMonth2 = M2.SelectedIndex + 1
            ' The strings put the day first and the month second. For example, M1 index 0 and M2
            ' index 2 give 01-01-Y, then 01-03-Y, which becomes 01-04-Y and then 31-03-Y.
            MdStartDate = Format(CDate("01" & "/" & iMonth1 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & IMonth2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            NewDate = DateAdd("M", 1, MdToDate)
            NewDT1 = DateAdd("d", -1, NewDate)
            MdToDate = Format(NewDT1, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & (M2.Text & "/" & Hyy.Text)


        Else
            iMonth1 = M1.SelectedIndex + 1
            IMonth2 = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01" & "/" & iMonth1 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & IMonth2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            NewDate = DateAdd("M", 1, MdToDate)
            NewDT2 = DateAdd("d", -1, NewDate)
            MdToDate = Format(NewDT2, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & (Hyy.Text)

        End If

        ' The dd-MM-yyyy strings are converted back into the date pickers, shown in L5, and copied
        ' into the caption box used for the report.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 5) = Cmb_Status.Text
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        ' Picks one of two report titles, using the longer detailed variant when the box is
        ' checked.
        If CheckBox5.Checked = True Then
            txtheader1.Text = "ໃບສະຫຼຸບຊັບສົມບັດ (ຊັບສິນ) ແບບລະອຽດ"
        Else
            txtheader1.Text = "ໃບສະຫຼຸບຊັບສົມບັດ (ຊັບສິນ)"
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        ' An item can only be added once a line has been selected. Acc_Code is cleared first so
        ' that an empty value after the dialog means nothing was chosen.
        If txtSF_id.Text = "" Then Exit Sub
        Acc_Code = ""
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then Exit Sub
        ' load_any_ac runs before load_add_FG, so both work with the Acc_Code just chosen.
        load_any_ac()
        load_add_FG()
    End Sub

End Class
