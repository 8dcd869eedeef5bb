' Lets the user edit cash-flow line definitions (FG_AC_Book grid, table Cash_flow) and the account
' items under one SF_id (FG_AC grid, table Cash_flow_Item), and pick the month range for the
' report. Both saves delete and then reinsert: BtnSave clears all of Cash_flow, while Button6
' clears only the items for txtSF_id. Each then writes the grid rows from row 1 onward, stamped
' with the office, user and PC name from AllUser. Overlay controls (BtnSearch, cmb_chek, cmb_list)
' are placed over the clicked FG_AC cell and write their choice back into it, so edits reach the
' database only on the next save. M1 and M2 keep each other in order, and LoadHalfYear turns them
' and Hyy into the shared MdStartDate and MdToDate.
Partial Public Class FrmRpt_flows_kong
    Inherits System.Windows.Forms.Form

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' Every row of Cash_flow is removed first, so the grid becomes the whole table, and rows
        ' deleted from the grid are gone from the database too.
        Conn.Execute("DELETE FROM Cash_flow  ")
        Dim rs As New ADODB.Recordset
        Dim i As Integer
        Dim Strsql_main, Strsql_sub As String

        Strsql_main = "Select * FROM Cash_flow  "
        LoadRs(Strsql_main, rs)
        ' Row 0 is the header, so data rows start at 1; grid columns 1 to 4 map to SF_id, SF_nm,
        ' SF_nm_E and grp in that order.
        For i = 1 To FG_AC_Book.Rows - 1
            ' The recordset is loaded after the delete, and a row is inserted only while it
            ' reports no records.
            If rs.RecordCount = 0 Then
                Strsql_sub = "INSERT INTO Cash_flow (SF_id,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm) "
                Strsql_sub &= " VALUES ( N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 1)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 2)) & "',"
                Strsql_sub &= " N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 3)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 4)) & "', "
                Strsql_sub &= " N'" & Apostrophe(AllUser.Off_Id) & "', Getdate(),"
                Strsql_sub &= " N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MDServerName) & "') "
                Conn.Execute(Strsql_sub)
            End If

        Next
        rs.Close()
        rs = Nothing

        MsgBox("Save complete!")

    End Sub
    Private Sub FG_AC_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        ' Only columns 1 to 7 accept keyboard or mouse edits; any other column, including 8, which
        ' holds the list id, is read-only.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone

        End If

        ' The search button is hidden on every click and shown again only over column 2, where the
        ' account code is picked.
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            ' Cell coordinates come from the grid in its own units and are divided down so they
            ' can be added to the form position of the grid.
            BtnSearch.Left = FG_AC.Left + (FG_AC.CellLeft / 12) + (FG_AC.CellWidth / 21)
            BtnSearch.Top = (FG_AC.CellTop / 15) + FG_AC.Top
        End If

        ' The header row is excluded, so the combo appears only over data cells of column 4;
        ' column 7 below follows the same pattern with cmb_list.
        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = (FG_AC.CellWidth / 15)
            cmb_chek.Left = FG_AC.Left + (FG_AC.CellLeft / 15)
            cmb_chek.Top = (FG_AC.CellTop / 14.5) + FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If
        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = (FG_AC.CellWidth / 15)
            cmb_list.Left = FG_AC.Left + (FG_AC.CellLeft / 15)
            cmb_list.Top = (FG_AC.CellTop / 14.5) + FG_AC.Top
        Else
            cmb_list.Visible = False
        End If
    End Sub

    Private Sub FG_AC_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        ' The code shown in the prompt joins columns 1 and 2 with no separator; for example, SF_id
        ' "A1" and account "1010" show as "A11010".
        AllUser.AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AllUser.AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' This removes the row from the grid only; Cash_flow_Item loses it on the next Button6
            ' save, which rewrites all items for the SF_id.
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
        ' Appends one empty row at the bottom, ready to be filled through the overlay controls.
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub

    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        ' Only the items of the SF_id in txtSF_id are cleared, so items belonging to other
        ' cash-flow lines stay in place.
        Conn.Execute("DELETE FROM Cash_flow_Item where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'   ")
        Dim rs As New ADODB.Recordset
        Dim i As Integer
        Dim Strsql_main, Strsql_sub As String

        Strsql_main = "Select * FROM Cash_flow_Item  where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'   "
        LoadRs(Strsql_main, rs)
        For i = 1 To FG_AC.Rows - 1
            If rs.RecordCount = 0 Then
                Strsql_sub = "INSERT INTO Cash_flow_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) "
                Strsql_sub &= " VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(i, 1)) & "',"
                Strsql_sub &= " N'" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "',"
                Strsql_sub &= " N'" & Apostrophe(FG_AC.TextMatrix(i, 3)) & "',"
                Strsql_sub &= " N'" & Apostrophe(FG_AC.TextMatrix(i, 4)) & "',"
                ' Columns 5 and 6 are skipped here because they hold check boxes, which are stored
                ' through the kong and phk updates below.
                Strsql_sub &= " N'" & Apostrophe(FG_AC.TextMatrix(i, 7)) & "',"
                Strsql_sub &= " N'" & Apostrophe(FG_AC.TextMatrix(i, 8)) & "', "
                Strsql_sub &= " N'" & Apostrophe(AllUser.Off_Id) & "', Getdate(),"
                Strsql_sub &= " N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MDServerName) & "') "
                Conn.Execute(Strsql_sub)
                ' A checked box in column 5 reads as -1; for example, a checked row stores
                ' kong='1' and an unchecked one stores '0'.
                If FG_AC.ValueMatrix(i, 5) = -1 Then
                    ' The update matches on SF_id, AC_code and a flag still empty, so it reaches
                    ' only the row just inserted, and rows sharing an account code keep their own
                    ' flags.
                    Conn.Execute("UPDATE Cash_flow_Item set kong='1' " &
                                 " WHERE kong is null and   SF_id =N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(i, 2), "'", "''") & "'   ")
                Else
                    ' The unchecked case uses the same match, so each new row receives exactly one
                    ' of the two values.
                    Conn.Execute("UPDATE Cash_flow_Item set kong='0' " &
                                " WHERE kong is null and   SF_id = N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(i, 2), "'", "''") & "'   ")
                End If
                '
                If FG_AC.ValueMatrix(i, 6) = -1 Then
                    ' The phk flag follows the kong pattern, driven by the check box in column 6.
                    Conn.Execute("UPDATE Cash_flow_Item set phk='1' " &
                                " WHERE phk is null and   SF_id = N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(i, 2), "'", "''") & "'   ")
                Else
                    Conn.Execute("UPDATE Cash_flow_Item set phk='0' " &
                                " WHERE phk is null and   SF_id = N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(i, 2), "'", "''") & "'   ")

                End If
            End If
        Next
        rs.Close()
        rs = Nothing
        MsgBox("Save complete!")

    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        ' The dialog is modal and returns its choice through AllUser.Acc_Code; an empty code is
        ' treated as no selection and leaves the row unchanged.
        Frm_Acccode_items2.ShowDialog()
        If AllUser.Acc_Code = "" Then Exit Sub
        ' Column 1 is tied to the SF_id being edited, so a saved item always belongs to txtSF_id.
        FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
        FG_AC.TextMatrix(FG_AC.Row, 2) = AllUser.Acc_Code
        FG_AC.TextMatrix(FG_AC.Row, 3) = AllUser.Acc_NmL
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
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
        ' Column 8 stores a numeric id for the list text: 0 for the first entry and 1 for any
        ' other.
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If

    End Sub
    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()

    End Sub
#Region "            Edit      "
    Private Sub M1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Moving M1 past M2 drags M2 along, and M2's handler below does the reverse, so M1 never
        ' ends after M2.
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        LoadHalfYear()
    End Sub

    Private Sub M2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
        LoadHalfYear()
    End Sub
    ''' <summary>
    ''' Builds the date range for the month span of year Hyy; both branches compute the same dates
    ''' and differ only in the label text.
    ''' </summary>
    Private Sub LoadHalfYear()
        Dim iMonth1, iMonth2 As Double
        Dim daShete1, daShete2, DaNew1, DaNew2 As Date

        If M1.SelectedIndex < M2.SelectedIndex Then
            iMonth1 = M1.SelectedIndex + 1
            iMonth2 = M2.SelectedIndex + 1
            ' The text is built day-first as 01/month/year and then re-formatted, so MdStartDate
            ' is the first day of the starting month.
            daShete1 = CDate("01/" & iMonth1 & "/" & Year(Hyy.Value))
            MdStartDate = CDate(Format(daShete1, "dd-MM-yyyy"))
            daShete2 = CDate("01/" & iMonth2 & "/" & Year(Hyy.Value))

            MdToDate = CDate(Format(daShete2, "dd-MM-yyyy"))
            ' The end date is the first day of month M2, plus one month, minus one day; for
            ' example, with M2 at index 3 it becomes the 30th of month 4.
            DaNew2 = DateAdd("M", 1, MdToDate)
            DaNew1 = DateAdd("d", -1, DaNew2)
            MdToDate = CDate(Format(DaNew1, "dd-MM-yyyy"))
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else
            iMonth1 = M1.SelectedIndex + 1
            iMonth2 = M2.SelectedIndex + 1
            daShete1 = CDate("01/" & iMonth1 & "/" & Year(Hyy.Value))
            MdStartDate = CDate(Format(daShete1, "dd-MM-yyyy"))
            daShete2 = CDate("01/" & iMonth2 & "/" & Year(Hyy.Value))

            MdToDate = CDate(Format(daShete2, "dd-MM-yyyy"))
            DaNew2 = DateAdd("M", 1, MdToDate)
            DaNew1 = DateAdd("d", -1, DaNew2)
            MdToDate = CDate(Format(DaNew1, "dd-MM-yyyy"))
            ' Because the handlers keep M1 at or before M2, this branch means both months are
            ' equal, so the label shows a single month.
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        ' The computed range is pushed to both date pickers and shown as "start => end" for the
        ' user to check.
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub


#End Region

    Private Sub Cmb_Status_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' Writes the chosen status into column 4 (grp) of the current FG_AC_Book row, which
        ' BtnSave stores.
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 4) = Cmb_Status.Text
    End Sub

    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged
        ' Switches between two report titles, using the longer one when the box is checked.
        If CheckBox5.Checked = True Then
            txtheader1.Text = "ໃບລາຍງານກະແສເງິນສົດ (ທາງກົງ) ແບບລະອຽດ"
        Else
            txtheader1.Text = "ໃບລາຍງານກະແສເງິນສົດ (ທາງກົງ)"
        End If


    End Sub
End Class
