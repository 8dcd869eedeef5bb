' Edits two grids on a business report form, saves them to the database, and turns a month range
' into report dates. BtnSave replaces the whole business table with the rows of FG_AC_Book.
' Button6 replaces the business_Item rows for the SF_id in txtSF_id with the rows of FG_AC.
' Clicking a cell in FG_AC places a search button or a combo box over that cell, and each one
' writes its choice into the current row. Grid edits and row removals reach the database only on
' the next save. M1 and M2 are kept in order, and LoadHalfYear turns them into the shared
' MdStartDate and MdToDate strings.
Imports ADODB
Partial Public Class FrmRpt_business
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves by deleting the whole table and inserting again, so any grid row that is left out or
    ''' removed is gone from business after this runs.
    ''' </summary>
    Private Sub BtnSave_Click(sender As System.Object, e As System.EventArgs) Handles BtnSave.Click
        Conn.Execute("DELETE FROM business  ")
        Dim Rs As Recordset
        ' The recordset is loaded once, right after the delete, so its RecordCount stays the same
        ' for the whole loop. Rows are inserted only when that count is 0.
        Rs = New Recordset

        Dim Sql1 As String
        Sql1 = "Select * FROM business  "

        Call LoadRs(Sql1, Rs)

        ' Row 0 is the header row and is skipped. Columns 1 to 4 map to SF_id, SF_nm, SF_nm_E and
        ' grp. Each row is stamped with the office, the server time, the user and MDServerName.
        For i = 1 To FG_AC_Book.Rows - 1
            If Rs.RecordCount = 0 Then
                Dim Sql As String = "INSERT INTO business (SF_id,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm) " & _
                    " VALUES ( N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 1)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 2)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 3)) & "', N'" & _
                    Apostrophe(FG_AC_Book.TextMatrix(i, 4)) & "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "'" & ") "
                Conn.Execute(Sql)
            Else
            End If
        Next
        Rs.Close()
        Rs = Nothing
        MsgBox("Save complete!")
    End Sub
    ''' <summary>
    ''' Columns 1 to 7 become editable by keyboard and mouse, and other columns are locked. One
    ''' editor control is then shown over the clicked cell, depending on its column.
    ''' </summary>
    Private Sub FG_AC_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse

        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            ' Turns the grid's cell coordinates into form coordinates with fixed divisors, so the
            ' search button sits beside the column 2 cell. The button is shown even when the
            ' header row is clicked.
            BtnSearch.Left = FG_AC.Left + FG_AC.CellLeft / 12 + FG_AC.CellWidth / 21
            BtnSearch.Top = FG_AC.CellTop / 15 + FG_AC.Top
        End If
        ' Row > 0 keeps the combo off the header row. Its choice is written back to column 4 by
        ' cmb_chek_SelectedIndexChanged.
        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / 15
            cmb_chek.Left = FG_AC.Left + FG_AC.CellLeft / 15
            cmb_chek.Top = FG_AC.CellTop / 14.5 + FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If
        ' Column 7 gets the list combo. cmb_list_SelectedIndexChanged fills both column 7 and the
        ' hidden id in column 8.
        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = FG_AC.Left + FG_AC.CellLeft / 15
            cmb_list.Top = FG_AC.CellTop / 14.5 + FG_AC.Top
        Else
            cmb_list.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking asks for confirmation, naming the row by columns 1 and 2 joined together,
    ''' and then removes the current row from the grid only. The database keeps the row until
    ''' Button6 saves again.
    ''' </summary>
    Private Sub FG_AC_DblClick(ByVal sender As Object, ByVal e As EventArgs) Handles FG_AC.DblClick
        AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        Dim vblog As Windows.Forms.DialogResult
        vblog = MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If vblog = Windows.Forms.DialogResult.Yes Then
            Me.FG_AC.RemoveItem()
        Else : Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Uses the same editability rule as FG_AC_ClickEvent, so moving with the keyboard also locks
    ''' and unlocks columns.
    ''' </summary>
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

    ''' <summary>
    ''' Replaces every business_Item row for the SF_id in txtSF_id with the grid rows. Column 1 goes
    ''' to SF_Iten_id, 2 to AC_code, 3 to SF_Iten_nm, 4 to chk, 7 to List and 8 to List_id. The
    ''' checkbox columns 5 and 6 are written afterwards into kong and phk.
    ''' </summary>
    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Conn.Execute("DELETE FROM business_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")
        Dim Rs As Recordset
        Rs = New Recordset

        Dim Sql1 As String
        Sql1 = "Select * FROM business_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   "

        Call LoadRs(Sql1, Rs)

        ' Rows are inserted only if the recordset loaded after the delete was empty. That count
        ' never changes inside the loop.
        For i = 1 To FG_AC.Rows - 1
            If Rs.RecordCount = 0 Then
                Dim Sql As String = "INSERT INTO business_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) " & _
                    " VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(i, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 3)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 7)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 8)) & "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "'" & ") "
                Conn.Execute(Sql)
                ' The checkbox is stored as '1' or '0' after the insert, matched by SF_id, AC_code
                ' and a flag still empty, so it reaches only the row just inserted, and grid rows
                ' sharing an account code keep their own flags.
                If FG_AC.ValueMatrix(i, 5) = True Then
                    Conn.Execute("UPDATE business_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE business_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                End If

                ' Column 6 is stored in phk the same way column 5 is stored in kong above.
                If FG_AC.ValueMatrix(i, 6) = True Then
                    Conn.Execute("UPDATE business_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE business_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                End If
            Else
            End If
        Next
        Rs.Close()
        Rs = Nothing
        MsgBox("Save complete!")
    End Sub
    ''' <summary>
    ''' Shows the lookup form modally, then reads the Acc_Code and Acc_NmL values it leaves. An
    ''' empty Acc_Code leaves the row unchanged. Otherwise columns 1 to 3 of the current row are
    ''' filled.
    ''' </summary>
    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then
            Exit Sub
        Else
            FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
            FG_AC.TextMatrix(FG_AC.Row, 2) = Acc_Code
            FG_AC.TextMatrix(FG_AC.Row, 3) = Acc_NmL
        End If
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnEdit.Click
        Panel4.Visible = True
    End Sub
    Private Sub Button2_Click_3(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Panel4.Visible = False
    End Sub
    Private Sub cmb_chek_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_chek.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub
    ''' <summary>
    ''' The first list entry maps to id 0 and any other entry maps to 1. Column 8 is what Button6
    ''' saves as List_id.
    ''' </summary>
    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If
    End Sub

    ''' <summary>
    ''' Enable_Search_Data runs before the year is reset, so the year picker Hyy ends up at
    ''' MWorkSetting.
    ''' </summary>
    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        Hyy.Value = MWorkSetting
    End Sub

    ''' <summary>
    ''' Keeps M1 at or below M2. Changing M2 here fires M2_SelectedIndexChanged, so LoadHalfYear can
    ''' run twice for one pick.
    ''' </summary>
    Private Sub M1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles M1.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If

        Call LoadHalfYear()
    End Sub

    Private Sub M2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If

        Call LoadHalfYear()
    End Sub
    ''' <summary>
    ''' Month indexes are 0-based, so 1 is added. The start is the first of the M1 month. The end is
    ''' the first of the M2 month plus one month minus one day, which is the last day of that month.
    ''' For example, indexes 2 and 4 give month 3 to month 5, ending on the last day of month 5.
    ''' Both branches compute the same dates, and only the label differs.
    ''' </summary>
    Private Sub LoadHalfYear()
        Dim d, dLast As Double
        Dim D5, D6 As Date
        Dim D3, D4 As Date
        Dim D1, D2 As Double


        If M1.SelectedIndex < M2.SelectedIndex Then
            d = M1.SelectedIndex + 1
            dLast = M2.SelectedIndex + 1
            ' The date string puts 01 first, then the month, then the year of Hyy. CDate parses it
            ' with the current culture, and the result is formatted as dd-MM-yyyy.
            MdStartDate = Format(CDate("01" & "/" & d & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & dLast & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            D6 = DateAdd("M", 1, MdToDate)
            D5 = DateAdd("d", -1, D6)
            MdToDate = Format(D5, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else
            D1 = M1.SelectedIndex + 1
            D2 = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01" & "/" & D1 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & D2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            D4 = DateAdd("M", 1, MdToDate)
            D3 = DateAdd("d", -1, D4)
            MdToDate = Format(D3, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If

        ' The computed range is copied into both date pickers, the L5 range text and txtNo_id.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text

    End Sub
    ''' <summary>
    ''' Writes the chosen status into column 4 of FG_AC_Book, which BtnSave stores as grp.
    ''' </summary>
    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Cmb_Status.SelectedIndexChanged
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 4) = Cmb_Status.Text
    End Sub

End Class
