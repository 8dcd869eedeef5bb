''' <summary>
''' Maintains a list of payable/receivable groups (table Acc_payable, shown in FG_AC_Book) and the
''' item rows of whichever group is selected (Acc_payable_Item, shown in FG_AC). On load the header
''' and signature boxes are filled from Header row ID 39, then the group grid is filled. Clicking or
''' moving in the group grid copies that row's code into txtSF_id and reloads the item grid filtered
''' by it, so txtSF_id is the shared key between the two grids. Combo boxes and a search button are
''' moved over the current cell and write their choice into it. Saving deletes the stored rows and
''' re-inserts the grid contents inside one transaction.
''' </summary>
Public Class Frm_Acount_payable_Receivable
    Public RSC As New ADODB.Recordset
    Dim itemfgacc As Boolean
    Dim rs As New ADODB.Recordset
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa As String
    Dim sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    Private MdStartDate As Date
    Private MdToDate As Date
    Private Sub Frm_Acount_payable_Receivable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' In the FlexGrid format string, "|" separates columns, "^" centres and "<" left-aligns.
        ' Column 0 holds a running number and columns 1 to 4 hold the group code, Lao name,
        ' English name and status, matching the fields LoadData adds.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ   |<ເນື້ໃນ (ລາວ)                                   |<ເນື້ໃນ (ອັງກິດ)   |<Status"

        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ   |<ລາຍການ  "
        ' Columns 5 and 6 take the kong and phk values as checkboxes; Button28 reads them back
        ' through ValueMatrix as True or False.
        FG_AC.ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean

        ' Column 8 holds List_id, which is set from cmb_list's index rather than typed, so it
        ' stays hidden along with the two flag columns.
        FG_AC.ColHidden(8) = True
        FG_AC.ColHidden(5) = True
        FG_AC.ColHidden(6) = True

        ' Both loaders reuse the form-level rs, and each LoadRs call replaces its contents, so the
        ' order only decides which query rs holds afterwards.
        Call Load_Header()
        Call LoadData()

    End Sub
    ''' <summary>
    ''' Resets the grid to its fixed header row, then appends one row per Acc_payable record in
    ''' SF_id order.
    ''' </summary>
    Public Sub LoadData()


        Dim s As Integer
        FG_AC_Book.Rows = 1
        With rs
            Call MDConnection.LoadRs("SELECT  SF_nm, SF_id ,SF_nm_E,grp from   Acc_payable  order by  SF_id ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' AbsolutePosition is the record's 1-based position and becomes the visible
                    ' row number, so the third record shows 3 in column 0.
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("SF_nm").Value.ToString & vbTab & .Fields("SF_nm_E").Value.ToString & vbTab & .Fields("grp").Value.ToString)
                    .MoveNext()
                Loop
            Else

                ' With no records, one blank row is left so the user has a row to type the first
                ' group into.
                FG_AC_Book.Rows = 2

            End If
        End With

    End Sub

    ''' <summary>
    ''' Only the first matching record is read; its values fill the text boxes that
    ''' UPDATE_Edit_Header later writes back to the same row.
    ''' </summary>
    Private Sub Load_Header()
        With rs
            Call MDConnection.LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='39' ", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString

                txtSig1.Text = .Fields("Signatur_1").Value.ToString

                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                .MoveNext()
            End If
        End With

    End Sub
    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' Column 4 is the status cell; whatever the combo shows here is what Button25 saves as
        ' grp.
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 4) = Cmb_Status.Text

    End Sub

    ''' <summary>
    ''' The new row is blank and exists only in the grid until Button25 saves it.
    ''' </summary>
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub

    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub

    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        Panel5.Visible = False
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        Panel5.Visible = True
    End Sub

    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
        Me.Close()
    End Sub

    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Column 0 is the generated row number, so only columns 1 to 4 allow keyboard or mouse
        ' editing.
        If (FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4) Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' The code in column 1 becomes the filter for LoadData2 and the key under which Button28
        ' deletes and re-inserts items.
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        If FG_AC_Book.Col = 4 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True

            ' FlexGrid cell measures are in twips, and dividing by 15 gives pixels at 15 twips per
            ' pixel, e.g. a 1500-twip cell gives a 100-pixel combo. The top position is divided by
            ' 14.5 instead.
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15

            Cmb_Status.Left = Me.FG_AC_Book.Left + FG_AC_Book.CellLeft / 15

            Cmb_Status.Top = FG_AC_Book.CellTop / 14.5 + Me.FG_AC_Book.Top

        Else
            Cmb_Status.Visible = False

        End If


        ' Reloads the item grid on every click, so unsaved edits in FG_AC are discarded when
        ' another group is clicked.
        Call LoadData2()
    End Sub

    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' Joins code and name only to show them in the confirmation prompt. RemoveItem drops the
        ' current grid row, and the table changes only when Button25 saves.
        AllUser.AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AllUser.AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        End If

    End Sub

    ''' <summary>
    ''' Keyboard navigation keeps the same editability and reload as a click but does not move
    ''' Cmb_Status.
    ''' </summary>
    Private Sub FG_AC_Book_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        If (FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4) Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)

        Call LoadData2()
    End Sub
    ''' <summary>
    ''' Fills the item grid in SF_Iten_id order for the code in txtSF_id. Columns 1 to 8 receive
    ''' SF_Iten_id, AC_code, SF_Iten_nm, chk, kong, phk, List and List_id, and Button28 reads them
    ''' back by the same positions.
    ''' </summary>
    Public Sub LoadData2()
        Dim s As Integer
        FG_AC.Rows = 1
        With rs
            Call MDConnection.LoadRs("SELECT  SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   Acc_payable_Item where SF_id=N'" & Apostrophe(txtSF_id.Text) & "'  order by  SF_Iten_id ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_Iten_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString & vbTab & .Fields("SF_Iten_nm").Value.ToString & vbTab & .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString & vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)
                    .MoveNext()
                Loop
            Else

                ' As in LoadData, an empty result still leaves one editable blank row.
                FG_AC.Rows = 2

            End If
        End With

    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        ' ShowDialog blocks until the picker closes, and its choice comes back through
        ' AllUser.Acc_Code and AllUser.Acc_NmL.
        Frm_Acccode_items2.ShowDialog()

        ' An empty Acc_Code means nothing was picked, so the current row is left as it was.
        If AllUser.Acc_Code = "" Then
        Else
            ' Column 1 of the item row receives the group code from txtSF_id, and columns 2 and 3
            ' receive the picked account code and name.
            FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
            FG_AC.TextMatrix(FG_AC.Row, 2) = AllUser.Acc_Code
            FG_AC.TextMatrix(FG_AC.Row, 3) = AllUser.Acc_NmL
        End If

    End Sub


    Private Sub txtheader1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtheader1.TextChanged

    End Sub

    Private Sub FG_AC_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        ' Columns 1 to 7 can be edited; column 8 is filled only by cmb_list.
        If (FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7) Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' The search button is hidden first and shown again only over column 2, the account code
        ' cell.
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then

            BtnSearch.Visible = True
            BtnSearch.Left = FG_AC.Left + (FG_AC.CellLeft / 15) + (FG_AC.CellWidth / 21)
            BtnSearch.Top = (FG_AC.CellTop / 15) + FG_AC.Top

        End If
        ' Row 0 is the header, so the combos appear only over data rows: cmb_chek for column 4
        ' (chk) and cmb_list for column 7 (List).
        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True

            cmb_chek.Width = FG_AC.CellWidth / 15

            cmb_chek.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15

            cmb_chek.Top = FG_AC.CellTop / 14.5 + Me.FG_AC.Top

        Else
            cmb_chek.Visible = False

        End If
        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True

            cmb_list.Width = FG_AC.CellWidth / 15

            cmb_list.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15

            cmb_list.Top = FG_AC.CellTop / 14.5 + Me.FG_AC.Top

        Else
            cmb_list.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' Removes only the grid row after confirmation; the stored items change when Button28 saves.
    ''' </summary>
    Private Sub FG_AC_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        AllUser.AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AllUser.AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC.RemoveItem()
        End If
    End Sub

    ''' <summary>
    ''' Only editability is updated here; the floating controls stay where the last click put them.
    ''' </summary>
    Private Sub FG_AC_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange
        If (FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7) Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub

    ''' <summary>
    ''' Replaces every Acc_payable row with the grid contents. The delete and all inserts share one
    ''' transaction, so any failure rolls back and restores the previous rows.
    ''' </summary>
    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click

        MDConnection.Conn.BeginTrans()
        Try
        Call MDConnection.Conn.Execute("DELETE FROM Acc_payable  ")

        Dim i As Integer

        Dim rs As ADODB.Recordset

        Dim T1 As String, StrSQL As String


        rs = New ADODB.Recordset

        With rs

            T1 = "Select * FROM Acc_payable  "
            Call MDConnection.LoadRs(T1, rs)
            ' Starts at 1 to skip the header row. Each row is stamped with the office, user,
            ' machine name and GETDATE().
            For i = 1 To FG_AC_Book.Rows - 1

                ' Rows are inserted only while the recordset read after the delete holds no rows.
                If rs.RecordCount = 0 Then

                    StrSQL = "INSERT INTO Acc_payable (SF_id,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm) " &
                    " VALUES ( N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 1)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 2)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 3)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 4)) & "',  N'" & Apostrophe(AllUser.Off_Id) & "', Getdate(), N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MDServerName) & "') "

                    Call MDConnection.Conn.Execute(StrSQL)

                Else

                End If


            Next
            rs.Close()
        End With
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            ' The rethrow skips the success message, so "Save complete!" appears only after a
            ' commit.
            Throw
        End Try

        MsgBox("Save complete!")
    End Sub

    ''' <summary>
    ''' Does for the current group's items what Button25 does for groups: it deletes the items
    ''' stored under txtSF_id and re-inserts every grid row in one transaction.
    ''' </summary>
    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click

        MDConnection.Conn.BeginTrans()
        Try
        Call MDConnection.Conn.Execute("DELETE FROM Acc_payable_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")

        Dim i As Integer

        Dim rs As ADODB.Recordset

        Dim T1 As String, StrSQL As String


        rs = New ADODB.Recordset

        With rs

            T1 = "Select * FROM Acc_payable_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   "
            Call MDConnection.LoadRs(T1, rs)
            For i = 1 To FG_AC.Rows - 1

                If rs.RecordCount = 0 Then
                    ' kong and phk are left out of the INSERT so they stay null for the updates
                    ' below to find.
                    StrSQL = "INSERT INTO Acc_payable_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) " &
                    " VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(i, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 3)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 7)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 8)) & "',  N'" & Apostrophe(AllUser.Off_Id) & "', Getdate(), N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MDServerName) & "') "

                    Call MDConnection.Conn.Execute(StrSQL)


                    ' kong and phk are set by separate updates keyed on SF_id, AC_code and a flag
                    ' still empty, which only the row just inserted has, so rows sharing an account
                    ' code keep their own flags.
                    If FG_AC.ValueMatrix(i, 5) = True Then
                        Call MDConnection.Conn.Execute("UPDATE Acc_payable_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                    Else
                        Call MDConnection.Conn.Execute("UPDATE Acc_payable_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                    End If
                    If FG_AC.ValueMatrix(i, 6) = True Then
                        Call MDConnection.Conn.Execute("UPDATE Acc_payable_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                    Else
                        Call MDConnection.Conn.Execute("UPDATE Acc_payable_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   ")
                    End If

                Else


                End If


            Next
            rs.Close()
        End With

        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub
    ''' <summary>
    ''' Only saves the edited header and signature text to the Header row.
    ''' </summary>
    Private Sub View_report()


        Call UPDATE_Edit_Header()

    End Sub
    ''' <summary>
    ''' Writes the text boxes back to Header row 39. Bill_no is taken from txtNo_id, which
    ''' Load_Header does not fill.
    ''' </summary>
    Private Sub UPDATE_Edit_Header()

        'Header

        Call MDConnection.Conn.Execute("UPDATE Header SET  Header_name=N'" & Apostrophe(txtheader1.Text) & "',  Bill_no=N'" & Apostrophe(txtNo_id.Text) & "',  Signatur_1=N'" & Apostrophe(txtSig1.Text) & "',  Signatur_2=N'" & Apostrophe(txtSig2.Text) & "',  Signatur_3=N'" & Apostrophe(txtSig3.Text) & "',  Signatur_4=N'" & Apostrophe(txtSig4.Text) & "',  Locate_Bill=N'" & Apostrophe(txtplace.Text) & "'  WHERE ID='39'  ")

    End Sub

    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        ' List_id records only whether the first entry was chosen: index 0 stores 0, and any other
        ' index, e.g. the second entry, stores 1 in hidden column 8, which Button28 saves as
        ' List_id.
        If cmb_list.SelectedIndex = 0 Then

            FG_AC.TextMatrix(FG_AC.Row, 8) = 0

        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1

        End If
    End Sub

    Private Sub cmb_chek_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_chek.SelectedIndexChanged
        ' Column 4 is saved by Button28 as chk.
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub
End Class
