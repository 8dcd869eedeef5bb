' Drives the period pickers and the two editable grids of the Declining form. The quarter,
' half-year and month-range controls turn a chosen year or month pair into the dpFromDate to
' dpToDate range and a caption in txtNo_id, while the donor combo builds the Shr_Donnor SQL
' fragment. FG_AC_Book holds header rows keyed by column 1, and selecting a row copies that key
' into txtSF_id, which then scopes the item grid FG_AC, its account search and its save. Combos
' and a search button are laid over the current grid cell and write their choice back into it.
' Each save deletes the stored rows and reinserts every grid row inside one transaction on Conn.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports ADODB
Partial Public Class FrmRpt_Declining
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps the quarter chosen in Cmbgrp (indexes 0 to 3) to a three-month range in
    ''' DateTimePicker1's year, and leaves both dates unchanged for any other index.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If Cmbgrp.SelectedIndex = 0 Then
            ' CDate parses the string with the current culture, and under a day-first culture this
            ' is 1 January.
            dpFromDate.Text = CDate("01/01/" & DateAndTime.Year(DateTimePicker1.Value))
            ' The end date is the start plus three months minus one day. For index 1 in 2024,
            ' 01/04/2024 plus 3 months is 01/07/2024, so the range ends on 30/06/2024.
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & DateAndTime.Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then

            dpFromDate.Text = CDate("01/04/" & DateAndTime.Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & DateAndTime.Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then

            dpFromDate.Text = CDate("01/07/" & DateAndTime.Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & DateAndTime.Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then

            dpFromDate.Text = CDate("01/10/" & DateAndTime.Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & DateAndTime.Year(DateTimePicker1.Value))))
        End If
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged

    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim Rs As Recordset = New Recordset
        ' When no donor matches Don_Sym, txtdonner_ID keeps its earlier value, and the Else branch
        ' below then builds the filter from that value.
        LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Apostrophe(Trim(Cmb_donner.Text)) & "'   ", Rs)
        If Rs.RecordCount > 0 Then txtdonner_ID.Text = Trim(Rs.Fields("Don_ID").Value)
        Rs.Close()
        ' Index 0 means all donors. Shr_Donnor is left empty, so no donor condition is added to
        ' the report query.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Apostrophe(txtdonner_ID.Text) & "' "

        End If
    End Sub

    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim DateFr As Date = Now
        ' Moves today's day and month into the year before DT6month2's year.
        DateFr = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = DateFr

        ' Index 0 runs six months from 1 October of DT6month's year, which spans two years. For
        ' DT6month2 in 2025 it covers 01/10/2024 to 31/03/2025. Any other index covers 01/04/2025
        ' to 30/09/2025.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & DateAndTime.Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & DateAndTime.Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & DateAndTime.Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & DateAndTime.Year(DT6month2.Value))))
        End If
        ' The caption joins the half-year choice with the years of both pickers, so it reads the
        ' DT6month value set just above.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub


    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Columns 1 to 4 can be typed into. Column 5 is filled only through Cmb_Status, and the
        ' other columns stay read-only.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' txtSF_id is the key that Button6, BtnSearch and BtnAdd use for the item grid. It is set
        ' here before LoadData2 runs.
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        ' Row 0 is the header row, so the combo appears only over data cells of column 5.
        If FG_AC_Book.Col = 5 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            ' The grid's cell metrics are scaled down by 15, and by 14.5 for the top, to place the
            ' combo over the cell in form coordinates.
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = FG_AC_Book.Left + (FG_AC_Book.CellLeft / 15)
            Cmb_Status.Top = FG_AC_Book.CellTop / 14.5 + FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If
        LoadData2()
    End Sub

    Private Sub FG_AC_Book_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' The key and number columns are joined only for the confirmation text.
        AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            ' This removes the row from the grid only. The table changes on the next BtnSave,
            ' which rewrites every row.
            FG_AC_Book.RemoveItem()
        End If

    End Sub

    ''' <summary>
    ''' Keyboard or mouse moves apply the same editable columns as a click and also refresh
    ''' txtSF_id. They do not move Cmb_Status.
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
        ' Adds a blank row at the bottom. It is stored only when BtnSave runs.
        Me.FG_AC_Book.Rows += 1
    End Sub
    Private Sub BtnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' The delete and all the inserts share one transaction, so a failure rolls the table back
        ' to its earlier rows.
        Conn.BeginTrans()
        Try
        ' Clears the whole table, not just the rows for this office, before the grid is written
        ' back.
        Conn.Execute("DELETE FROM Declining  ")
        Dim rs As New Recordset
        Dim Sql, Rs_sql As String
        With rs

            Sql = "Select * FROM Declining  "
            ' The recordset is read once after the delete on the same connection and is not
            ' refreshed. Whichever branch its RecordCount picks applies to every grid row.
            LoadRs(Sql, rs)
            For rows As Integer = 1 To FG_AC_Book.Rows - 1

                If rs.RecordCount = 0 Then
                    ' Grid columns 1 to 5 map to SF_id, No, SF_nm, SF_nm_E and grp. Blank grid
                    ' rows are inserted as empty strings.
                    Rs_sql = "INSERT INTO Declining (SF_id,No,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm)  VALUES ( N'" & Apostrophe(Trim(FG_AC_Book.TextMatrix(rows, 1))) & "', N'" & Apostrophe(Trim(FG_AC_Book.TextMatrix(rows, 2))) & "', N'" & Apostrophe(Trim(FG_AC_Book.TextMatrix(rows, 3))) & "', N'" & Apostrophe(Trim(FG_AC_Book.TextMatrix(rows, 4))) & "', N'" & Apostrophe(Trim(FG_AC_Book.TextMatrix(rows, 5))) & "',  N'" & Apostrophe(Trim(Off_Id)) & "', Getdate(), N'" & Apostrophe(Trim(MUserName)) & "', N'" & Apostrophe(Trim(MDServerName)) & "') "
                    Conn.Execute(Rs_sql)
                Else

                End If
        Next
        rs.Close()
        End With
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            ' The exception is rethrown after rollback, so the success message below is shown only
            ' after a commit.
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    Private Sub FG_AC_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        ' All seven data columns can be edited. Columns 4 and 7 are also filled through their
        ' overlaid combos.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' The search button is hidden first, so it disappears whenever the selection leaves column
        ' 2.
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            ' The extra CellWidth / 21 shifts the button right inside the account-code cell.
            BtnSearch.Left = FG_AC.Left + (FG_AC.CellLeft / 15) + (FG_AC.CellWidth / 21)
            BtnSearch.Top = FG_AC.CellTop / 15 + FG_AC.Top
        End If
        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / 15
            cmb_chek.Left = FG_AC.Left + (FG_AC.CellLeft / 15)
            cmb_chek.Top = FG_AC.CellTop / 14.5 + FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If

        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = FG_AC.Left + (FG_AC.CellLeft / 15)
            cmb_list.Top = FG_AC.CellTop / 14.5 + FG_AC.Top
        Else
            cmb_list.Visible = False
        End If

    End Sub

    Private Sub FG_AC_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            ' This removes the line from the grid only. Button6 rewrites the item table from the
            ' grid.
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
    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Me.FG_AC.Rows += 1
    End Sub

    ''' <summary>
    ''' Replaces the stored item lines of the header currently in txtSF_id with the rows of FG_AC.
    ''' Other headers' lines are untouched.
    ''' </summary>
    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Conn.BeginTrans()
        Try
        ' When txtSF_id is empty, the delete and the inserts below use an empty SF_id.
        Conn.Execute("DELETE FROM Declining_Item where  SF_id=N'" & Apostrophe(Me.txtSF_id.Text) & "'   ")
        Dim rs As New Recordset
        Dim Sql, Rs_sql As String
        With rs
            Sql = "Select * FROM Declining_Item  where  SF_id=N'" & Apostrophe(Me.txtSF_id.Text) & "'   "
            LoadRs(Sql, rs)
            For rows As Integer = 1 To FG_AC.Rows - 1
                If rs.RecordCount = 0 Then
                    ' Grid columns map to SF_Iten_id (1), AC_code (2), SF_Iten_nm (3), chk (4),
                    ' List (7) and List_id (8). Column 1 of the grid is stored as SF_Iten_id, and
                    ' SF_id comes from txtSF_id.
                    Rs_sql = "INSERT INTO Declining_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm)  VALUES ( N'" & Apostrophe(Me.txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(rows, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(rows, 2)) & "', N'" & Apostrophe(FG_AC.TextMatrix(rows, 3)) & "', N'" & Apostrophe(FG_AC.TextMatrix(rows, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(rows, 7)) & "', N'" & Apostrophe(FG_AC.TextMatrix(rows, 8)) & "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                    Conn.Execute(Rs_sql)
                    ' Columns 5 and 6 are stored as kong and phk by updates keyed on SF_id, AC_code
                    ' and a flag still empty, so each reaches only the line just inserted, and lines
                    ' sharing an account code keep their own flags.
                    If FG_AC.ValueMatrix(rows, 5) = True Then
                        Conn.Execute("UPDATE Declining_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(rows, 2)) & "'   ")
                    Else
                        Conn.Execute("UPDATE Declining_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(rows, 2)) & "'   ")
                    End If
                    If FG_AC.ValueMatrix(rows, 6) = True Then
                        Conn.Execute("UPDATE Declining_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(rows, 2)) & "'   ")
                    Else
                        Conn.Execute("UPDATE Declining_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(rows, 2)) & "'   ")
                    End If
                Else

                End If
            Next
            rs.Close()
        End With
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        ' The dialog reports the chosen account through the shared Acc_Code and Acc_NmL. An empty
        ' Acc_Code leaves the row as it was.
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then Exit Sub
        ' Column 1 is filled with the current header key so the row saves under that header.
        FG_AC.TextMatrix(FG_AC.Row, 1) = Me.txtSF_id.Text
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
        ' List_id in column 8 is 0 for the first list entry and 1 for any other, and Button6
        ' stores it beside the text in column 7.
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1

        End If
    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        ' The year picker Hyy is reset from MWorkSetting each time this option changes.
        Hyy.Value = CDate(MWorkSetting)
        ' Setting SelectedIndex to a new value raises M2_SelectedIndexChanged, which recomputes
        ' the range through LoadHalfYear.
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
    End Sub
    Private Sub M1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Pulls the end month up to the start month. When that changes M2, its own handler also
        ' calls LoadHalfYear, so the range is computed twice.
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        LoadHalfYear()
    End Sub
    Private Sub M2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
        LoadHalfYear()
    End Sub
    Private Sub LoadHalfYear()

        Dim Md1, Md2 As Double
        Dim X1, X2 As Date
        Dim Y1, Y2 As Date
        If M1.SelectedIndex < M2.SelectedIndex Then
            ' SelectedIndex is zero-based, so index 0 is month 1.
            Md1 = M1.SelectedIndex + 1
            Md2 = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & Md1 & "/" & DateAndTime.Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & Md2 & "/" & DateAndTime.Year(Hyy.Value)), "dd-MM-yyyy")
            ' The last day is found by adding one month to the first of the end month and stepping
            ' back a day. For months 2 to 4 of 2024 this gives 01-05-2024 and then 30-04-2024.
            X1 = DateAdd("M", 1, MdToDate)
            X2 = DateAdd("d", -1, X1)
            MdToDate = Format(X2, "dd-MM-yyyy")

            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else
            Md1 = M1.SelectedIndex + 1
            Md2 = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & Md1 & "/" & DateAndTime.Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & Md2 & "/" & DateAndTime.Year(Hyy.Value)), "dd-MM-yyyy")
            Y1 = DateAdd("M", 1, MdToDate)
            Y2 = DateAdd("d", -1, Y1)
            MdToDate = Format(Y2, "dd-MM-yyyy")

            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If
        ' The pickers receive the dd-MM-yyyy strings, which are converted back to dates on
        ' assignment.
        Me.dpFromDate.Value = MdStartDate
        Me.dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub
    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' The chosen status lands in column 5 of the current header row, and BtnSave stores it as
        ' grp.
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 5) = Cmb_Status.Text
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            ' When checked, the heading text gains a suffix, and it loses the suffix again when
            ' unchecked.
            txtheader1.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ຕາມຄອດວຽກ) ແບບລະອຽດ"
        Else
            txtheader1.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ຕາມຄອດວຽກ)"
        End If
    End Sub
    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        ' Nothing is added until a header row has put its key into txtSF_id.
        If txtSF_id.Text = "" Then
            Exit Sub

        Else
            ' Acc_Code is cleared first so that closing the dialog without a choice ends the
            ' method here.
            Acc_Code = ""
            Frm_Acccode_items2.ShowDialog()
            If Acc_Code = "" Then Exit Sub
            load_any_ac()
            load_add_FG()

        End If
    End Sub
End Class
