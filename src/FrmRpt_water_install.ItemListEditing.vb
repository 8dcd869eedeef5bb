' Edits the stored item list of a water-installation sheet and sets the reporting month range. The
' edit button shows the item panel and loads it. The search dialog and the two combo boxes fill
' columns of the grid's current row. The save button then rewrites that sheet's item rows from the
' grid in one transaction. The month combos, year picker and option button each recompute the
' period or reload, and LoadHalfYear turns the chosen months into a first-day and last-day date
' pair.
Imports ADODB

Partial Public Class FrmRpt_water_install
    Inherits System.Windows.Forms.Form

    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        ' The sheet's whole item list is replaced: every saved row for this SF_id is deleted, then
        ' each grid row is inserted again. A transaction wraps these statements, so an error
        ' partway restores the rows saved before.
        Conn.BeginTrans()
        Try
        ' The delete runs first, inside the transaction, so the recordset loaded next finds no
        ' rows for this SF_id. Its zero count is what lets the loop insert.
        Conn.Execute("DELETE FROM water_Install_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")

        Dim Rs_Pl As New Recordset
        Dim Sql As String
        Dim i As Integer
        Dim Acc_ID As String


        Sql = "Select * FROM water_Install_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   "
        ' It is loaded once before the loop, so the count check inside the loop uses the same
        ' count, taken just after the delete, for every grid row.
        LoadRs(Sql, Rs_Pl)

        ' Row 0 is the header, so data starts at row 1. For example, Rows = 4 gives three inserts.
        ' Columns 1–4 and 7–8 feed the insert, and the checkbox columns 5 and 6 are written
        ' afterwards by the updates.
        For i = 1 To FG_AC.Rows - 1
            If Rs_Pl.RecordCount = 0 Then
                ' Each text value goes through Apostrophe before being placed in an N'…' literal.
                ' last_update comes from the server's Getdate(), while office, user and machine
                ' come from AllUser.
                Acc_ID = "INSERT INTO water_Install_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm)  VALUES ( N'" & _
                      Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.get_TextMatrix(i, 1)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(i, 2)) & "', N'" & _
                      Apostrophe(FG_AC.get_TextMatrix(i, 3)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(i, 4)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(i, 7)) & "', N'" & _
                      Apostrophe(FG_AC.get_TextMatrix(i, 8)) & "',  N'" & Apostrophe(AllUser.Off_Id) & "', Getdate(), N'" & Apostrophe(AllUser.MUserName) & "', N'" & _
                      Apostrophe(AllUser.MDServerName) & "') "

                Conn.Execute(Acc_ID)


                ' These updates match on SF_id, AC_code and a flag still empty, so they reach only
                ' the row just inserted, and grid rows sharing a code keep their own flags.
                If FG_AC.get_ValueMatrix(i, 5) = True Then

                    Conn.Execute("UPDATE water_Install_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(i, 2)) & "'   ")

                Else
                    Conn.Execute("UPDATE water_Install_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(i, 2)) & "'   ")

                End If


                ' Column 6 sets phk in the same way that column 5 sets kong.
                If FG_AC.get_ValueMatrix(i, 6) = True Then
                    Conn.Execute("UPDATE water_Install_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(i, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE water_Install_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(i, 2)) & "'   ")

                End If


            Else
            End If

        Next

        Rs_Pl.Close()
        Rs_Pl = Nothing
            ' Commits only after every insert and update has run.
            Conn.CommitTrans()
        Catch ex As Exception
            ' The rollback restores the rows deleted above. Rethrowing passes the error to the
            ' caller and skips the completion message.
            Conn.RollbackTrans()
            Throw
        End Try

        MsgBox("Save complete!")

    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        Frm_Acccode_items2.ShowDialog()
        ' The dialog returns its choice through AllUser. An empty code means nothing was picked,
        ' and the row is left unchanged.
        If AllUser.Acc_Code = "" Then Exit Sub

        ' Writes into the grid's selected row, and column 1 receives the sheet id used as
        ' SF_Iten_id on save.
        FG_AC.set_TextMatrix(FG_AC.Row, 1, txtSF_id.Text)
        FG_AC.set_TextMatrix(FG_AC.Row, 2, AllUser.Acc_Code)
        FG_AC.set_TextMatrix(FG_AC.Row, 3, AllUser.Acc_NmL)

    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        Panel4.Visible = True
        LoadData()
        LoadData_WT()

    End Sub

    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Panel4.Visible = False
    End Sub

    Private Sub cmb_chek_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_chek.SelectedIndexChanged
        FG_AC.set_TextMatrix(FG_AC.Row, 4, cmb_chek.Text)
    End Sub

    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.set_TextMatrix(FG_AC.Row, 7, cmb_list.Text)

        If cmb_list.SelectedIndex = 0 Then
            ' Column 8 is saved as List_id. It is 0 when the first list entry is chosen and 1 for
            ' any other.
            FG_AC.set_TextMatrix(FG_AC.Row, 8, 0)
        Else
            FG_AC.set_TextMatrix(FG_AC.Row, 8, 1)
        End If
    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        ' Resets the year to the work setting before reloading. If the value changes,
        ' Hyy_ValueChanged reloads as well.
        Hyy.Value = AllUser.MWorkSetting
        LoadData_WT()
    End Sub

    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Keeps the end month no earlier than the start month. Changing M2 here also runs M2's own
        ' handler.
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        LoadHalfYear()

        LoadData_WT()
    End Sub

    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
        LoadHalfYear()
        LoadData_WT()
    End Sub

    Private Sub LoadHalfYear()
        Dim M1, M2 As Double
        Dim Mdd, Mdd2, MyDate1, MyDate2 As Date

        ' Both branches compute the dates the same way and differ only in the label. A range shows
        ' both month names, and a single month shows only the first.
        If Me.M1.SelectedIndex < Me.M2.SelectedIndex Then

            M1 = Me.M1.SelectedIndex + 1
            M2 = Me.M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01" & "/" & M1 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & M2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")

            ' The end date is the first of the end month, plus one month, minus one day. For
            ' example, start index 0 and end index 2 give 01-01 to 31-03 of the chosen year.
            ' February alone in a leap year ends on 29-02.
            Mdd2 = DateAdd("M", 1, MdToDate)
            Mdd = DateAdd("d", -1, Mdd2)

            MdToDate = Format(CDate(Mdd), "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & Me.M1.Text & " ຫາ " & Me.M2.Text & "/" & Me.Hyy.Text

        Else
            M1 = Me.M1.SelectedIndex + 1
            M2 = Me.M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01" & "/" & M1 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & M2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")

            MyDate2 = DateAdd("M", 1, MdToDate)
            MyDate1 = DateAdd("d", -1, MyDate2)

            MdToDate = Format(CDate(MyDate1), "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & Me.M1.Text & "/" & Me.Hyy.Text

        End If
        ' The pickers, the L5 label and txtNo_id all take the computed range, so they stay
        ' consistent with Lb.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub

    Private Sub Hyy_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hyy.ValueChanged
        LoadData_WT()
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        ' Switches the report header between its detailed and plain titles.
        If CheckBox5.Checked = True Then

            txtheader1.Text = "ລາຄາສຳເລັດຮູບຕິດຕັ້ງ ແບບລະອຽດ"

        Else
            txtheader1.Text = "ລາຄາສຳເລັດຮູບຕິດຕັ້ງ"
        End If
    End Sub
End Class
