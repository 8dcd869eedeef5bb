' Handles the events of a form that sets a reporting date range and edits two grids. Quarter,
' half-year and month-range controls each write their period into dpFromDate and dpToDate.
' FG_AC_Book holds groups saved to In_come_by_Core_in, and FG_AC holds the account items of the
' group whose id is in txtSF_id, saved to In_come_by_Core_in_Item. A click on a grid cell floats a
' combo box or search button over it, and the control's choice is copied back into that cell. Each
' save button deletes the stored rows and inserts the grid's rows in one transaction. Shared
' values pass through AllUser: the donor filter, the chosen account, and the office, user and PC
' names.
Imports ADODB
Partial Public Class FrmRpt_In_come_Core_in
    Inherits System.Windows.Forms.Form

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ' Cmbgrp picks a quarter from the year of DateTimePicker1. The start strings are day
        ' first, like the ones LoadHalfYear builds. The end is the start plus three months minus
        ' one day, so index 1 gives the first of April through the last day of June. Any other
        ' index leaves both pickers unchanged, but load_date is still called.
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
        Call load_date()
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged

    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim Rs_cate As Recordset = New Recordset
        ' The donor is found by the combo's text, not its index. If no row matches, txtdonner_ID
        ' keeps its earlier value, and the filter below is built from that value.
        LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Apostrophe(Trim(Cmb_donner.Text)) & "'   ", Rs_cate)
        If Rs_cate.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(Rs_cate.Fields("Don_ID").Value)
        End If
        Rs_cate.Close()
        ' Index 0 clears the donor filter. Otherwise Shr_Donnor holds an SQL fragment starting
        ' with AND that limits rows to this donor.
        If Cmb_donner.SelectedIndex = 0 Then
            AllUser.Shr_Donnor = ""
        Else
            AllUser.Shr_Donnor = " AND Don_ID = N'" & Apostrophe(txtdonner_ID.Text) & "' "
        End If

    End Sub

    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim d_date As Date
        d_date = Now
        ' DT6month2 holds the closing year and DT6month is set to the year before it.
        d_date = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = d_date
        ' Index 0 is the six months that span the two years: from October 1 of the earlier year to
        ' the last day of March of the closing year. Any other index is April 1 to the last day of
        ' September of the closing year.
        If (Cmb6month.SelectedIndex = 0) Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Only columns 1 to 4 accept editing. Editability is set again on every click and
        ' selection change, so it follows the current column.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' txtSF_id takes the group id from column 1 of the clicked row. Button6 later deletes and
        ' saves the items stored under that id.
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)

        If FG_AC_Book.Col = 4 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True

            ' CellWidth, CellLeft and CellTop are divided down to form units so that Cmb_Status
            ' lies over the clicked column-4 cell. Row 0 is the header, so it never gets the
            ' combo.
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = Me.FG_AC_Book.Left + FG_AC_Book.CellLeft / 15
            Cmb_Status.Top = FG_AC_Book.CellTop / 14.5 + Me.FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If

        LoadData2()
    End Sub

    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' Columns 1 and 2 are joined to name the row in the Yes/No prompt. The row is removed only
        ' from the grid. The table changes only when BtnSave runs.
        AllUser.AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AllUser.AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        End If
    End Sub

    Private Sub FG_AC_Book_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        LoadData2()
    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Adds one empty row at the bottom. It is stored only when BtnSave runs.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1

    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' The DELETE and every INSERT share one transaction. On any error everything is rolled
        ' back and the exception is rethrown, so "Save complete!" is not shown.
        Conn.BeginTrans()
        Try
        Conn.Execute("DELETE FROM In_come_by_Core_in  ")
        Dim Rs_cate As Recordset = New Recordset
        Dim MySqlCmd As String
        ' The select runs after the DELETE inside the same transaction, so it reads the emptied
        ' table. Each grid row from 1 (row 0 is the header) is inserted: columns 1 to 4 go to
        ' SF_id, SF_nm, SF_nm_E and grp, along with the office, user and PC name.
        LoadRs("Select * FROM In_come_by_Core_in  ", Rs_cate)
        For I = 1 To FG_AC_Book.Rows - 1
            If Rs_cate.RecordCount = 0 Then
                MySqlCmd = "INSERT INTO In_come_by_Core_in (SF_id,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm) " & _
               " VALUES ( N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 1)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 2)) & "', N'" & _
                Apostrophe(FG_AC_Book.TextMatrix(I, 3)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 4)) & "',  N'" & _
               Apostrophe(AllUser.Off_Id) & "', Getdate(), N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MDServerName) & "') "
                Conn.Execute(MySqlCmd)
            Else
            End If
        Next
        Rs_cate.Close()
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub
    Private Sub FG_AC_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        ' Columns 1 to 7 are editable in this grid. The search button and both combos are hidden
        ' unless the click lands on their own column.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            ' BtnSearch sits inside the column-2 cell, toward its right edge. It appears on any
            ' row, including the header.
            BtnSearch.Left = FG_AC.Left + FG_AC.CellLeft / 15 + FG_AC.CellWidth / 21
            BtnSearch.Top = FG_AC.CellTop / 15 + FG_AC.Top
        End If
        ' On data rows, cmb_chek covers column 4 and cmb_list covers column 7, placed the same way
        ' as Cmb_Status.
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

    End Sub

    Private Sub FG_AC_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        ' Same confirm-and-remove as FG_AC_Book_DblClick. The deletion reaches the table only
        ' through Button6.
        AllUser.AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AllUser.AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC.RemoveItem()
        End If
    End Sub

    Private Sub FG_AC_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange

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
        ' Replaces only the items of the current txtSF_id, inside one transaction that is rolled
        ' back and rethrown on error. Grid columns map to fields as follows: 1 to SF_Iten_id, 2 to
        ' AC_code, 3 to SF_Iten_nm, 4 to chk, 7 to List and 8 to List_id.
        Conn.BeginTrans()
        Try
        Conn.Execute("DELETE FROM In_come_by_Core_in_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")
        Dim Rs_cate As Recordset = New Recordset
        Dim MySqlCmd As String
        LoadRs("Select * FROM In_come_by_Core_in_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ", Rs_cate)
        For I = 1 To FG_AC.Rows - 1
            If Rs_cate.RecordCount = 0 Then
                MySqlCmd = "INSERT INTO In_come_by_Core_in_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) " & _
               " VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(I, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "', N'" & _
                Apostrophe(FG_AC.TextMatrix(I, 3)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 7)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 8)) & "',  N'" & _
               Apostrophe(AllUser.Off_Id) & "', Getdate(), N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MDServerName) & "') "
                Conn.Execute(MySqlCmd)
                ' A checked check-box cell reads -1 through ValueMatrix. Anything else, including
                ' an empty cell, stores '0'.
                If FG_AC.ValueMatrix(I, 5) = -1 Then
                    ' The flag goes to the row of SF_id and AC_code whose flag is still empty,
                    ' which is only the row just inserted, so rows sharing an account code keep
                    ' their own flags.
                    Conn.Execute("UPDATE In_come_by_Core_in_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE In_come_by_Core_in_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                End If
                ' Column 6 sets phk the same way column 5 sets kong. It matches only rows where
                ' phk is still null, which is only the row just inserted.
                If FG_AC.ValueMatrix(I, 6) = -1 Then
                    Conn.Execute("UPDATE In_come_by_Core_in_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE In_come_by_Core_in_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                End If
            Else
            End If
        Next
        Rs_cate.Close()
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        ' The modal dialog returns its choice through AllUser. An empty Acc_Code leaves the row as
        ' it was. Otherwise columns 1 to 3 get the current group id, the account code and its
        ' name.
        Frm_Acccode_items2.ShowDialog()
        If AllUser.Acc_Code = "" Then
        Else
            FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
            FG_AC.TextMatrix(FG_AC.Row, 2) = AllUser.Acc_Code
            FG_AC.TextMatrix(FG_AC.Row, 3) = AllUser.Acc_NmL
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
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub

    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        ' Column 7 keeps the shown text. Column 8 gets 0 for the first list entry and 1 for any
        ' other, and Button6 saves it as List_id.
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If
    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        ' Hyy's year comes from AllUser.MWorkSetting. Setting M1 or M2 here raises their change
        ' handlers, and each of those calls LoadHalfYear.
        Hyy.Value = AllUser.MWorkSetting
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
    End Sub

    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Keeps the end month at or after the start month. Setting M2 fires
        ' M2_SelectedIndexChanged before this handler's own LoadHalfYear call.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        Call LoadHalfYear()
    End Sub

    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If

        Call LoadHalfYear()
    End Sub
    ''' <summary>
    ''' Builds the range from the first day of month M1 to the last day of month M2 in Hyy's year.
    ''' For example, indexes 1 and 2 give February 1 to the first of March plus one month minus one
    ''' day, which is the last day of March. Both branches compute the same range. They differ only
    ''' in the label: a span when M1 is before M2, and one month otherwise.
    ''' </summary>
    Private Sub LoadHalfYear()
        Dim StatMonth As Double
        Dim mDate As Date
        Dim NewMDate As Date
        Dim LastMonth As Double
        Dim mDateLast As Date
        Dim NewMDateLast As Date
        If M1.SelectedIndex < M2.SelectedIndex Then
            StatMonth = M1.SelectedIndex + 1
            LastMonth = M2.SelectedIndex + 1
            ' MdStartDate and MdToDate are not local to this method. They keep the last range as
            ' dd-MM-yyyy strings, which are then assigned to the picker values and shown in L5.
            MdStartDate = Format(CDate("01/" & StatMonth & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & LastMonth & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            mDate = DateAdd("M", 1, MdToDate)
            NewMDate = DateAdd("d", -1, mDate)
            MdToDate = Format(NewMDate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else
            StatMonth = M1.SelectedIndex + 1
            LastMonth = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & StatMonth & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & LastMonth & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            mDateLast = DateAdd("M", 1, MdToDate)
            NewMDateLast = DateAdd("d", -1, mDateLast)
            MdToDate = Format(NewMDateLast, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate

        ' txtNo_id receives the same period label in every mode: quarter-free here, the half-year
        ' label in DT6month2_ValueChanged.
        txtNo_id.Text = Lb.Text

    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged

        ' Column 4 of FG_AC_Book is what BtnSave stores as grp.
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 4) = Cmb_Status.Text
    End Sub
End Class
