' Lets the user edit income categories (FG_AC_Book) and the account-code items under each one
' (FG_AC), save both to the database, and set report date ranges. Selecting a category row copies
' its key into txtSF_id, and that key then scopes item lookups, additions and item saves. Both
' saves run inside one transaction: they delete the stored rows, re-insert every grid row below
' the header, and roll back and rethrow on any error. Quarter, half-year and month pickers each
' fill dpFromDate, dpToDate and a caption. Drop-down lists are laid over the current grid cell and
' write their text back into it. Shared AllUser fields carry the donor filter and the account code
' returned by the lookup dialog.
Partial Public Class FrmRpt_Income_by_Cat
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Cmbgrp indexes 0 to 3 choose a quarter that starts in January, April, July or October of
    ''' DateTimePicker1's year. Any other index leaves both dates as they were.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged

        If Cmbgrp.SelectedIndex = 0 Then

            ' CDate parses the string using the current culture's date order, so "01/04/…" means
            ' the first of April only where the day comes first.
            dpFromDate.Text() = CDate("01/01/" & Year(DateTimePicker1.Value))
            ' The end date is the start plus three months, minus one day. For the second quarter
            ' this gives 1 April + 3 months = 1 July, minus one day = 30 June.
            dpToDate.Text() = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text() = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text() = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 2 Then 'Quý iii
            dpFromDate.Text() = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text() = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 3 Then  ' Qúy iv
            dpFromDate.Text() = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text() = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged

    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        ' Finds the donor whose symbol matches the combo text. If no row matches, txtdonner_ID
        ' keeps its previous value.
        MDConnection.LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Apostrophe(Trim(Cmb_donner.Text)) & "'   ", rs)
        If rs.RecordCount > 0 Then txtdonner_ID.Text = Trim(rs!Don_ID)
        rs.Close()

        ' Index 0 clears the shared donor filter. Any other entry stores a fragment starting with
        ' AND that restricts to the donor ID just looked up.
        If Cmb_donner.SelectedIndex = 0 Then
            AllUser.Shr_Donnor = ""

        Else
            AllUser.Shr_Donnor = " AND Don_ID = N'" & Apostrophe(txtdonner_ID.Text) & "' "

        End If
    End Sub

    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim ddt As Date = Now
        ' The day and month of today are kept, and the year is one less than DT6month2's year.
        ddt = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        ' If today is 29 February, AddYears moves it to the 28th in a year without a leap day.
        DT6month.Value = ddt
        '    txtNo_id" 6 ເດືອນ2  ສົກປິ 2007-2008
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text() = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text() = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text() = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text() = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        ' The caption combines the chosen half's text with the years of both pickers, giving a
        ' span such as the earlier year followed by the later one.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub


    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Only columns 1 to 4 accept typing. Column 5 is set through the Cmb_Status overlay, and
        ' any other column is read-only.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' Column 1 holds the category key. txtSF_id is set before LoadData2 runs, and the item
        ' save, item search and BtnAdd all read txtSF_id.
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)


        ' Row 0 is the header, so the status list appears only over data cells in column 5.
        If FG_AC_Book.Col = 5 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            ' The grid gives cell positions in twips, and dividing by 15 turns them into pixels at
            ' 96 DPI. The vertical position uses 14.5 as the divisor instead.
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = Me.FG_AC_Book.Left + FG_AC_Book.CellLeft / 15

            Cmb_Status.Top = (FG_AC_Book.CellTop / (29 / 2)) + Me.FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If
        LoadData2()

    End Sub

    ''' <summary>
    ''' The confirmation message shows the first two columns joined together. A confirmed delete
    ''' removes the row from the grid only, and the database changes only on the next BtnSave.
    ''' </summary>
    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        AllUser.AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ" & "'" & AllUser.AccCD & "'" & " ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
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
        ' Adds an empty row at the bottom. BtnSave writes it out as empty strings unless the user
        ' fills it in.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub

    ''' <summary>
    ''' Saving replaces the whole In_come_by_cat table with the grid contents. The delete and
    ''' inserts commit together, or are all rolled back.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        MDConnection.Conn.BeginTrans()
        Try
        ' Every row is deleted with no office filter, so the grid must hold every category that
        ' should remain.
        MDConnection.Conn.Execute("DELETE FROM In_come_by_cat  ")

        Dim I As Integer
        Dim MdSql As String
        Dim rs As New ADODB.Recordset
        Dim sql As String
        Dim rdRS As ADODB.Recordset
        rdRS = rs
        sql = "Select * FROM In_come_by_cat  "
        MDConnection.LoadRs(sql, rs)
        For I = 1 To FG_AC_Book.Rows - 1
            ' The recordset is read after the delete inside the same transaction, so it is
            ' expected to be empty. When it is empty, every grid row from 1 up is inserted. If it
            ' returns rows, nothing is inserted.
            If rs.RecordCount = 0 Then

                    ' Grid columns 1 to 5 map to SF_id, no, SF_nm, SF_nm_E and grp. Office, user
                    ' and server name come from AllUser, and the database clock supplies the
                    ' timestamp.
                    MdSql = "INSERT INTO In_come_by_cat (SF_id,no,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm)  VALUES ( N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 1)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 2)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 3)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 4)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 5)) & "',  N'" & Apostrophe(AllUser.Off_Id) & "', Getdate(), N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MDServerName) & "') "

                    MDConnection.Conn.Execute(MdSql)

                Else
            End If
        Next
        rs.Close()
        rdRS = Nothing
        MDConnection.Conn.CommitTrans()
        Catch
            ' Rolls back both the delete and any inserts, then rethrows. The success message is
            ' shown only after a commit.
            MDConnection.Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub
    Private Sub FG_AC_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        ' Columns 1 to 7 accept editing. Columns 4 and 7 also get drop-down overlays below.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            ' The search button is placed inside the column-2 cell, to the right of its left edge
            ' by the cell width divided by 21.
            BtnSearch.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15 + FG_AC.CellWidth / 21
            BtnSearch.Top = (FG_AC.CellTop / 15) + Me.FG_AC.Top
        End If

        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / 15
            cmb_chek.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15

            cmb_chek.Top = (FG_AC.CellTop / (29 / 2)) + Me.FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If

        ' Column 7's list also drives column 8 through cmb_list_SelectedIndexChanged.
        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15

            cmb_list.Top = (FG_AC.CellTop / (29 / 2)) + Me.FG_AC.Top
        Else
            cmb_list.Visible = False
        End If
        txtac_code.Text = FG_AC.TextMatrix(FG_AC.Row, 2)

        ' Builds ac_A from the characters of the trimmed account code that come before the first
        ' dot. For example, "41.02" gives "41". A code with no dot is copied whole, and an empty
        ' code leaves both fields empty. ac_B ends up holding the last character copied.
        AllUser.ac_A = ""
        AllUser.ac_B = ""
        Dim I As Integer
        For I = 1 To Len(Trim(txtac_code.Text))
            If Mid(Trim(txtac_code.Text), I, 1) = "." Then
                Exit For
            End If
            AllUser.ac_B = Mid(Trim(txtac_code.Text), I, 1)
            AllUser.ac_A = AllUser.ac_A & AllUser.ac_B

        Next
        txtac_code_P.Text = AllUser.ac_A

    End Sub

    ''' <summary>
    ''' As with categories, a confirmed delete removes the item row from the grid only. The stored
    ''' items for txtSF_id are rewritten on the next Button6 click.
    ''' </summary>
    Private Sub FG_AC_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        AllUser.AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ" & "'" & AllUser.AccCD & "'" & " ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC.RemoveItem()

        End If
    End Sub

    ''' <summary>
    ''' Unlike the click handler, a selection change only switches edit mode. It does not move the
    ''' overlays or refresh txtac_code.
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
    ''' Replaces the stored items of the category in txtSF_id with the rows of FG_AC. Rows of other
    ''' categories are left alone.
    ''' </summary>
    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        MDConnection.Conn.BeginTrans()
        Try
        MDConnection.Conn.Execute("DELETE FROM In_come_by_cat_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")

        Dim I As Integer
        Dim MdSql As String
        Dim rs As New ADODB.Recordset
        Dim sql As String
        Dim rdRS As ADODB.Recordset
        rdRS = rs
        sql = "Select * FROM In_come_by_cat_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   "
        MDConnection.LoadRs(sql, rs)
        For I = 1 To FG_AC.Rows - 1
            If rs.RecordCount = 0 Then

                ' SF_id comes from txtSF_id rather than grid column 1. Columns 1 to 4, 7 and 8 are
                ' written, while columns 5 and 6 are stored through the updates that follow.
                MdSql = "INSERT INTO In_come_by_cat_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm)  VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(I, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 3)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 7)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 8)) & "',  N'" & Apostrophe(AllUser.Off_Id) & "', Getdate(), N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MDServerName) & "') "

                MDConnection.Conn.Execute(MdSql)
                ' ValueMatrix returns -1 for a checked cell, which VB treats as True. Any other
                ' value stores '0'.
                If FG_AC.ValueMatrix(I, 5) = -1 Then
                    ' The update matches on category, account code and a flag still empty, so it
                    ' reaches only the row just inserted, and rows sharing an account code keep
                    ' their own flags.
                    MDConnection.Conn.Execute("UPDATE In_come_by_cat_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")

                Else
                    MDConnection.Conn.Execute("UPDATE In_come_by_cat_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")

                End If
                ' Column 6 is stored in phk the same way column 5 is stored in kong, and the null
                ' filter again limits the update to the row just inserted.
                If FG_AC.ValueMatrix(I, 6) = -1 Then
                    MDConnection.Conn.Execute("UPDATE In_come_by_cat_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")

                Else
                    MDConnection.Conn.Execute("UPDATE In_come_by_cat_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")

                End If
            Else
            End If
        Next
        rs.Close()
        rdRS = Nothing
        ' Commit happens only after all inserts and flag updates succeed. Any failure rolls
        ' everything back and rethrows, so the message never shows.
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub


    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        ' The dialog is modal and returns its result through the AllUser.Acc_Code and
        ' AllUser.Acc_NmL fields. An empty code leaves the row unchanged.
        Frm_Acccode_items2.ShowDialog()
        If AllUser.Acc_Code = "" Then
        Else
            ' The current row receives the category key, the chosen code and its name in columns 1
            ' to 3.
            FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
            FG_AC.TextMatrix(FG_AC.Row, 2) = AllUser.Acc_Code
            FG_AC.TextMatrix(FG_AC.Row, 3) = AllUser.Acc_NmL

        End If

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

    ''' <summary>
    ''' Besides showing the text, column 8 gets 0 for the first list entry and 1 for any other.
    ''' Column 8 is saved as List_id.
    ''' </summary>
    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If

    End Sub

    ''' <summary>
    ''' Setting SelectedIndex on M1 or M2 raises their change handlers, which call LoadHalfYear.
    ''' After the first adjustment, M2 is never below M1.
    ''' </summary>
    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged

        Enable_Search_Data()
        Hyy.Value = AllUser.MWorkSetting
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
    End Sub

    ''' <summary>
    ''' Raising M2 to M1 fires M2's handler, so LoadHalfYear can run twice for one change. Both runs
    ''' produce the same result.
    ''' </summary>
    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged

        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        LoadHalfYear()
    End Sub

    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged

        ' Lowering M1 to M2 keeps the start month from ever passing the end month.
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
        LoadHalfYear()

    End Sub
    ''' <summary>
    ''' Fills dpFromDate and dpToDate from the first day of month M1 to the last day of month M2,
    ''' both in Hyy's year. The two branches compute the same dates and differ only in the caption.
    ''' </summary>
    Private Sub LoadHalfYear()
        If M1.SelectedIndex < M2.SelectedIndex Then
            Dim Mm2, Mm1 As Double
            Dim Mm21, Mm24 As Date
            Mm1 = M1.SelectedIndex + 1
            Mm2 = M2.SelectedIndex + 1

            ' Month numbers are the list index plus one. The dd-MM-yyyy strings are converted back
            ' into dates implicitly in later steps.
            MdStartDate = Format(CDate("01" & "/" & Mm1 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & Mm2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            ' The last day of the month is found by adding one month to its first day and stepping
            ' back one day. For example, with M2 on February, 1 March minus one day is 28 or 29
            ' February, depending on the year.
            Mm21 = DateAdd("M", 1, MdToDate)
            Mm24 = DateAdd("d", -1, Mm21)
            MdToDate = Format(Mm24, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text

        Else
            Dim Mm2, Mm1 As Double
            Dim Mm21, Mm24 As Date
            Mm1 = M1.SelectedIndex + 1
            Mm2 = M2.SelectedIndex + 1

            ' This branch runs when M1 and M2 are equal, giving a single month. For example, June
            ' gives 01-06 to 30-06 of Hyy's year.
            MdStartDate = Format(CDate("01" & "/" & Mm1 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & Mm2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            Mm21 = DateAdd("M", 1, MdToDate)
            Mm24 = DateAdd("d", -1, Mm21)
            MdToDate = Format(Mm24, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If
        ' The date pickers receive the strings through implicit conversion. L5 and txtNo_id then
        ' show the chosen range.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text

    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' Cmb_Status's text goes into column 5, which BtnSave stores as grp.
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 5) = Cmb_Status.Text
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged

    End Sub

    ''' <summary>
    ''' The button does nothing until a category row has set txtSF_id.
    ''' </summary>
    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        If txtSF_id.Text = "" Then Exit Sub
        ' Acc_Code is cleared first so that closing the dialog without a choice is seen as empty
        ' and stops here.
        AllUser.Acc_Code = ""
        Frm_Acccode_items2.ShowDialog()
        If AllUser.Acc_Code = "" Then Exit Sub

        ' load_any_ac runs before load_add_FG, once a code has been chosen.
        load_any_ac()
        load_add_FG()
    End Sub

End Class
