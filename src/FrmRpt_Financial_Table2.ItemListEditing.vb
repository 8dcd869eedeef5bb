' Lets the user pick a reporting period and a donor filter, and edit two grids: the report
' headings in FG_AC_Book, saved to Fnc_Table2, and the account items of one heading in FG_AC,
' saved to Fnc_Table2_Item. The quarter, half-year and month-range handlers each write the start
' and end of the period into dpFromDate and dpToDate. Selecting a heading row copies its column 1
' into txtSF_id, and LoadData2, the item save and the account picker all key on that value. Combo
' boxes are placed over grid cells and write their text back into the current row. Both saves
' delete the stored rows and re-insert the whole grid inside one transaction.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports Excel = Microsoft.Office.Interop.Excel
Partial Public Class FrmRpt_Financial_Table2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The combo index picks the quarter's first month. The end date is three months later minus
    ''' one day, so for 2024 and index 1 the range is 01/04/2024 to 30/06/2024. CDate reads these
    ''' strings with the current culture, so they mean day/month only under a day-first culture.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If Cmbgrp.SelectedIndex = 0 Then
            'ໄຕຣມາດ 1 
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))


            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then

            'ໄຕຣມາດ 2
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))


            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            'ໄຕຣມາດ 3 
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))


            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            'ໄຕຣມາດ 4 
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))


            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged

    End Sub


    ''' <summary>
    ''' Looks up the donor by its symbol to fill txtdonner_ID. If nothing matches, txtdonner_ID
    ''' keeps its previous value, and that value is used in the filter below.
    ''' </summary>
    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rs_1 As ADODB.Recordset = New ADODB.Recordset
        Call LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Apostrophe(Trim(Cmb_donner.Text)) & "'   ", rs_1)
        If rs_1.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(rs_1("Don_ID").Value)
        End If
        rs_1.Close()

        ' Index 0 means all donors, and an empty Shr_Donnor applies no filter. Any other entry is
        ' an AND clause, so it must be appended after a WHERE.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
            Exit Sub
        Else
            Shr_Donnor = " AND Don_ID = N'" & Apostrophe(txtdonner_ID.Text) & "' "

        End If

    End Sub



    ''' <summary>
    ''' Today.AddYears moves today's date into the year before DT6month2. For example, with
    ''' DT6month2 in 2025, DT6month lands in 2024. Index 0 then gives 01/10/2024 to 31/03/2025, and
    ''' any other index gives 01/04/2025 to 30/09/2025, each being six months minus one day.
    ''' </summary>
    Private Sub DT6month2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim dt As Date
        dt = Now()
        ' DT6month is set to the year before DT6month2.
        dt = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = dt
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))


            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))

            ' The caption shows both fiscal years, taken from DT6month and DT6month2.
            txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))

            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
            txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
        End If
    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Only columns 1 to 4 can be typed into. Column 5 instead gets Cmb_Status laid over the cell,
    ''' and its choice is written back by Cmb_Status_SelectedIndexChanged. Row 0 is the header, so
    ''' no combo is shown there.
    ''' </summary>
    Private Sub FG_AC_Book_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        If FG_AC_Book.Col = 5 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            ' Cell geometry comes in twips, and dividing by 15 turns it into pixels at 96 DPI.
            Cmb_Status.Width = (FG_AC_Book.CellWidth) / 15
            Cmb_Status.Left = Me.FG_AC_Book.Left + (FG_AC_Book.CellLeft / 15)
            Cmb_Status.Top = (FG_AC_Book.CellTop / 14.5) + Me.FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If
        ' txtSF_id is set before LoadData2 runs, so LoadData2 sees the heading of the clicked row.
        LoadData2()
    End Sub

    ''' <summary>
    ''' Removing a row only changes the grid. The table changes on the next BtnSave.
    ''' </summary>
    Private Sub FG_AC_Book_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        Dim Result As DialogResult = MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If Result = DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        Else
            Exit Sub
        End If
    End Sub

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
        ' Adds one blank row at the end. It is saved with empty values unless it is filled in.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub

    ''' <summary>
    ''' Replaces all of Fnc_Table2 with grid rows 1 to Rows-1. Any failure rolls back the delete and
    ''' the inserts together and rethrows, so the success message appears only after a commit.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Conn.BeginTrans()
        Try
        Conn.Execute("DELETE FROM Fnc_Table2  ")


        '---------------------Insert New Line -----------------------
        Dim i As Integer
        Dim rs As ADODB.Recordset
        Dim mysql, Mysql2 As String

        rs = New ADODB.Recordset
        With rs
            mysql = "Select * FROM Fnc_Table2  "

            Call LoadRs(mysql, rs)

            ' The recordset is read once, before the loop, so the RecordCount test has the same
            ' result for every row: either all rows are inserted or none are. Column 5 goes into
            ' grp.
            For i = 1 To FG_AC_Book.Rows - 1
                If rs.RecordCount = 0 Then
                    Mysql2 = "INSERT INTO Fnc_Table2 (SF_id,No,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm) " & _
                  " VALUES ( N'" & Apostrophe(Trim(FG_AC_Book.TextMatrix(i, 1))) & "', N'" & Apostrophe(Trim(FG_AC_Book.TextMatrix(i, 2))) & "', N'" & Apostrophe(Trim(FG_AC_Book.TextMatrix(i, 3))) & "', N'" & Apostrophe(Trim(FG_AC_Book.TextMatrix(i, 4))) & "', N'" & Apostrophe(Trim(FG_AC_Book.TextMatrix(i, 5))) & "',  N'" & Apostrophe(Trim(Off_Id)) & "', Getdate(), N'" & Apostrophe(Trim(MUserName)) & "', N'" & Apostrophe(Trim(MDServerName)) & "') "
                    Conn.Execute(Mysql2)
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

    ''' <summary>
    ''' Columns 1 to 7 can be edited. Column 2 shows BtnSearch next to the cell, to pick an account.
    ''' Columns 4 and 7 get cmb_chek and cmb_list laid over the cell on data rows.
    ''' </summary>
    Private Sub FG_AC_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        Dim i As Integer
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        BtnSearch.Visible = False

        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            BtnSearch.Left = (Me.FG_AC.Left + (FG_AC.CellLeft / 15)) + FG_AC.CellWidth / 21
            BtnSearch.Top = (FG_AC.CellTop / 15) + Me.FG_AC.Top
        End If

        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = (FG_AC.CellWidth) / 15
            cmb_chek.Left = Me.FG_AC.Left + (FG_AC.CellLeft / 15)
            cmb_chek.Top = (FG_AC.CellTop / 14.5) + Me.FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If

        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = (FG_AC.CellWidth) / 15
            cmb_list.Left = Me.FG_AC.Left + (FG_AC.CellLeft / 15)
            cmb_list.Top = (FG_AC.CellTop / 14.5) + Me.FG_AC.Top
        Else
            cmb_list.Visible = False
        End If

        ' Keeps the part of the account code before its first dot as the parent code. For example,
        ' "41.02.1" gives "41", a code with no dot is kept whole, and an empty cell gives "".
        txtac_code.Text = FG_AC.TextMatrix(FG_AC.Row, 2)
        ac_A = ""
        ac_B = ""
        For i = 1 To Len(Trim(txtac_code.Text))
            If Mid(Trim(txtac_code.Text), i, 1) <> "." Then
                ac_B = Mid(Trim(txtac_code.Text), i, 1)
                ac_A = ac_A & ac_B
            Else
                GoTo go_city
            End If
        Next
go_city:
        txtac_code_P.Text = ac_A

    End Sub

    Private Sub FG_AC_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        ' Only the grid row is removed. Fnc_Table2_Item changes on the next Button6 save.
        Dim Result As DialogResult = MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If Result = DialogResult.Yes Then
            FG_AC.RemoveItem()
        Else
            Exit Sub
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
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub

    ''' <summary>
    ''' Replaces only the items of the heading in txtSF_id. An empty txtSF_id deletes and inserts
    ''' under an empty heading id. Failures roll back and rethrow, as in BtnSave.
    ''' </summary>
    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Conn.BeginTrans()
        Try
        Conn.Execute("DELETE FROM Fnc_Table2_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")

        '---------------------Insert New Line -----------------------
        Dim i As Integer
        Dim rs As ADODB.Recordset
        Dim mysql, Mysql2 As String

        rs = New ADODB.Recordset
        With rs
            mysql = "Select * FROM Fnc_Table2_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   "

            Call LoadRs(mysql, rs)

            ' Columns 7 and 8 go into List and List_id, and columns 5 and 6 are written by the
            ' updates below. As in BtnSave, the single RecordCount check decides for every row at
            ' once.
            For i = 1 To FG_AC.Rows - 1
                If rs.RecordCount = 0 Then
                    Mysql2 = "INSERT INTO Fnc_Table2_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) " & _
                  " VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(i, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 3)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 7)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 8)) & "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                    Conn.Execute(Mysql2)

                    If FG_AC.ValueMatrix(i, 5) = True Then

                        ' Columns 5 and 6 are not in the INSERT; they are written by these updates,
                        ' keyed on heading and account code and on the flag still being empty, so
                        ' each reaches only the row just inserted, and two rows of one account code
                        ' keep their own flags.
                        Conn.Execute("UPDATE Fnc_Table2_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                    Else
                        Conn.Execute("UPDATE Fnc_Table2_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                    End If

                    If FG_AC.ValueMatrix(i, 6) = True Then

                        Conn.Execute("UPDATE Fnc_Table2_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                    Else
                        Conn.Execute("UPDATE Fnc_Table2_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                    End If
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

    ''' <summary>
    ''' Frm_Acccode_items2 returns its choice in the shared Acc_Code and Acc_NmL. An empty Acc_Code
    ''' leaves the row unchanged. Otherwise the row gets the current heading id, the account code
    ''' and its name.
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

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        Panel4.Visible = True
    End Sub

    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Panel4.Visible = False
    End Sub

    Private Sub cmb_chek_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_chek.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub

    ''' <summary>
    ''' Column 8 holds the List_id that Button6 saves: 0 for the first list entry and 1 for any
    ''' other.
    ''' </summary>
    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0

        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1

        End If

    End Sub

    ''' <summary>
    ''' Fills the year picker from MWorkSetting, then makes sure M2 is not before M1.
    ''' </summary>
    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        Hyy.Value = MWorkSetting
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' Setting M2 here fires M2's handler, so LoadHalfYear can run twice. The last run sees M1 no
    ''' later than M2.
    ''' </summary>
    Private Sub M1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        LoadHalfYear()
    End Sub

    Private Sub M2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
        LoadHalfYear()
    End Sub

    ''' <summary>
    ''' Both branches compute the same range, from the first day of M1's month to the last day of
    ''' M2's month in Hyy's year. For example, January to March 2024 gives 01/01/2024, then
    ''' 01/03/2024, plus one month minus one day, which is 31/03/2024. Only the label differs: when
    ''' the months are equal it names a single month.
    ''' </summary>
    Private Sub LoadHalfYear()
        Dim mdMonth, mdMonth2 As Double
        Dim MdNextMonth As Date
        Dim MdNextDate As Date
        If M1.SelectedIndex < M2.SelectedIndex Then
            mdMonth = M1.SelectedIndex + 1
            mdMonth2 = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01" & "/" & mdMonth & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & mdMonth2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdNextMonth = DateAdd("M", 1, MdToDate)
            MdNextDate = DateAdd("d", -1, MdNextMonth)
            MdToDate = Format(MdNextDate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text

        Else
            mdMonth = M1.SelectedIndex + 1
            mdMonth2 = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01" & "/" & mdMonth & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & mdMonth2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdNextMonth = DateAdd("M", 1, MdToDate)
            MdNextDate = DateAdd("d", -1, MdNextMonth)
            MdToDate = Format(MdNextDate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text

        End If
        ' The shared MdStartDate and MdToDate strings, in dd-MM-yyyy form, are copied into the
        ' pickers, the L5 caption and txtNo_id.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Status.SelectedIndexChanged
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 5) = Cmb_Status.Text
    End Sub

    ''' <summary>
    ''' Switches the report title between the detailed and the plain form.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            txtheader1.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ຕາມຄອດວຽກ) ແບບລະອຽດ"
        Else
            txtheader1.Text = "ໃບລາຍງານຜົນໄດ້ຮັບ (ຕາມຄອດວຽກ)"
        End If
    End Sub

    ''' <summary>
    ''' Does nothing until a heading has been selected. Acc_Code is cleared before the dialog opens,
    ''' so closing it without a choice leaves Acc_Code empty and the method stops. load_any_ac runs
    ''' before load_add_FG.
    ''' </summary>
    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        If txtSF_id.Text = "" Then
            Exit Sub
        End If
        Acc_Code = ""
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then Exit Sub
        Call load_any_ac()
        Call load_add_FG()
    End Sub
End Class
