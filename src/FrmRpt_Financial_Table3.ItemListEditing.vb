' Edits the settings behind a financial report: the reporting period, a donor filter, and two
' grids whose rows are saved to database tables. The quarter, half-year and month-range controls
' each set dpFromDate and dpToDate, and the month range also fills MdStartDate, MdToDate and the
' heading labels. FG_AC_Book holds the rows saved to Fnc_Table3. Selecting one of its rows puts
' column 1 into txtSF_id, which keys the FG_AC item rows saved to Fnc_Table3_Item. Combo boxes and
' a search button are placed over the clicked grid cell and write the user's choice back into that
' cell. Each save deletes and reinserts rows inside one transaction, rolling back and rethrowing
' on error.
Partial Public Class FrmRpt_Financial_Table3
    Inherits System.Windows.Forms.Form

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged

        ' Cmbgrp indexes 0 to 3 choose the quarters starting in January, April, July and October
        ' of the picker's year. The end date is the start plus three months, less one day. With a
        ' day-first culture, index 1 in 2024 gives 01/04/2024 to 30/06/2024. Any other index
        ' leaves both dates unchanged.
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

    Private Sub Cmb_donner_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rs As New ADODB.Recordset

        ' The donor row is looked up by the symbol shown in the combo box, not by its ID.
        LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Functions.Apostrophe(Trim(Cmb_donner.Text)) & "'   ", rs)

        ' If no row matches, txtdonner_ID keeps its previous value, and the filter below is built
        ' from that value.
        If rs.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(rs.Fields("Don_ID").Value)
        End If
        rs.Close()

        ' Index 0 clears the donor filter. Any other choice builds an AND clause on
        ' Don_ID for later queries.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""

        Else
            Shr_Donnor = " AND Don_ID = N'" & Functions.Apostrophe(txtdonner_ID.Text) & "' "

        End If

    End Sub


    Private Sub DT6month2_ValueChanged(sender As Object, e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim str_dat_6 As DateTime = Now

        ' This keeps today's month and day but moves them to the year before DT6month2's year. For
        ' example, with DT6month2 in 2024 and today on 10/03/2025, AddYears(2024 - 1 - 2025 = -2)
        ' gives 10/03/2023.
        str_dat_6 = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)

        DT6month.Value = str_dat_6

        ' Index 0 covers October of the earlier year through the end of March, six months less one
        ' day. For example, 01/10/2023 to 31/03/2024. Any other index covers April through
        ' September of DT6month2's year.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))

        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        ' The label joins the chosen half, as shown in Cmb6month, with the span from the earlier
        ' year to the later year.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")

    End Sub

    Private Sub GroupBox5_Enter(sender As Object, e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub FG_AC_Book_ClickEvent(sender As Object, e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Only columns 1 to 4 can be typed into. Column 5 is filled through the Cmb_Status overlay
        ' instead.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' txtSF_id becomes the key that Button6_Click_1, BtnSearch_Click and BtnAdd_Click use for
        ' item rows, so selecting a row here changes which items those handlers save.
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)


        ' Row 0 is the header, so the overlay appears only on data rows. Dividing the cell's twip
        ' metrics by 15 turns them into pixels so the combo box sits over the cell.
        If FG_AC_Book.Col = 5 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = FG_AC_Book.Left + FG_AC_Book.CellLeft / 15
            Cmb_Status.Top = (FG_AC_Book.CellTop / 14.5) + FG_AC_Book.Top

        Else
            Cmb_Status.Visible = False
        End If
        LoadData2()
    End Sub

    Private Sub FG_AC_Book_DblClick(sender As Object, e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' The prompt names the row by joining columns 1 and 2. Removing the row changes only the
        ' grid, and the table changes on the next BtnSave_Click.
        AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        Else

        End If
    End Sub

    Private Sub FG_AC_Book_SelChange(sender As Object, e As System.EventArgs) Handles FG_AC_Book.SelChange
        ' Unlike the click handler, a selection change does not move or hide Cmb_Status. It only
        ' updates the editable state, the key and the dependent data.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        LoadData2()

    End Sub

    Private Sub Button4_Click_1(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        ' The new row is blank, and BtnSave_Click writes it like any other row.
        FG_AC_Book.Rows += 1

    End Sub


    Private Sub BtnSave_Click(sender As Object, e As System.EventArgs) Handles BtnSave.Click
        Dim I As Integer
        Dim rsToc2 As ADODB.Recordset

        Dim FSTR As String
        Dim ACTION_Desc As String
        MDConnection.Conn.BeginTrans()
        Try
        ' The whole table is emptied and rebuilt from the grid, so rows removed from the grid
        ' disappear from the table. The transaction keeps the delete from being committed without
        ' the inserts.
        MDConnection.Conn.Execute("DELETE FROM Fnc_Table3  ")
        rsToc2 = New ADODB.Recordset
        FSTR = "Select * FROM Fnc_Table3  "
        LoadRs(FSTR, rsToc2)

        ' The loop starts at 1 to skip the header row. Columns 1 to 5 map to SF_id, No, SF_nm,
        ' SF_nm_E and grp, and office, user, server name and the server time are added to each
        ' row.
        For I = 1 To FG_AC_Book.Rows - 1
            ' A row is inserted only while the recordset loaded after the delete reports zero
            ' records. Otherwise the row is skipped.
            If rsToc2.RecordCount = 0 Then
                ACTION_Desc = "INSERT INTO Fnc_Table3 (SF_id,No,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm)  " & _
                        "VALUES ( N'" & Functions.Apostrophe(Trim(FG_AC_Book.TextMatrix(I, 1))) & "', N'" & Functions.Apostrophe(Trim(FG_AC_Book.TextMatrix(I, 2))) & "', N'" & Functions.Apostrophe(Trim(FG_AC_Book.TextMatrix(I, 3))) & "', N'" & Functions.Apostrophe(Trim(FG_AC_Book.TextMatrix(I, 4))) & "', N'" & Functions.Apostrophe(Trim(FG_AC_Book.TextMatrix(I, 5))) & "',  N'" & Functions.Apostrophe(Trim(Off_Id)) & "', " & _
                        "Getdate(), N'" & Functions.Apostrophe(Trim(MUserName)) & "', N'" & Functions.Apostrophe(Trim(MDServerName)) & "') "


                MDConnection.Conn.Execute(ACTION_Desc) '-- Cmd -INSERT

            Else

            End If

        Next
        rsToc2.Close()
        rsToc2 = Nothing
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            ' The error is rethrown after the rollback, so the success message appears only after
            ' a commit.
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    Private Sub FG_AC_ClickEvent(sender As Object, e As System.EventArgs) Handles FG_AC.ClickEvent
        ' Columns 1 to 7 are editable. Columns 2, 4 and 7 also get the search button or a combo
        ' box overlay.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            ' The button is offset into the cell by a fraction of the cell width so that it sits
            ' inside column 2.
            BtnSearch.Left = FG_AC.Left + (FG_AC.CellLeft / 15) + (FG_AC.CellWidth / 21)
            BtnSearch.Top = (FG_AC.CellTop / 15) + FG_AC.Top
        End If

        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / 15
            cmb_chek.Left = FG_AC.Left + FG_AC.CellLeft / 15
            cmb_chek.Top = (FG_AC.CellTop / 14.5) + FG_AC.Top

        Else
            cmb_chek.Visible = False
        End If


        ' Column 7's overlay sets the list text, and cmb_list_SelectedIndexChanged derives column
        ' 8 from it.
        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = FG_AC.Left + FG_AC.CellLeft / 15
            cmb_list.Top = (FG_AC.CellTop / 14.5) + FG_AC.Top

        Else
            cmb_list.Visible = False
        End If


        txtac_code.Text = FG_AC.TextMatrix(FG_AC.Row, 2)

        ac_A = ""
        ac_B = ""
        ' The loop copies characters up to the first dot, giving the account code's prefix. For
        ' example, "1234.56" gives "1234". A code with no dot is copied whole, and an empty code
        ' gives an empty string. ac_B ends up holding the last copied character.
        For j As Integer = 1 To Len(Trim(txtac_code.Text))

            If Mid(Trim(txtac_code.Text), j, 1) = "." Then Exit For
            ac_B = Mid(Trim(txtac_code.Text), j, 1)
            ac_A = ac_A & ac_B

        Next
        txtac_code_P.Text = ac_A
    End Sub

    Private Sub FG_AC_DblClick(sender As Object, e As System.EventArgs) Handles FG_AC.DblClick
        ' As in FG_AC_Book_DblClick, the row leaves only the grid, and the table changes on the
        ' next Button6_Click_1.
        AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC.RemoveItem()
        Else

            Exit Sub
        End If
    End Sub

    Private Sub FG_AC_SelChange(sender As Object, e As System.EventArgs) Handles FG_AC.SelChange
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub Button5_Click_1(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        FG_AC.Rows += 1

    End Sub

    Private Sub Button6_Click_1(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        Dim I As Integer
        Dim rs As ADODB.Recordset

        Dim FSTR As String
        Dim ACTION_Desc As String
        MDConnection.Conn.BeginTrans()
        Try
        ' Only the item rows of the selected SF_id are replaced, so items that belong to other
        ' keys stay untouched.
        MDConnection.Conn.Execute("DELETE FROM Fnc_Table3_Item where  SF_id=N'" & Functions.Apostrophe(txtSF_id.Text) & "'   ")
        rs = New ADODB.Recordset
        FSTR = "Select * FROM Fnc_Table3_Item  where  SF_id=N'" & Functions.Apostrophe(txtSF_id.Text) & "'   "
        Call LoadRs(FSTR, rs)

        ' Each grid row below the header is inserted under txtSF_id. Columns 1, 2, 3, 4, 7 and 8
        ' map to SF_Iten_id, AC_code, SF_Iten_nm, chk, List and List_id. The checkbox columns 5
        ' and 6 are written by the updates that follow.
        For I = 1 To FG_AC.Rows - 1
            If rs.RecordCount = 0 Then
                ACTION_Desc = "INSERT INTO Fnc_Table3_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm)  " & _
                        "VALUES ( N'" & Functions.Apostrophe(txtSF_id.Text) & "',  N'" & Functions.Apostrophe(FG_AC.TextMatrix(I, 1)) & "', N'" & Functions.Apostrophe(FG_AC.TextMatrix(I, 2)) & "', N'" & Functions.Apostrophe(FG_AC.TextMatrix(I, 3)) & "', N'" & Functions.Apostrophe(FG_AC.TextMatrix(I, 4)) & "', N'" & Functions.Apostrophe(FG_AC.TextMatrix(I, 7)) & "', N'" & Functions.Apostrophe(FG_AC.TextMatrix(I, 8)) & "',  N'" & Functions.Apostrophe(Off_Id) & "', " & _
                        "Getdate(), N'" & Functions.Apostrophe(MUserName) & "', N'" & Functions.Apostrophe(MDServerName) & "') "


                MDConnection.Conn.Execute(ACTION_Desc) '-- Cmd -INSERT
                ' A checked cell in columns 5 and 6 reads as -1; any other value stores '0'. The
                ' update matches on SF_id, AC_code and a flag still empty, so it reaches only the
                ' row just inserted, and rows sharing an account code keep their own flags.
                If FG_AC.ValueMatrix(I, 5) = -1 Then
                    MDConnection.Conn.Execute("UPDATE Fnc_Table3_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Functions.Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Functions.Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                Else
                    MDConnection.Conn.Execute("UPDATE Fnc_Table3_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Functions.Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Functions.Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                End If

                If FG_AC.ValueMatrix(I, 6) = -1 Then
                    MDConnection.Conn.Execute("UPDATE Fnc_Table3_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Functions.Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Functions.Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                Else
                    MDConnection.Conn.Execute("UPDATE Fnc_Table3_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Functions.Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Functions.Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")

                End If
            Else

            End If

        Next
        rs.Close()
        rs = Nothing
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            ' A failure in any insert or update rolls back the delete as well, so the previous
            ' items for this key remain.
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    Private Sub BtnSearch_Click(sender As Object, e As System.EventArgs) Handles BtnSearch.Click
        ' The dialog is modal, and the chosen account comes back through the shared Acc_Code and
        ' Acc_NmL values. An empty Acc_Code leaves the row as it was.
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then

            Exit Sub
        End If

        ' Column 1 is set to the selected key so the row belongs to the current SF_id.
        FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
        FG_AC.TextMatrix(FG_AC.Row, 2) = Acc_Code
        FG_AC.TextMatrix(FG_AC.Row, 3) = Acc_NmL
    End Sub

    Private Sub BtnEdit_Click(sender As Object, e As System.EventArgs) Handles BtnEdit.Click
        Panel4.Visible = True

    End Sub

    Private Sub Button2_Click_3(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Panel4.Visible = False
    End Sub

    Private Sub cmb_chek_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmb_chek.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub

    Private Sub cmb_list_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        ' Column 8 stores 0 for the first list entry and 1 for any other entry. Button6_Click_1
        ' saves this value as List_id.
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If

    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(sender As Object, e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged


        Enable_Search_Data()
        ' Setting SelectedIndex here to a different value raises the M1 or M2 change handler, and
        ' that handler reruns LoadHalfYear.
        Hyy.Value = MWorkSetting
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
    End Sub
    Private Sub M1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Moving M2 forward raises M2_SelectedIndexChanged, so LoadHalfYear can run twice for one
        ' change. The range always ends no earlier than it starts.
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        LoadHalfYear()
    End Sub

    Private Sub M2_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
        LoadHalfYear()
    End Sub

    Private Sub LoadHalfYear()
        Dim Num1, vNumMonth2, EndDate As Date


        ' Both branches compute the same dates, and only the heading text differs. A true range
        ' names both months, while an equal pair names a single month.
        If M1.SelectedIndex < M2.SelectedIndex Then
            Dim I As Double = M1.SelectedIndex + 1
            Dim J As Double = M2.SelectedIndex + 1

            ' Months are the combo indexes plus one, set on day 1 of Hyy's year. The end is the
            ' first day of month J plus one month, less one day. For example, indexes 0 and 2 in
            ' 2024 give 01-01-2024 to 31-03-2024 under a day-first culture.
            MdStartDate = Format(CDate("01/" & I & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & J & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            vNumMonth2 = DateAdd("M", 1, MdToDate)
            Num1 = DateAdd("d", -1, vNumMonth2)

            MdToDate = Format(Num1, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else
            Dim I As Double = M1.SelectedIndex + 1
            Dim J As Double = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & I & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & J & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            EndDate = DateAdd("M", 1, MdToDate)
            Num1 = DateAdd("d", -1, EndDate)
            MdToDate = Format(Num1, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If
        ' The string values are converted back to dates here. The pickers, L5 and txtNo_id
        ' therefore all show the same range.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate

        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' Column 5 of FG_AC_Book is saved by BtnSave_Click as grp.
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 5) = Cmb_Status.Text
    End Sub

    Private Sub CheckBox5_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBox5.CheckedChanged
        ' The checked heading is the unchecked one with an extra phrase added.
        If CheckBox5.Checked = True Then
            txtheader1.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ຕາມຄອດວຽກ) ແບບລະອຽດ"
        Else
            txtheader1.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ຕາມຄອດວຽກ)"
        End If
    End Sub

    Private Sub BtnAdd_Click(sender As Object, e As System.EventArgs) Handles BtnAdd.Click
        ' Nothing is added until a FG_AC_Book row has set txtSF_id.
        If txtSF_id.Text = "" Then
            Exit Sub

        End If
        ' Acc_Code is cleared first, so an empty value after the dialog means nothing was picked
        ' in this call.
        Acc_Code = ""
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then

            Exit Sub
        End If
        ' load_any_ac and load_add_FG run in this order, and only after an account was picked.
        Call load_any_ac()
        Call load_add_FG()
    End Sub
End Class
