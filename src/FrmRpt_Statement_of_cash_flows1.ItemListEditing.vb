' Edits the list of cash-flow statement items held in the FG_AC grid and saves it to the
' Cash_flow_Item table. Clicking or moving the selection decides which columns accept input.
' Clicking also places the search button and the two combo boxes over the current cell, and those
' controls write their choice back into that row. Save replaces every stored item for the
' statement id in txtSF_id inside one transaction. The month pickers M1 and M2 are kept in order,
' and each change refreshes the shown date range from shared values.
Partial Public Class FrmRpt_Statement_of_cash_flows1
    Inherits System.Windows.Forms.Form

    Private Sub FG_AC_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        ' Column 0 and any column past 7, including the List_id column 8 that cmb_list fills, stay
        ' read-only. SelChange repeats this rule so keyboard moves get it too.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        BtnSearch.Visible = False

        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            ' CellLeft and CellTop come in twips; dividing by 15 turns them into pixels so the
            ' button lines up with the account-code cell inside the grid's own offset.
            BtnSearch.Left = FG_AC.Left + FG_AC.CellLeft / 15 + FG_AC.CellWidth / 21
            BtnSearch.Top = FG_AC.CellTop / 15 + FG_AC.Top
        End If

        ' Row 0 is the header, so the combo only appears over data rows; the same holds for
        ' cmb_list below.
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
    End Sub
    Private Sub FG_AC_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        ' The prompt names the item by its item id joined with its account code. Yes removes only
        ' the grid row, and the table changes only when Save next rewrites the list.
        AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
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
        ' Adds a blank row at the bottom; Save writes it like any other row, with its empty cells
        ' stored as empty strings.
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub
    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim I As Integer
        Dim RsData As ADODB.Recordset
        Dim SelectString As String
        Dim InsertString As String

        'ຂັ້ນຕອນທຳອິດໃຫ້ມາລຶບ ຂໍ້ມູນເກົ່າທີ່ເຄີຍບັນທຶກໄວ້ ໃນເມນູ ນີ້ ເສຍກ່ອນຫັງຈາກນັ້ນຈື່ງໄປມຽນໃໝ່
        Conn.BeginTrans()
        ' The delete and the re-inserts run in one transaction. If any statement fails, all of it
        ' is rolled back and the error is re-thrown, so the save message appears only after a
        ' commit.
        Try
        ' Removing every stored item for the statement first makes the grid the whole new list, so
        ' rows deleted in the grid vanish from the table too.
        Conn.Execute("DELETE FROM Cash_flow_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")

        RsData = New ADODB.Recordset

        SelectString = "Select * FROM Cash_flow_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   "
        LoadRs(SelectString, RsData)

        ' RsData is read once, after the delete, so its count is fixed for the whole loop. Each
        ' grid row from 1 up is inserted only when that query found no rows, since row 0 is the
        ' header.
        For I = 1 To FG_AC.Rows - 1
            If RsData.RecordCount = 0 Then

                InsertString = "INSERT INTO Cash_flow_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm)  VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(I, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 3)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 7)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 8)) & "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                Conn.Execute(InsertString)
                '------------------------បូក----------------------------
                If FG_AC.ValueMatrix(I, 5) = True Then
                    ' The flag updates match on SF_id, AC_code and a flag still empty, which only
                    ' the row just inserted has, so grid rows sharing an account code keep their own
                    ' flags.
                    Conn.Execute("UPDATE Cash_flow_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE Cash_flow_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                End If

                ' Column 6 sets phk the same way column 5 sets kong: True gives '1', anything else
                ' gives '0'.
                If FG_AC.ValueMatrix(I, 6) = True Then
                    Conn.Execute("UPDATE Cash_flow_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE Cash_flow_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                End If

            End If

        Next
        RsData.Close()
        RsData = Nothing
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub
 
    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        Frm_Acccode_items2.ShowDialog()
        ' An empty Acc_Code after the dialog closes means nothing was picked, so the row is left
        ' as it was.
        If Acc_Code = "" Then Exit Sub
        ' Column 1 takes the statement id, column 2 the picked code and column 3 its name.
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
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub
    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        ' Column 8 stores List_id: the first entry gives 0 and any other gives 1. For example,
        ' picking the third entry writes its text to column 7 and 1 to column 8.
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If
    End Sub
    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        Hyy.Value = CDate(MWorkSetting)
        ' Keeps the end month no earlier than the start month before the range is refreshed.
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
        LoadHalfYear()
    End Sub
    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Moving M1 past M2 pulls M2 up with it. Setting M2 here may raise M2's own handler, which
        ' then runs LoadHalfYear as well.
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        LoadHalfYear()
    End Sub
    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        ' Choosing an end month before the start pulls the start back. For example, with M1 at 5
        ' and M2 set to 3, M1 becomes 3.
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
        LoadHalfYear()
    End Sub
    Private Sub LoadHalfYear()
        ' Copies the shared start and end dates into both pickers and the label, and Lb's text
        ' into txtNo_id, so they show the current period after any month change.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub

End Class
