' Lets the user pick a reporting period, a donor filter and two editable grids of income lines and
' their account items, and saves the grids to the database. The period controls (quarter,
' half-year, month range) each write the same dpFromDate and dpToDate pickers. The donor combo
' builds the SQL fragment Shr_Donnor. FG_AC_Book holds the header lines; choosing a row there puts
' its id in txtSF_id, and FG_AC's items are then saved under that id. Small combos and a search
' button are laid over grid cells and write their choice back into the current cell; shared values
' such as Acc_Code carry results back from the lookup dialogs.
Imports System.Data.SqlClient
Imports ADODB
Imports Microsoft.Office.Interop
Imports VSFlex8U
Imports CrystalDecisions.CrystalReports.Engine


Partial Public Class FrmRpt_Income_by_detail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets a three-month range for the quarter chosen in Cmbgrp, in the year of DateTimePicker1.
    ''' The "01/MM/" strings are read day-first, as the code's own example further down shows. For
    ''' year 2020 with index 1 this gives 01/04/2020 to 30/06/2020. An index outside 0 to 3 leaves
    ''' both pickers as they were.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ''''''''''''''''''chek report to cmbo
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            ' Adding three months to the quarter start and then taking off one day gives the
            ' quarter's last day, whatever the month lengths are.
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

    ''' <summary>
    ''' Looks up the donor by the symbol shown in the combo and copies its Don_ID into txtdonner_ID.
    ''' If no row matches, the textbox keeps its earlier text and the filter below uses that.
    ''' </summary>
    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        Call LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Apostrophe(Trim(Cmb_donner.Text)) & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(rs.Fields("Don_ID").Value)
        End If
        rs.Close()

        ' Index 0 means every donor, so the filter is empty. Any other choice puts a Don_ID clause
        ' in Shr_Donnor.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Apostrophe(txtdonner_ID.Text) & "' "

        End If

    End Sub

    ''' <summary>
    ''' When Cmb6month is index 0, the range runs from 1 October of DT6month's year to the end of
    ''' March of the next year, e.g. 01/10/2013 to 31/03/2014. Any other index gives 1 April to 30
    ''' September of DT6month2's year. Today.AddYears turns 29 February into 28 February in a
    ''' non-leap target year.
    ''' </summary>
    Private Sub DT6month2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim day1 As Date = Now
        ' DT6month gets today's day and month in the year before DT6month2's, e.g. DT6month2
        ' showing Y gives today's date in Y-1.
        day1 = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = day1

        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))

        Else

            '============'01/04/2013   to  30/09/2013
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        ' The caption joins the half chosen in Cmb6month with the two picker years. It also
        ' becomes the report's label text in txtNo_id.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Only columns 1 to 4 of FG_AC_Book can be typed in. Column 5 is filled through the Cmb_Status
    ''' overlay.
    ''' </summary>
    Private Sub FG_AC_Book_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = EditableSettings.flexEDNone
        End If





        ' The clicked row's column 1 becomes the current line id. Button6 saves items under it,
        ' BtnSearch copies it, and BtnAdd needs it to be non-empty.
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)

        ' For data rows in column 5, Cmb_Status is sized and moved over the clicked cell by
        ' scaling the grid's cell geometry. Clicking any other cell hides it.
        If FG_AC_Book.Col = 5 And FG_AC_Book.Row > 0 Then

            Cmb_Status.Visible = True
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = Me.FG_AC_Book.Left + FG_AC_Book.CellLeft / 15
            Cmb_Status.Top = (FG_AC_Book.CellTop / 14.5) + Me.FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If

        ' Runs after txtSF_id is updated, so LoadData2 sees the newly clicked row's id.
        LoadData2()

    End Sub

    ''' <summary>
    ''' The prompt shows columns 1 and 2 of the row. Answering yes removes the row from the grid
    ''' only; the table changes only when BtnSave runs.
    ''' </summary>
    Private Sub FG_AC_Book_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        AccCD = Trim(FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)) & Trim(FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2))
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        End If
    End Sub

    ''' <summary>
    ''' Keyboard or mouse selection changes apply the same column rule and line id as a click, but
    ''' they don't place the status combo.
    ''' </summary>
    Private Sub FG_AC_Book_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        LoadData2()
    End Sub
    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Adds an empty row at the bottom for a new line. Saving an untouched empty row still
        ' inserts it with blank values.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub

    ''' <summary>
    ''' Replaces the whole In_come_by_detail table with the grid's rows inside one transaction. On
    ''' any error the transaction is rolled back and the exception rethrown, so the completion
    ''' message shows only after a commit.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click

        Conn.BeginTrans()
        Try
        ' Removes every row, whatever its office_id, before the grid rows are written back.
        Conn.Execute("DELETE FROM In_come_by_detail  ")
        Dim rssf As ADODB.Recordset
        Dim sql As String
        rssf = New ADODB.Recordset
        With rssf
            sql = "Select * FROM In_come_by_detail  "
            Call LoadRs(sql, rssf)

            ''''old save and edit
            Dim A As Integer
            For A = 1 To FG_AC_Book.Rows - 1
                ' The recordset is read after the delete in the same transaction, so it is
                ' expected to be empty and each row goes down the insert branch. A non-zero count
                ' would skip every row.
                If rssf.RecordCount = 0 Then
                    Dim sqlinsert As String
                    ' Grid columns 1 to 5 map to SF_id, order_no, SF_nm, SF_nm_E and grp. The
                    ' office, user and machine name come from shared values, and the server
                    ' supplies the timestamp.
                    sqlinsert = "INSERT INTO In_come_by_detail (SF_id,order_no,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm) " &
              " VALUES ( N'" & Apostrophe(FG_AC_Book.TextMatrix(A, 1)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(A, 2)) & "', N'" & Trim(Apostrophe(FG_AC_Book.TextMatrix(A, 3))) & "', N'" & Trim(Apostrophe(FG_AC_Book.TextMatrix(A, 4))) & "', " &
                        " N'" & Apostrophe(FG_AC_Book.TextMatrix(A, 5)) & "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                    Conn.Execute(sqlinsert)
                Else

                End If
            Next
            rssf.Close()
        End With
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    ''' <summary>
    ''' Columns 1 to 7 of FG_AC are editable. Column 2 brings up the search button next to the cell,
    ''' column 4 brings up cmb_chek and column 7 brings up cmb_list, each placed from the cell's
    ''' position on data rows and hidden otherwise.
    ''' </summary>
    Private Sub FG_AC_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = EditableSettings.flexEDNone
        End If

        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            BtnSearch.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15 + FG_AC.CellWidth / 21
            BtnSearch.Top = (FG_AC.CellTop / 15) + Me.FG_AC.Top

        End If
        If FG_AC.Col = 4 And FG_AC.Row > 0 Then

            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / 15
            cmb_chek.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15
            cmb_chek.Top = (FG_AC.CellTop / 14.5) + Me.FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If

        If FG_AC.Col = 7 And FG_AC.Row > 0 Then

            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15
            cmb_list.Top = (FG_AC.CellTop / 14.5) + Me.FG_AC.Top
        Else
            cmb_list.Visible = False
        End If

        '===grt ac group
        txtac_code.Text = FG_AC.TextMatrix(FG_AC.Row, 2)
        ' Builds the account-group prefix from the code in column 2, taking characters up to the
        ' first dot. For example, "4101.02" gives "4101", a code with no dot is kept whole, and an
        ' empty code gives an empty prefix.
        ac_A = ""
        ac_B = ""
        Dim j As Integer
        For j = 1 To Len(Trim(txtac_code.Text))
            If Mid(Trim(txtac_code.Text), j, 1) = "." Then
                Exit For
            End If
            ac_B = Mid(Trim(txtac_code.Text), j, 1)
            ac_A = ac_A + ac_B
        Next j

        txtac_code_P.Text = ac_A
    End Sub

    ''' <summary>
    ''' Confirms, then removes the item row from the grid only; the database changes only when
    ''' Button6 saves.
    ''' </summary>
    Private Sub FG_AC_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        AccCD = Trim(FG_AC.TextMatrix(FG_AC.Row, 1)) & Trim(FG_AC.TextMatrix(FG_AC.Row, 2))
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC.RemoveItem()
        End If
    End Sub

    Private Sub FG_AC_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = EditableSettings.flexEDNone
        End If


    End Sub

    ''' <summary>
    ''' Adds an empty item row, which is saved with blank fields unless it is filled in or removed.
    ''' </summary>
    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub

    ''' <summary>
    ''' Replaces all items stored under the current txtSF_id with FG_AC's rows, in one transaction
    ''' that is rolled back and rethrown on error. An empty txtSF_id deletes and reinserts items
    ''' under an empty id.
    ''' </summary>
    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        Conn.BeginTrans()
        Try
        Conn.Execute("DELETE FROM In_come_by_detail_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")
        Dim rssf As ADODB.Recordset
        Dim sql As String
        rssf = New ADODB.Recordset
        With rssf
            sql = "Select * FROM In_come_by_detail_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   "
            Call LoadRs(sql, rssf)

            ''''old save and edit
            Dim A As Integer
            For A = 1 To FG_AC.Rows - 1
                If rssf.RecordCount = 0 Then
                    Dim sqlinsert As String
                    ' Each row is stored under txtSF_id, not under its own column 1. Columns 1 to
                    ' 4 map to SF_Iten_id, AC_code, SF_Iten_nm and chk, and columns 7 and 8 map to
                    ' List and List_id.
                    sqlinsert = "INSERT INTO In_come_by_detail_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) " &
              " VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(A, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(A, 2)) & "', N'" & Apostrophe(FG_AC.TextMatrix(A, 3)) & "', " &
                        " N'" & Apostrophe(FG_AC.TextMatrix(A, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(A, 7)) & "', N'" & Apostrophe(FG_AC.TextMatrix(A, 8)) & "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                    Conn.Execute(sqlinsert)

                    ' Column 5's value sets kong. Only a value of exactly 1 writes '1'; anything
                    ' else, including an empty cell, writes '0'.
                    If FG_AC.ValueMatrix(A, 5) = 1 Then
                        ' The update matches on SF_id, AC_code and a flag still empty, so it reaches
                        ' only the row just inserted, and rows with the same account code under one
                        ' line keep their own flags.
                        Conn.Execute("UPDATE In_come_by_detail_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(A, 2)) & "'   ")
                    Else
                        Conn.Execute("UPDATE In_come_by_detail_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(A, 2)) & "'   ")
                    End If

                    ' Column 6 sets phk the same way, and the flag that is still null limits the
                    ' update to the row just inserted.
                    If FG_AC.ValueMatrix(A, 6) = 1 Then
                        Conn.Execute("UPDATE In_come_by_detail_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(A, 2)) & "'   ")
                    Else
                        Conn.Execute("UPDATE In_come_by_detail_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(A, 2)) & "'   ")
                    End If

                Else

                End If
            Next
            rssf.Close()
        End With
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    ''' <summary>
    ''' Opens the account picker modally and fills the current item row from the shared Acc_Code and
    ''' Acc_NmL. Acc_Code is not cleared first here, unlike in BtnAdd, so the test sees whatever
    ''' value it holds after the dialog.
    ''' </summary>
    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click

        Frm_Acccode_items.ShowDialog()
        If Acc_Code = "" Then
        Else
            FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
            FG_AC.TextMatrix(FG_AC.Row, 2) = Acc_Code
            FG_AC.TextMatrix(FG_AC.Row, 3) = Acc_NmL


        End If
    End Sub

    ''' <summary>
    ''' Shows the editing panel and calls LoadData; Button2 hides the panel again.
    ''' </summary>
    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        Panel4.Visible = True
        LoadData()
    End Sub

    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Panel4.Visible = False
    End Sub

    ''' <summary>
    ''' Writes the chosen text into the check column of the current item row.
    ''' </summary>
    Private Sub cmb_chek_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_chek.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub

    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        ' Column 8 stores 0 when the first list entry is chosen and 1 for any other entry, and is
        ' saved as List_id.
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If

    End Sub

    ''' <summary>
    ''' Sets the year picker from MWorkSetting and makes sure the end month is not before the start
    ''' month.
    ''' </summary>
    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        Hyy.Value = MWorkSetting '  work setup
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' Pushes the end month forward when the start passes it. Setting M2 raises its own handler, so
    ''' LoadHalfYear can run twice.
    ''' </summary>
    Private Sub M1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        LoadHalfYear()
    End Sub

    ''' <summary>
    ''' Pulls the start month back when the end moves before it, keeping M1 no later than M2 before
    ''' the range is rebuilt.
    ''' </summary>
    Private Sub M2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
        LoadHalfYear()
    End Sub
    ''' <summary>
    ''' Builds the range from the first day of M1's month to the last day of M2's month in Hyy's
    ''' year, as dd-MM-yyyy strings. For indexes 2 and 4 in 2020 it gives 01-03-2020 to 31-05-2020.
    ''' Both branches compute the same dates. Only the caption differs, and it shows one month when
    ''' the two indexes are equal.
    ''' </summary>
    Private Sub LoadHalfYear()
        If M1.SelectedIndex < M2.SelectedIndex Then
            Dim Dstart As Double = M1.SelectedIndex + 1
            Dim Dto As Double = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & Dstart & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & Dto & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            ' The date string is parsed back here, and adding one month then taking off one day
            ' gives the end month's last day.
            Dim LastDate As Date = DateAdd("M", 1, MdToDate)
            Dim FirstDate As Date = DateAdd("d", -1, LastDate)
            MdToDate = Format(FirstDate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else
            Dim Dstart As Double = M1.SelectedIndex + 1
            Dim Dto As Double = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & Dstart & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & Dto & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            Dim LastDate As Date = DateAdd("M", 1, MdToDate)
            Dim FirstDate As Date = DateAdd("d", -1, LastDate)
            MdToDate = Format(FirstDate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If

        ' The strings are converted back to dates for the pickers, and the same range is shown in
        ' L5 and as the report caption.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text

    End Sub

    ''' <summary>
    ''' Copies the chosen status into column 5 of the current header row, which BtnSave stores as
    ''' grp.
    ''' </summary>
    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 5) = Cmb_Status.Text
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged

    End Sub

    Private Sub txtP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtP.TextChanged

    End Sub

    Private Sub txtT4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT4.TextChanged

    End Sub

    ''' <summary>
    ''' A header row must be selected first. Acc_Code is cleared before the picker opens, so closing
    ''' it without a choice leaves the value empty and adds nothing. A choice runs the two loaders
    ''' in the order shown.
    ''' </summary>
    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        If txtSF_id.Text = "" Then Exit Sub 'ESC before
        Acc_Code = ""
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then
            Exit Sub
        Else
            Call load_any_ac()  '=====read ค่า load into Datagrid
            Call load_add_FG()   '=====check load into FG
        End If
    End Sub

End Class
