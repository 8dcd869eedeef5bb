' Handles editing of two grids of cash-flow report lines and of the period the report covers.
' FG_AC_Book holds the report headings, and BtnSave replaces the Cash_flow_aom table with its
' rows. FG_AC holds the items of one heading, named in txtSF_id, and Button6 saves them into
' Cash_flow_aom_Item after deleting that heading's old items. Cell clicks place the search button
' and two combo boxes over the current cell, and their handlers write the user's choices back into
' the current row before it is saved. The month pickers M1 and M2 are kept in order and drive
' LoadHalfYear, which sets the shared period dates and labels.
Partial Public Class FrmRpt_flows_aom
    Inherits System.Windows.Forms.Form

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click

        ' Every stored heading is deleted first, so after the save the table holds exactly the
        ' grid's rows, and rows removed from the grid are gone.
        Conn.Execute("DELETE FROM Cash_flow_aom  ")
        Dim rs As New ADODB.Recordset
        Dim Sql, sql3 As String
        Sql = "Select * FROM Cash_flow_aom  "
        ' The recordset is read once, after the delete, and is not re-read inside the loop, so a
        ' single RecordCount check decides whether any row is inserted.
        LoadRs(Sql, rs)
        Dim i As Integer
        ' Row 0 is the grid's header, so data starts at row 1. Columns 1 to 4 go to SF_id, SF_nm,
        ' SF_nm_E and grp, and Off_Id, MUserName and MDServerName fill the audit columns.
        For i = 1 To FG_AC_Book.Rows - 1
            If rs.RecordCount = 0 Then

                sql3 = "INSERT INTO Cash_flow_aom (SF_id,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm)  " & _
                "VALUES ( N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 1)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 2)) & "', " & _
                            "N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 3)) & "', " & _
                            "N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 4)) & "', " & _
                            " N'" & Apostrophe(Off_Id) & "', Getdate(), " & _
                            "N'" & Apostrophe(MUserName) & "', " & _
                            "N'" & Apostrophe(MDServerName) & "') "

                Conn.Execute(sql3)

            Else

            End If

        Next
        rs.Close()
        rs = Nothing
        MsgBox("Save complete!")

    End Sub

    Private Sub FG_AC_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        ' Only columns 1 to 7 accept keyboard or mouse editing. Column 0 and column 8, which
        ' cmb_list fills, stay read-only.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

        ' The button is hidden first, so it shows only while column 2 is current and is then moved
        ' over that cell.
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            BtnSearch.Left = FG_AC.Left + (FG_AC.CellLeft / 12) + FG_AC.CellWidth / 21
            BtnSearch.Top = FG_AC.CellTop / 15 + FG_AC.Top
        End If

        ' Row 0 is the header, so the combo appears only on data rows. Its width and position
        ' follow the current cell, and cmb_chek_SelectedIndexChanged writes the choice back.
        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / 15
            cmb_chek.Left = FG_AC.Left + FG_AC.CellLeft / 15
            cmb_chek.Top = FG_AC.CellTop / 14.5 + FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If

        ' Column 7 gets the same placement, and cmb_list_SelectedIndexChanged also sets column 8.
        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = FG_AC.Left + FG_AC.CellLeft / 15
            cmb_list.Top = FG_AC.CellTop / 14.5 + FG_AC.Top
        Else
            cmb_list.Visible = False
        End If
    End Sub

    Private Sub FG_AC_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick

        ' AccCD joins columns 1 and 2 only to name the row in the confirmation question.
        AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' The row is removed from the grid only; the table changes when the items are saved
            ' through Button6.
            FG_AC.RemoveItem()
        End If

    End Sub

    Private Sub FG_AC_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange
        ' Applies the same editable rule as FG_AC_ClickEvent when the current cell moves by
        ' keyboard.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Adds one empty row at the bottom, which is saved like any other row, even if left blank.
        FG_AC.Rows = FG_AC.Rows + 1

    End Sub

    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Only the items of the heading in txtSF_id are replaced; items of other headings stay.
        Conn.Execute("DELETE FROM Cash_flow_aom_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")
        Dim rs As New ADODB.Recordset
        Dim Sql, sql3 As String
        Sql = "Select * FROM Cash_flow_aom_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   "
        LoadRs(Sql, rs)
        Dim i As Integer
        ' SF_id comes from txtSF_id, not from the grid. Columns 1, 2, 3, 4, 7 and 8 go to
        ' SF_Iten_id, AC_code, SF_Iten_nm, chk, List and List_id, and kong and phk stay null until
        ' the updates below.
        For i = 1 To FG_AC.Rows - 1
            If rs.RecordCount = 0 Then


                sql3 = "INSERT INTO Cash_flow_aom_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm)  " & _
                "VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(i, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "', " & _
                            "N'" & Apostrophe(FG_AC.TextMatrix(i, 3)) & "', " & _
                            "N'" & Apostrophe(FG_AC.TextMatrix(i, 4)) & "', " & _
                            "N'" & Apostrophe(FG_AC.TextMatrix(i, 7)) & "', " & _
                            "N'" & Apostrophe(FG_AC.TextMatrix(i, 8)) & "', " & _
                            " N'" & Apostrophe(Off_Id) & "', Getdate(), " & _
                            "N'" & Apostrophe(MUserName) & "', " & _
                            "N'" & Apostrophe(MDServerName) & "') "

                Conn.Execute(sql3)

                ' Flag columns 5 and 6 are stored as '1' or '0' in kong and phk. The update matches
                ' on SF_id, AC_code and a flag still empty, so it reaches only the row just
                ' inserted, and rows sharing an AC_code keep their own flags.
                If FG_AC.ValueMatrix(i, 5) = True Then
                    Conn.Execute("UPDATE Cash_flow_aom_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")

                Else
                    Conn.Execute("UPDATE Cash_flow_aom_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                End If


                If FG_AC.ValueMatrix(i, 6) = True Then
                    Conn.Execute("UPDATE Cash_flow_aom_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")

                Else
                    Conn.Execute("UPDATE Cash_flow_aom_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                End If

            Else

            End If

        Next
        rs.Close()
        rs = Nothing
        MsgBox("Save complete!")

    End Sub


    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        ' The dialog is modal, and its pick is read from the shared Acc_Code and Acc_NmL after it
        ' closes.
        Frm_Acccode_items2.ShowDialog()
        ' An empty Acc_Code means nothing was picked, so the row is left as it was.
        If Acc_Code = "" Then Exit Sub
        ' Column 1 gets the heading from txtSF_id, so the row belongs to the heading being edited.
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
        ' Column 8 holds 0 for the first list entry and 1 for any other, and it is saved as
        ' List_id.
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If


    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Call Enable_Search_Data()

        ' The year for the period comes from Hyy, which is reset to MWorkSetting here.
        Hyy.Value = MWorkSetting
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
    End Sub

    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Keeps M2 no earlier than M1. Setting M2.SelectedIndex raises M2's own handler, so
        ' LoadHalfYear may run twice.
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        LoadHalfYear()
    End Sub
    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
        LoadHalfYear()
    End Sub
    ''' <summary>
    ''' Both branches compute the same dates and differ only in the label: a range when M1 is before
    ''' M2, a single month otherwise. Index 0 is month 1. With day-first dates, M1 index 0 and M2
    ''' index 2 give a start of 01-01. The end starts at 01-03, moves to 01-04 and steps back to
    ''' 31-03.
    ''' </summary>
    Private Sub LoadHalfYear()
        Dim MMonth As Double, MMToo As Date, MdEndDate As Date, MMMonth As Double, MMMToo As Date, MdEEndDate As Date
        If (M1.SelectedIndex < M2.SelectedIndex) Then
            MMonth = M1.SelectedIndex + 1
            MMMonth = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01" & "/" & MMonth & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & MMMonth & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            ' Adding one month to the first of the end month and then stepping back one day gives
            ' that month's last day, whatever its length, including February in leap years.
            MMToo = DateAdd("M", 1, MdToDate)
            MdEndDate = DateAdd("d", -1, MMToo)
            MdToDate = Format(MdEndDate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else

            MMonth = M1.SelectedIndex + 1
            MMMonth = M2.SelectedIndex + 1

            MdStartDate = Format(CDate("01" & "/" & MMonth & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & MMMonth & "/" & Year(Hyy.Value)), "dd-MM-yyyy")


            MMMToo = DateAdd("M", 1, MdToDate)
            MdEEndDate = DateAdd("d", -1, MMMToo)
            MdToDate = Format(MdEEndDate, "dd-MM-yyyy")

            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If

        ' The shared MdStartDate and MdToDate set both date pickers and L5, and txtNo_id copies
        ' the period label.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text

    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' BtnSave writes column 4 of FG_AC_Book to grp.
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 4) = Cmb_Status.Text
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        ' Switches txtheader1 between two fixed report titles according to CheckBox5.
        If CheckBox5.Checked = True Then
            txtheader1.Text = "ໃບລາຍງານກະແສເງິນສົດ (ທາງອ້ອມ) ແບບລະອຽດ"
        Else
            txtheader1.Text = "ໃບລາຍງານກະແສເງິນສົດ (ທາງອ້ອມ)"
        End If
    End Sub

End Class
