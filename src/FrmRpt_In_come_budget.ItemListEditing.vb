' Turns quarter, half-year and month choices into from/to dates, builds a donor filter, and edits
' two VSFlexGrid tables. Dates go into dpFromDate, dpToDate, DD1, DD2 and label text. Selecting a
' row in FG_AC_Book copies its column 1 into txtSF_id, and that value keys the item rows kept in
' FG_AC. Each grid saves by deleting and then reinserting rows inside one transaction on the
' shared Conn, so a failed insert leaves the table as it was. Overlay combo boxes are moved over
' the clicked grid cell and write their text back into that cell.
Partial Public Class FrmRpt_In_come_budget
    Inherits System.Windows.Forms.Form

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged

        ' Each index picks a three-month block that starts on the first of a month. The end is the
        ' start plus three months minus one day, so for year Y, index 1 gives 1 April Y to 30 June
        ' Y. CDate reads these strings in the current culture, so they mean day/month only where
        ' that culture puts the day first.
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

        ' DD1 and DD2 get the quarter before the selected one. Index 0 wraps to October, and its
        ' year comes from txtyear.Text rather than from the picker.
        If Cmbgrp.SelectedIndex = 0 Then
            DD1.Text = CDate("01/10/" & txtyear.Text)
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & txtyear.Text)))

        ElseIf Cmbgrp.SelectedIndex = 1 Then
            DD1.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 2 Then
            DD1.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 3 Then
            DD1.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        End If

        ' load_date runs last, after dpFromDate, dpToDate, DD1 and DD2 have all been set.
        Call load_date()
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged

        Dim RsP As ADODB.Recordset
        RsP = New ADODB.Recordset
        ' Looks up the donor whose Don_Sym equals the trimmed combo text. If rows are found, the
        ' first row's Don_ID goes into txtdonner_ID.
        LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Apostrophe(Trim(Cmb_donner.Text)) & "'   ", RsP)

        If RsP.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(RsP.Fields("Don_ID").Value)
        End If
        RsP.Close()
        ' Index 0 means all donors, so the filter is empty. Otherwise Shr_Donnor is a SQL fragment
        ' on Don_ID. When no donor row matches, txtdonner_ID keeps its earlier
        ' value, and that value is used here.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Apostrophe(txtdonner_ID.Text) & "' "
        End If

    End Sub


    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim FromDate As Date
        FromDate = Now
        ' DT6month becomes today's date in the year before DT6month2's; 29 February gives the 28th
        ' in a year without it.
        FromDate = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)

        DT6month.Value = FromDate

        ' Index 0 covers 1 October of DT6month's year to the day before 1 April of the next year.
        ' Any other index covers 1 April to 30 September of DT6month2's year. Both ranges are six
        ' months plus one day back, read in a day-first culture.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))

        End If

        ' The report title combines the half-year choice with both years, each formatted as four
        ' digits.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")

    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub FG_AC_Book_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Only columns 1, 3 and 4 are editable on click. SelChange allows columns 1 to 4, so the
        ' editable set depends on which of the two events ran last.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' txtSF_id becomes the heading id that Button6 saves item rows under and that BtnSearch
        ' writes into FG_AC.
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)

        ' Cmb_Status is placed over a column-4 cell below the header row, converting the grid's
        ' cell measurements to form units. It is hidden for any other cell.
        If FG_AC_Book.Col = 4 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = Me.FG_AC_Book.Left + (FG_AC_Book.CellLeft / 15)
            Cmb_Status.Top = (FG_AC_Book.CellTop) / 14.5 + Me.FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If

        ' LoadData2 runs after txtSF_id is updated, so it sees the id of the newly selected row.
        LoadData2()

    End Sub

    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' AccCD joins columns 1 and 2 of the current row for the confirmation text.
        AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        Select Case MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Case Windows.Forms.DialogResult.Yes
                ' The row is removed only from the grid. The table changes on the next BtnSave
                ' click, which rewrites it from the grid.
                Me.FG_AC_Book.RemoveItem()

            Case Windows.Forms.DialogResult.No

        End Select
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
        ' Adds one empty row at the bottom of the grid for a new heading.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim strINSERT As String
        Dim I As Integer
        Dim RsBUD As ADODB.Recordset

        ' This clears every row of In_come_by_Budget, with no office or key filter, and then
        ' reinserts each grid row. The delete and the inserts run in one transaction, so if an
        ' insert fails, the deleted rows are all back.
        Conn.BeginTrans()
        Try
        Conn.Execute("DELETE FROM In_come_by_Budget  ")
        RsBUD = New ADODB.Recordset
        Dim ss As String = "Select * FROM In_come_by_Budget  "
        LoadRs(ss, RsBUD)

        ' The loop starts at 1, which skips the header row 0.
        For I = 1 To Me.FG_AC_Book.Rows - 1

            ' RsBUD is read once, before the loop, and never reloaded. This check therefore gives
            ' the same answer for every row, and rows are inserted only if that query found none.
            If RsBUD.RecordCount = 0 Then
                ' Grid columns 1 to 4 map to SF_id, SF_nm, SF_nm_E and grp. Off_Id, the server
                ' clock, MUserName and MDServerName fill the audit columns.
                strINSERT = "INSERT INTO In_come_by_Budget (SF_id,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm) " & _
                            " VALUES ( N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 1)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 2)) & _
                            "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 3)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 4)) & _
                             "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                Conn.Execute(strINSERT)
            End If

        Next I

        RsBUD.Close()
        RsBUD = Nothing
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")

    End Sub

    Private Sub FG_AC_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        ' Columns 1 to 7 are editable, and column 0 is not.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

        ' The search button appears only for column 2, shifted into the right part of that cell.
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            BtnSearch.Left = Me.FG_AC.Left + (FG_AC.CellLeft / 15) + (FG_AC.CellWidth / 21)
            BtnSearch.Top = FG_AC.CellTop / 15 + Me.FG_AC.Top
        End If

        ' cmb_chek is placed over column 4 and cmb_list over column 7, in both cases only below
        ' the header row.
        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / 15
            cmb_chek.Left = Me.FG_AC.Left + (FG_AC.CellLeft / 15)
            cmb_chek.Top = (FG_AC.CellTop) / 14.5 + Me.FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If

        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = Me.FG_AC.Left + (FG_AC.CellLeft / 15)
            cmb_list.Top = (FG_AC.CellTop) / 14.5 + Me.FG_AC.Top
        Else
            cmb_list.Visible = False
        End If
    End Sub

    Private Sub FG_AC_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        ' Same confirm-and-remove flow as FG_AC_Book. Removed item rows leave the table only when
        ' Button6 saves.
        AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        Select Case MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Case Windows.Forms.DialogResult.Yes
                Me.FG_AC.RemoveItem()

            Case Windows.Forms.DialogResult.No

        End Select
    End Sub

    Private Sub FG_AC_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange
        ' Applies the same editable columns as the click handler, so keyboard moves match mouse
        ' clicks.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Adds one empty item row to FG_AC.
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub

    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim strINSERT As String
        Dim I As Integer

        Conn.BeginTrans()
        Try
        ' Only the item rows of the heading in txtSF_id are deleted, so other headings' items stay
        ' as they were.
        Conn.Execute("DELETE FROM In_come_by_Budget_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")
        Dim RsBUD As New ADODB.Recordset
        Dim s22 As String = "Select * FROM In_come_by_Budget_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   "
        LoadRs(s22, RsBUD)

        For I = 1 To Me.FG_AC.Rows - 1

            If RsBUD.RecordCount = 0 Then
                ' txtSF_id supplies SF_id. Grid columns 1, 2, 3, 4, 7 and 8 go into SF_Iten_id,
                ' AC_code, SF_Iten_nm, chk, List and List_id. Columns 5 and 6 are written by the
                ' updates below.
                strINSERT = "INSERT INTO In_come_by_Budget_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) " & _
                            " VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(I, 1)) & _
                            "', N'" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 3)) & _
                            "', N'" & Apostrophe(FG_AC.TextMatrix(I, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 7)) & _
                            "', N'" & Apostrophe(FG_AC.TextMatrix(I, 8)) & "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                Conn.Execute(strINSERT)

                ' Column 5's checkbox value becomes kong as '1' or '0'. Column 6 becomes phk in
                ' the same way.
                If FG_AC.ValueMatrix(I, 5) = True Then
                    ' kong and phk are set by SF_id, AC_code and a flag still empty, which only the
                    ' row just inserted has, so rows sharing an account code keep their own checkbox
                    ' values.
                    Conn.Execute("UPDATE In_come_by_Budget_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE In_come_by_Budget_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                End If

                If FG_AC.ValueMatrix(I, 6) = True Then
                    Conn.Execute("UPDATE In_come_by_Budget_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE In_come_by_Budget_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                End If
            End If

        Next I

        RsBUD.Close()
        RsBUD = Nothing
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        ' Acc_Code and Acc_NmL are read after the modal dialog closes. An empty Acc_Code leaves
        ' the row untouched.
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then
            Exit Sub
        End If
        ' Column 1 receives the heading id from txtSF_id, column 2 the account code and column 3
        ' its name.
        FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
        FG_AC.TextMatrix(FG_AC.Row, 2) = Acc_Code
        FG_AC.TextMatrix(FG_AC.Row, 3) = Acc_NmL

    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        ' Panel4 is shown here and hidden again by Button2.
        Panel4.Visible = True
    End Sub

    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Panel4.Visible = False
    End Sub

    Private Sub cmb_chek_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_chek.SelectedIndexChanged
        ' The chosen text goes into column 4 of the current row, which Button6 saves as chk.
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub

    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text

        ' Column 8 gets 0 for the first list entry and 1 for any other, and is saved as List_id.
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If
    End Sub


    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()

        ' Hyy takes its year from MWorkSetting, converted by CDate.
        Hyy.Value = CDate(MWorkSetting)
        ' Raising M2 to M1 fires M2_SelectedIndexChanged, which recomputes the range through
        ' LoadHalfYear.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
    End Sub


    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged

        ' Keeps the end month no earlier than the start month. A change here fires M2's handler as
        ' well, so LoadHalfYear can run twice for one selection.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If

        Call LoadHalfYear()

    End Sub

    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged

        ' Pulls the start month back when the end month moves before it, so the range never runs
        ' backwards.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
        Call LoadHalfYear()

    End Sub

    Private Sub LoadHalfYear()

        ' Combo indexes 0 to 11 become month numbers 1 to 12, and the year comes from Hyy. The end
        ' is the first of the M2 month plus one month minus one day. For indexes 1 and 2 this
        ' gives 1 February to 31 March.
        If Me.M1.SelectedIndex < Me.M2.SelectedIndex Then
            Dim mon1 As Double, mon2 As Double
            mon1 = Me.M1.SelectedIndex + 1
            mon2 = Me.M2.SelectedIndex + 1
            ' The date is built from a string, formatted as dd-MM-yyyy and parsed again with
            ' CDate, so the result depends on the current culture reading the day first.
            MdStartDate = CDate(Format(CDate("01/" & mon1 & "/" & Year(Me.Hyy.Value)), "dd-MM-yyyy"))
            MdToDate = CDate(Format(CDate("01/" & mon2 & "/" & Year(Me.Hyy.Value)), "dd-MM-yyyy"))
            Dim mDate, sDate As Date
            sDate = DateAdd("M", 1, MdToDate)
            mDate = DateAdd("d", -1, sDate)
            MdToDate = CDate(Format(mDate, "dd-MM-yyyy"))
            Lb.Text = "ປະຈຳເດືອນ " & Me.M1.Text & " ຫາ " & Me.M2.Text & "/" & Me.Hyy.Text

        Else
            ' This branch is reached when both months are equal. It computes the same one-month
            ' range but labels only M1.
            Dim Mm1 As Double, mm2 As Double
            Mm1 = Me.M1.SelectedIndex + 1
            mm2 = Me.M2.SelectedIndex + 1
            MdStartDate = CDate(Format(CDate("01/" & Mm1 & "/" & Year(Me.Hyy.Value)), "dd-MM-yyyy"))
            MdToDate = CDate(Format(CDate("01/" & mm2 & "/" & Year(Me.Hyy.Value)), "dd-MM-yyyy"))
            Dim mDate, sDate As Date
            sDate = DateAdd("M", 1, MdToDate)
            mDate = DateAdd("d", -1, sDate)
            MdToDate = CDate(Format(mDate, "dd-MM-yyyy"))
            Lb.Text = "ປະຈຳເດືອນ " & Me.M1.Text & "/" & Me.Hyy.Text
        End If
        ' The range is left in MdStartDate and MdToDate and copied into both pickers. L5 shows it,
        ' and txtNo_id takes the label text.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' Writes the chosen status into column 4 of FG_AC_Book, which BtnSave stores as grp.
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 4) = Cmb_Status.Text
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
End Class
