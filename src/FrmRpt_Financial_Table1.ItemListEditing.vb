' Event handlers for a report form that let the user edit two linked grids and set the report's
' date range. FG_AC_Book holds the table lines. Clicking or selecting a line copies its column 1
' into txtSF_id and calls LoadData2. FG_AC holds the item rows under that id. Each save button
' deletes the stored rows and inserts the grid contents again inside one Conn transaction. The
' date handlers turn quarter, half-year or month choices into dpFromDate and dpToDate, and shared
' fields such as Shr_Donnor, AccCD, Acc_Code and MdStartDate carry values between handlers and
' dialogs.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports ExcelAutoFormat
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.Office.Interop


Partial Public Class FrmRpt_Financial_Table1
    Inherits System.Windows.Forms.Form

#Region "oldbook"

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        '01/01/2014
        'cm01/04/2014
        'cm1/07/2014
        '01/10/2014
        If Cmbgrp.SelectedIndex = 0 Then
            ' Cmbgrp picks the quarter by its start month: January, April, July or October, read
            ' day-first as the comments above show. The end is the start plus three months minus
            ' one day. For index 2 in 2014 that is 1 July plus 3 months, giving 1 October, minus 1
            ' day, giving 30 September. Any other index leaves both pickers unchanged.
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
        Dim MRs As Recordset
        MRs = New ADODB.Recordset
        ' Looks up the donor row whose Don_Sym matches the combo text. When no row matches,
        ' txtdonner_ID keeps whatever value it held before, and the filter below is built from
        ' that value.
        LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Apostrophe(Trim(Cmb_donner.Text)) & "'   ", MRs)
        If MRs.RecordCount > 0 Then txtdonner_ID.Text = Trim(MRs("Don_ID").Value)
        MRs.Close()
        ' Shr_Donnor holds a SQL fragment that begins with AND. Index 0 leaves it empty, which
        ' means no donor filter.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Apostrophe(txtdonner_ID.Text) & "' "
        End If


    End Sub

    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim d1 As Date
        d1 = Now
        ' The result is a date one year before the year in DT6month2, keeping today's day and
        ' month.
        d1 = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = d1
        ' Index 0 covers 1 October of the earlier year through the last day of March that follows,
        ' which is six months minus one day. Any other index covers 1 April through 30 September
        ' of DT6month2's year.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        ' The caption combines the half chosen in Cmb6month with the two years and goes into
        ' txtNo_id, which LoadHalfYear also fills for the month range.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub
    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

#End Region
#Region "A"
    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Only columns 1 to 4 can be typed into. Column 5 is filled through the Cmb_Status overlay
        ' instead.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' txtSF_id must be set before LoadData2 runs, because Button6, BtnSearch and BtnAdd all
        ' read the selected line's id from it.
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        ' The status combo is laid over the clicked cell. The grid reports cell geometry in twips,
        ' so dividing by 15 gives pixels at 96 DPI. Row 0 is the header and never gets the combo.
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

    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' AccCD is shown in the confirmation prompt. Removing the row changes only the grid, and
        ' the table changes only when BtnSave rewrites it.
        AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        Else
            Exit Sub
        End If

    End Sub


    Private Sub FG_AC_Book_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        ' Moving the selection by keyboard gets the same editability and detail reload as a click,
        ' but it does not move or show Cmb_Status.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        LoadData2()
    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' All of Fnc_Table1 is replaced. If any insert fails, the rollback restores the previous
        ' rows and the exception is thrown again, so the success message appears only after a
        ' commit.
        Conn.BeginTrans()
        Try
        Conn.Execute("DELETE FROM Fnc_Table1  ")
        Dim MRs As Recordset
        Dim sql As String
        Dim SQLL As String
        Dim i As Integer
        MRs = New ADODB.Recordset
        sql = "Select * FROM Fnc_Table1  "
        LoadRs(sql, MRs)
        ' Row 0 is the header, so rows 1 to Rows - 1 are written. Rows with blank cells are still
        ' inserted, with empty strings. Column 5 is stored as grp.
        For i = 1 To FG_AC_Book.Rows - 1
            ' RecordCount is read once, after the delete and before the loop, so the same answer
            ' holds for every row.
            If MRs.RecordCount = 0 Then
                SQLL = "INSERT INTO Fnc_Table1 (SF_id,No,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm)  VALUES ( N'" & _
                    Apostrophe(FG_AC_Book.TextMatrix(i, 1)) & "', N'" & _
                    Apostrophe(FG_AC_Book.TextMatrix(i, 2)) & "', N'" & _
                    Apostrophe(FG_AC_Book.TextMatrix(i, 3)) & "', N'" & _
                    Apostrophe(FG_AC_Book.TextMatrix(i, 4)) & "', N'" & _
                    Apostrophe(FG_AC_Book.TextMatrix(i, 5)) & "',  N'" & _
                    Apostrophe(Off_Id) & "', Getdate(), N'" & _
                    Apostrophe(MUserName) & "', N'" & _
                    Apostrophe(MDServerName) & "') "
                Conn.Execute(SQLL)
            Else
            End If
        Next
        MRs.Close()
        MRs = Nothing
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

#End Region



    Private Sub FG_AC_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        Dim i As Integer
        Dim j As Integer
        ' Columns 1 to 7 can be edited. Columns 2, 4 and 7 also get helper controls, placed over
        ' the cell with the same twips-to-pixels division used for the book grid.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 _
            Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            BtnSearch.Left = FG_AC.Left + FG_AC.CellLeft / 15 + FG_AC.CellWidth / 21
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
        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = FG_AC.Left + FG_AC.CellLeft / 15
            cmb_list.Top = (FG_AC.CellTop / 14.5) + FG_AC.Top
        Else
            cmb_list.Visible = False

        End If
        ' txtac_code_P receives the account code up to its first dot. For example, "5101.02" gives
        ' "5101". A code with no dot is copied whole, and an empty cell gives an empty prefix.
        txtac_code.Text = FG_AC.TextMatrix(FG_AC.Row, 2)
        ac_A = ""
        ac_B = ""
        For i = 1 To Len(Trim(txtac_code.Text))
            If Mid(Trim(txtac_code.Text), i, 1) = "." Then
                Exit For
            Else
                ac_B = Mid(Trim(txtac_code.Text), i, 1)
                ac_A = ac_A & ac_B
            End If
        Next
        txtac_code_P.Text = ac_A


    End Sub

    Private Sub FG_AC_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        ' This works the same way as the book grid's double-click. The row leaves only the grid
        ' until Button6 rewrites the items for the current id.
        AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC.RemoveItem()
        Else
            Exit Sub
        End If
    End Sub

    Private Sub FG_AC_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange
        ' Selection changes only reset editability. The search button and combos are placed only
        ' by the click handler.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 _
            Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub

    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Conn.BeginTrans()
        Try
        ' Only the items stored under the current txtSF_id are replaced, so the other lines' items
        ' are left as they are. The transaction and rethrow work as in BtnSave.
        Conn.Execute("DELETE FROM Fnc_Table1_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")
        Dim MRs As Recordset
        Dim sql As String
        Dim SQLL As String
        Dim i As Integer
        MRs = New ADODB.Recordset
        sql = "Select * FROM Fnc_Table1_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   "
        LoadRs(sql, MRs)
        ' Columns map as follows: 1 is stored as SF_Iten_id, 2 as AC_code, 3 as SF_Iten_nm, 4 as
        ' chk, 7 as List and 8 as List_id. Column 1 is inserted as its own field, next to SF_id,
        ' which comes from txtSF_id.
        For i = 1 To FG_AC.Rows - 1
            If MRs.RecordCount = 0 Then
                SQLL = "INSERT INTO Fnc_Table1_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm)  VALUES ( N'" & _
                    Apostrophe(txtSF_id.Text) & "',  N'" & _
                    Apostrophe(FG_AC.TextMatrix(i, 1)) & "', N'" & _
                    Apostrophe(FG_AC.TextMatrix(i, 2)) & "', N'" & _
                    Apostrophe(FG_AC.TextMatrix(i, 3)) & "', N'" & _
                    Apostrophe(FG_AC.TextMatrix(i, 4)) & "', N'" & _
                    Apostrophe(FG_AC.TextMatrix(i, 7)) & "', N'" & _
                    Apostrophe(FG_AC.TextMatrix(i, 8)) & "',  N'" & _
                    Apostrophe(Off_Id) & "', Getdate(), N'" & _
                    Apostrophe(MUserName) & "', N'" & _
                    Apostrophe(MDServerName) & "') "
                Conn.Execute(SQLL)
                ' Columns 5 and 6 are not part of the INSERT; they go in as kong and phk afterwards,
                ' as '1' when the cell value is True and '0' otherwise. The UPDATE matches on SF_id,
                ' AC_code and a flag still empty, so it reaches only the row just inserted, and an
                ' account code that appears twice under the same line keeps each row's own flags.
                If FG_AC.ValueMatrix(i, 5) = True Then
                    Conn.Execute("UPDATE Fnc_Table1_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE Fnc_Table1_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")

                End If
                If FG_AC.ValueMatrix(i, 6) = True Then
                    Conn.Execute("UPDATE Fnc_Table1_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE Fnc_Table1_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")

                End If
            Else
            End If
        Next
        MRs.Close()
        MRs = Nothing
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")

    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        ' The dialog is modal and returns its choice through the shared Acc_Code and Acc_NmL. When
        ' Acc_Code is empty, the row is left as it was.
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then Exit Sub
        ' Column 1 of the current row is overwritten with txtSF_id, and columns 2 and 3 with the
        ' chosen code and name.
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
        ' Column 8 holds the numeric form of the list choice, 0 for the first entry and 1 for any
        ' other. Button6 saves it as List_id.
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If

    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        ' Hyy takes the working date from AllUser.MWorkSetting. Setting M2's index here raises
        ' M2's own handler, which recalculates the range.
        Hyy.Value = CDate(AllUser.MWorkSetting)
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
    End Sub
    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Keeps M2 from falling before M1. When this assignment changes M2, its handler runs
        ' LoadHalfYear, so the range is recalculated twice.
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        LoadHalfYear()
    End Sub
    ''' <summary>
    ''' Sets the range from the first day of M1's month to the last day of M2's month in Hyy's year,
    ''' and updates the pickers and captions. Example: M1 index 1 and M2 index 3 in 2024 give
    ''' 01-02-2024. The end starts at 01-04-2024, adding one month gives 01-05-2024, and taking one
    ''' day gives 30-04-2024.
    ''' </summary>
    Private Sub LoadHalfYear()
        Dim m, n As Double
        Dim EndDate As Date
        Dim StartDate As Date
        Dim mm, nn As Double
        Dim LEndDate As Date
        Dim LStartDate As Date
        If M1.SelectedIndex < M2.SelectedIndex Then
            m = M1.SelectedIndex + 1
            n = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & m & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & n & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            EndDate = DateAdd("M", 1, MdToDate)
            StartDate = DateAdd("d", -1, EndDate)
            MdToDate = Format(StartDate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else
            mm = M1.SelectedIndex + 1
            nn = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & mm & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & nn & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            LEndDate = DateAdd("M", 1, MdToDate)
            LStartDate = DateAdd("d", -1, LEndDate)
            MdToDate = Format(LStartDate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If
        ' MdStartDate and MdToDate are strings in dd-MM-yyyy format, and assigning them to the
        ' pickers converts them back to dates.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub
    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
        LoadHalfYear()
    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' The chosen status goes into column 5 of the book row, which BtnSave stores as grp.
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 5) = Cmb_Status.Text
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        ' The checked caption is the unchecked caption with extra words added.
        If CheckBox5.Checked = True Then
            txtheader1.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ຕາມຄອດວຽກ) ແບບລະອຽດ"
        Else
            txtheader1.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ຕາມຄອດວຽກ)"
        End If
    End Sub

    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        ' A table line must be selected first. Acc_Code is cleared so that a choice left over from
        ' an earlier dialog cannot be taken as a new pick.
        If txtSF_id.Text = "" Then Exit Sub
        Acc_Code = ""
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then
        Else
            ' load_any_ac runs before load_add_FG, and only when the dialog set a code.
            Call load_any_ac()
            Call load_add_FG()
            Exit Sub
        End If
    End Sub


End Class
