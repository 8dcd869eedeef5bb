' Drives the editing side of an accounts-payable report form. Pickers and combos set the report
' date range in dpFromDate and dpToDate, and a donor filter in Shr_Donnor. Two grids do the
' editing: FG_AC_Book holds groups, stored in Acc_payable, and FG_AC holds the account-code items
' of the selected group, stored in Acc_payable_Item. Selecting a group row puts its ID in
' txtSF_id, and item picks, adds and saves all key on that ID. Combo boxes are laid over grid
' cells on click and write their choice back into the cell. Removing a grid row changes nothing in
' the database until a save deletes the stored rows and re-inserts the grid inside one
' transaction.
Imports ADODB
Imports System.Drawing.Printing
Partial Public Class FrmRpt_Acc_payable
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets dpFromDate and dpToDate to the quarter picked in Cmbgrp (indexes 0 to 3) within the
    ''' year of DateTimePicker1, and any other index leaves them as they are. The end is the start
    ''' plus three months minus one day, so it lands on the quarter's last day whatever its length:
    ''' when CDate reads the strings day first, index 2 gives 1 July to 30 September.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10" & "/" & Year(DateTimePicker1.Value))))
        End If
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged

    End Sub


    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim Rsdonner As New ADODB.Recordset
        ' Looks up the donor by its symbol. When no row matches, txtdonner_ID keeps whatever it
        ' held before, and that older value goes into the filter below.
        LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Apostrophe(Trim(Cmb_donner.Text)) & "'   ", Rsdonner)
        If Rsdonner.RecordCount > 0 Then txtdonner_ID.Text = Trim(Rsdonner.Fields("Don_ID").Value)
        Rsdonner.Close()

        ' Index 0 clears the donor condition in Shr_Donnor. Any other index adds a Don_ID match.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Apostrophe(txtdonner_ID.Text) & "' "
        End If

    End Sub

    ''' <summary>
    ''' DT6month is set to today's date shifted into the year before DT6month2, so the two pickers
    ''' always span one year boundary.
    ''' </summary>
    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim Their As Date
        Their = Now
        Their = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = Their
        ' Read day first, index 0 runs from 1 October of the earlier year through 31 March of
        ' DT6month2's year, which is six months minus a day. Any other index runs from 1 April
        ' through 30 September of DT6month2's year.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10" & "/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10" & "/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04" & "/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04" & "/" & Year(DT6month2.Value))))

        End If
        ' The caption joins fixed text, the Cmb6month choice and both years in the form "Y-1 - Y".
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Columns 1 to 4 become editable. Column 5 is edited through Cmb_Status laid over the cell
    ''' instead, and only below row 0, which the save loops skip as the header. The grid reports
    ''' cell geometry in twips, hence the divisions to reach form coordinates.
    ''' </summary>
    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent

        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' Column 1 of the clicked row becomes the current group ID. Button6_Click_1,
        ' BtnSearch_Click and BtnAdd_Click all read txtSF_id, so this choice decides which group's
        ' items they act on, and it is set before LoadData2 runs.
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        If FG_AC_Book.Col = 5 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            Cmb_Status.Width = (FG_AC_Book.CellWidth / 15)
            Cmb_Status.Left = (Me.FG_AC_Book.Left + FG_AC_Book.CellLeft / 15)
            Cmb_Status.Top = FG_AC_Book.CellTop / 14.5 + Me.FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If
        LoadData2()
    End Sub

    ''' <summary>
    ''' After confirmation the row leaves only the grid. The table changes when BtnSave_Click clears
    ''' it and writes the grid back.
    ''' </summary>
    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        End If
    End Sub

    ''' <summary>
    ''' Keyboard moves reach this handler too, so the group ID and LoadData2 follow the selection
    ''' without a click. Only the click handler positions Cmb_Status.
    ''' </summary>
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
        ' Appends a blank row. If it stays blank, BtnSave_Click still inserts it as a row of empty
        ' strings.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim L As Integer
        Dim RA As ADODB.Recordset
        Dim Sql As String, SSQL As String
        ' Every group row is deleted first and the whole grid is written back. Both run in one
        ' transaction, so an error during the inserts brings the earlier rows back.
        MDConnection.Conn.BeginTrans()
        Try
        ' With no WHERE clause the whole table is cleared, so the grid must hold every group when
        ' saving.
        MDConnection.Conn.Execute("DELETE FROM Acc_payable  ")
        RA = New ADODB.Recordset
        With RA
            Sql = "Select * FROM Acc_payable  "
            LoadRs(Sql, RA)
            ' Row 0 is skipped. Columns 1 to 5 map to SF_id, No, SF_nm, SF_nm_E and grp, and
            ' office, user and machine come from Off_Id, MUserName and MDServerName. RA is read
            ' after the delete in the same transaction and normally sees an empty table, so each
            ' row takes the insert branch, while the empty Else writes nothing.
            For L = 1 To FG_AC_Book.Rows - 1
                If RA.RecordCount = 0 Then
                    SSQL = "INSERT INTO Acc_payable (SF_id,No,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm) " & _
                         " VALUES ( N'" & Apostrophe(Trim(FG_AC_Book.TextMatrix(L, 1))) & "', N'" & Apostrophe(Trim(FG_AC_Book.TextMatrix(L, 2))) & "', N'" & Apostrophe(Trim(FG_AC_Book.TextMatrix(L, 3))) & "', N'" & Apostrophe(Trim(FG_AC_Book.TextMatrix(L, 4))) & "', N'" & Apostrophe(Trim(FG_AC_Book.TextMatrix(L, 5))) & "',  N'" & Apostrophe(Trim(Off_Id)) & "', Getdate(), N'" & Apostrophe(Trim(MUserName)) & "', N'" & Apostrophe(Trim(MDServerName)) & "') "
                    MDConnection.Conn.Execute(SSQL)
                Else

                End If
            Next
            RA.Close()
        End With
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            ' Rolling back and rethrowing means the success message below appears only after a
            ' commit.
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    ''' <summary>
    ''' Columns 1 to 7 are editable. A click in column 2 shows BtnSearch beside the cell for picking
    ''' an account code, column 4 gets cmb_chek over the cell and column 7 gets cmb_list. Each of
    ''' these is hidden again when another column is clicked.
    ''' </summary>
    Private Sub FG_AC_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        Dim L As Integer
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            BtnSearch.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15 + FG_AC.CellWidth / 21
            BtnSearch.Top = FG_AC.CellTop / 15 + Me.FG_AC.Top
        End If

        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = (FG_AC.CellWidth / 15)
            cmb_chek.Left = (Me.FG_AC.Left + FG_AC.CellLeft / 15)
            cmb_chek.Top = FG_AC.CellTop / 14.5 + Me.FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If
        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = (FG_AC.CellWidth / 15)
            cmb_list.Left = (Me.FG_AC.Left + FG_AC.CellLeft / 15)
            cmb_list.Top = FG_AC.CellTop / 14.5 + Me.FG_AC.Top
        Else
            cmb_list.Visible = False
        End If

        ' Keeps the part of the row's account code before the first dot in txtac_code_P. For
        ' example "2101.05" gives "2101", a code without a dot is kept whole, and an empty code
        ' gives an empty prefix. ac_A and ac_B are reset before each scan.
        txtac_code.Text = FG_AC.TextMatrix(FG_AC.Row, 2)
        ac_A = ""
        ac_B = ""
        For L = 1 To Len(Trim(txtac_code.Text))
            If Mid(Trim(txtac_code.Text), L, 1) = "." Then
                Exit For
            End If
            ac_B = Mid(Trim(txtac_code.Text), L, 1)
            ac_A = ac_A & ac_B
        Next L
        txtac_code_P.Text = ac_A

    End Sub

    Private Sub FG_AC_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC.RemoveItem()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the click handler, this sets only editability. The overlays and txtac_code_P do not
    ''' follow keyboard moves.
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
    ''' Rewrites the items of the group in txtSF_id: its stored rows are deleted and every grid row
    ''' is re-inserted with that SF_id. Columns 1, 2, 3, 4, 7 and 8 go to SF_Iten_id, AC_code,
    ''' SF_Iten_nm, chk, List and List_id. Checkbox columns 5 and 6 are written afterwards by
    ''' updates.
    ''' </summary>
    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim L As Integer
        Dim RA As ADODB.Recordset
        Dim Sql As String, SSQL As String
        MDConnection.Conn.BeginTrans()
        Try
        ' With an empty txtSF_id, this delete and the inserts below work on rows whose SF_id is
        ' empty.
        MDConnection.Conn.Execute("DELETE FROM Acc_payable_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")
        RA = New ADODB.Recordset
        With RA
            Sql = "Select * FROM Acc_payable_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   "
            LoadRs(Sql, RA)
            For L = 1 To FG_AC.Rows - 1
                If RA.RecordCount = 0 Then
                    SSQL = "INSERT INTO Acc_payable_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) " & _
                         " VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(L, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(L, 2)) & "', N'" & Apostrophe(FG_AC.TextMatrix(L, 3)) & "', N'" & Apostrophe(FG_AC.TextMatrix(L, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(L, 7)) & "', N'" & Apostrophe(FG_AC.TextMatrix(L, 8)) & "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                    MDConnection.Conn.Execute(SSQL)
                    ' A checked checkbox cell reads -1 and is stored as '1'. The update matches on
                    ' SF_id, AC_code and a flag still empty, so it reaches only the row just
                    ' inserted, and rows sharing an account code keep their own flags.
                    If FG_AC.ValueMatrix(L, 5) = -1 Then
                        MDConnection.Conn.Execute("UPDATE Acc_payable_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(L, 2)) & "'   ")
                    Else
                        MDConnection.Conn.Execute("UPDATE Acc_payable_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(L, 2)) & "'   ")
                    End If


                    ' Column 6 goes into phk the same way. The insert names neither kong nor phk,
                    ' and the "is null" match relies on both starting unset.
                    If FG_AC.ValueMatrix(L, 6) = -1 Then
                        MDConnection.Conn.Execute("UPDATE Acc_payable_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(L, 2)) & "'   ")
                    Else
                        MDConnection.Conn.Execute("UPDATE Acc_payable_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(L, 2)) & "'   ")
                    End If
                Else

                End If
            Next
            RA.Close()
        End With
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    ''' <summary>
    ''' The dialog reports its pick through Acc_Code and Acc_NmL, and an empty Acc_Code afterwards
    ''' leaves the row untouched. Otherwise the current row gets the group ID, the code and the name
    ''' in columns 1 to 3.
    ''' </summary>
    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then
            Exit Sub
        End If
        FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
        FG_AC.TextMatrix(FG_AC.Row, 2) = Acc_Code
        FG_AC.TextMatrix(FG_AC.Row, 3) = Acc_NmL

    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click

        ' Panel4 is shown here and hidden by Button2_Click_3.
        Panel4.Visible = True


    End Sub

    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Panel4.Visible = False
    End Sub

    Private Sub cmb_chek_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_chek.SelectedIndexChanged
        ' Column 4 holds the text chosen in cmb_chek and is saved as chk.
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub

    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        ' Column 7 keeps the visible text and column 8 a code: 0 for the first item and 1 for any
        ' other. They are saved as List and List_id.
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1

        End If

    End Sub

    ''' <summary>
    ''' Runs on both checking and unchecking. It resets the year to MWorkSetting, then keeps the end
    ''' month from falling before the start. Moving M2 raises M2_SelectedIndexChanged, which
    ''' recomputes the range.
    ''' </summary>
    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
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
        ' Keeps M2 at or after M1. Changing M2 here raises its own handler, so LoadHalfYear runs
        ' twice for one change, both times with the same indexes.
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

    ''' <summary>
    ''' Turns the month combos (index 0 is the first month) and the year in Hyy into a range from
    ''' the first day of the start month to the last day of the end month. The last day is the first
    ''' of the end month plus one month minus a day. M1 index 0 with M2 index 2 gives 01-01 to
    ''' 31-03, and month index 1 alone gives 01-02 to the 28th or 29th.
    ''' </summary>
    Private Sub LoadHalfYear()
        Dim ResM1 As Double
        Dim MyToday As Date
        Dim MyDateAddOneMonth As Date
        Dim ResM2 As Double
        Dim D1 As Date
        Dim D2 As Date
        Dim DFR As Double
        Dim s1 As Double

        ' When the months differ the caption names both, otherwise only M1.
        If M1.SelectedIndex < M2.SelectedIndex Then
            ResM1 = M1.SelectedIndex + 1
            ResM2 = M2.SelectedIndex + 1

            ' Dates become dd-MM-yyyy text that DateAdd and the pickers read back, so the result
            ' depends on that order matching how the current culture parses dates.
            MdStartDate = Format(CDate("01/" & ResM1 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & ResM2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MyToday = DateAdd("M", 1, MdToDate)
            MyDateAddOneMonth = DateAdd("d", -1, MyToday)
            MdToDate = Format(MyDateAddOneMonth, "dd-MM-yyyy")

            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text


        Else
            s1 = M1.SelectedIndex + 1
            DFR = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & s1 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & DFR & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            D2 = DateAdd("M", 1, MdToDate)
            D1 = DateAdd("d", -1, D2)

            MdToDate = Format(D1, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text

        End If
        ' The quarter and half-year handlers fill the same pickers, so whichever handler ran last
        ' decides the report period.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' The chosen status lands in column 5, which BtnSave_Click stores as grp.
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 5) = Cmb_Status.Text
    End Sub

    ''' <summary>
    ''' Switches txtheader1 between two fixed titles, the checked one being the same title with
    ''' extra words added.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            txtheader1.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ຕາມຄອດວຽກ) ແບບລະອຽດ"
        Else
            txtheader1.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ຕາມຄອດວຽກ)"
        End If
    End Sub

    ''' <summary>
    ''' Needs a group selected first. Acc_Code is cleared before the dialog so that an empty value
    ''' afterwards means nothing was picked, and only a pick leads on to load_any_ac and
    ''' load_add_FG.
    ''' </summary>
    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        If txtSF_id.Text = "" Then
            Exit Sub
        End If
        Acc_Code = ""

        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then
            Exit Sub
        End If
        load_any_ac()
        load_add_FG()
    End Sub

End Class
