' Maintains declining-provision groups and their account lines in two grids, plus the header row
' with ID 38, which holds a title, four signatures and a place. On load, the header fields fill
' the text boxes and every group from Declining_provision fills FG_AC_Book. Choosing a group
' copies its code from column 1 into txtSF_id, and LoadData2 then fills FG_AC with that group's
' lines. Combo boxes and a search button are placed over the clicked cell and write their choice
' into the current grid row. Saving replaces the stored rows with the grid contents: either all
' groups at once, or only the lines of the group in txtSF_id.
Option Explicit On
Imports ADODB
Public Class Frm_Declining_Porvision
    Public RSC As New ADODB.Recordset
    Dim itemfgacc As Boolean
    ''' <summary>
    ''' Shared by Load_Header, LoadData and LoadData2; each reloads it through LoadRs before
    ''' reading, so none depends on what another left in it.
    ''' </summary>
    Dim rs As New ADODB.Recordset
    Dim Sql As String = ""
    Private SQLQUERY As String
    Private sa As String
    Private sakhone As String
    Private SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    Private MdStartDate As Date
    Private MdToDate As Date

    Private Sub Button30_Click(sender As Object, e As EventArgs) Handles Button30.Click
        Me.Close()
    End Sub

    Private Sub Frm_Declining_Porvision_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Book columns as saved: 1 SF_id, 2 SF_nm, 3 SF_nm_E, 4 grp (the status set by
        ' Cmb_Status); column 0 is a row number.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ   |<ເນື້ໃນ (ລາວ)                                   |<ເນື້ໃນ (ອັງກິດ)   |<Status"
        ' Item columns: 1 SF_Iten_id, 2 AC_code, 3 SF_Iten_nm, 4 chk, 5 kong, 6 phk, 7 List, 8
        ' List_id.
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ   |<ລາຍການ  "

        FG_AC.ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean

        ' Column 8 holds the 0/1 code that cmb_list writes; the hidden boolean columns 5 and 6 are
        ' still read when lines are saved.
        FG_AC.ColHidden(8) = True
        FG_AC.ColHidden(5) = True
        FG_AC.ColHidden(6) = True
        ' The header is read before the groups; FG_AC stays empty until a group row is clicked or
        ' selected.
        Call Load_Header()
        Call LoadData()
    End Sub

    Private Sub View_report()
        Call UPDATE_Edit_Header()

    End Sub
#Region "Upadate Header"
    Private Sub UPDATE_Edit_Header()
        ' Bill_no is written from txtNo_id, which Load_Header does not fill.
        MDConnection.Conn.Execute("UPDATE Header SET  Header_name=N'" & Apostrophe(txtheader1.Text) & "',  Bill_no=N'" & Apostrophe(txtNo_id.Text) & "',  Signatur_1=N'" & Apostrophe(txtSig1.Text) & "',  Signatur_2=N'" & Apostrophe(txtSig2.Text) & "',  Signatur_3=N'" & Apostrophe(txtSig3.Text) & "',  Signatur_4=N'" & Apostrophe(txtSig4.Text) & "',  Locate_Bill=N'" & Apostrophe(txtplace.Text) & "'  WHERE ID='38'  ")
    End Sub
#End Region


#Region "Load Data Tab1"
    Sub LoadData()
        ' Cutting the grid to its fixed row clears earlier rows before the records are appended.
        FG_AC_Book.Rows = 1
        With rs
            MDConnection.LoadRs("SELECT  SF_nm, SF_id ,SF_nm_E,grp from   Declining_provision  order by  SF_id ", rs)
            If .RecordCount > 0 Then
                While Not .EOF
                    ' AbsolutePosition numbers the rows from 1, so the third record gets 3 in
                    ' column 0.
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("SF_nm").Value.ToString & vbTab & .Fields("SF_nm_E").Value.ToString & vbTab & .Fields("grp").Value.ToString)
                    .MoveNext()
                End While
            Else
                ' With no groups stored, one blank row is left to type into.
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub
#End Region
    Private Sub Load_Header()
        With rs
            MDConnection.LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='38' ", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                ' Only the first matching header record is read into the text boxes.
                .MoveNext()
            End If
        End With
    End Sub
    Private Sub Button31_Click(sender As Object, e As EventArgs) Handles Button31.Click
        Panel5.Visible = True
    End Sub

    Private Sub Button26_Click(sender As Object, e As EventArgs) Handles Button26.Click
        Panel5.Visible = False
    End Sub

    Private Sub Button24_Click(sender As Object, e As EventArgs) Handles Button24.Click
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub

    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' The status goes into column 4 of whichever book row is current when the selection
        ' changes.
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 4) = Cmb_Status.Text
    End Sub

    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Frm_Acccode_items2.ShowDialog()
        ' An empty Acc_Code means no account was picked in the dialog, so the row stays unchanged.
        If AllUser.Acc_Code = "" Then Exit Sub
        ' Column 1 receives the selected group code from txtSF_id; columns 2 and 3 receive the
        ' picked account's code and Lao name.
        FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
        FG_AC.TextMatrix(FG_AC.Row, 2) = AllUser.Acc_Code
        FG_AC.TextMatrix(FG_AC.Row, 3) = AllUser.Acc_NmL
    End Sub

    Private Sub cmb_list_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        ' Index 0 stores 0 in hidden column 8. Any other index stores 1, including -1 when the
        ' selection is cleared.
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If
    End Sub

    Private Sub cmb_chek_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_chek.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text

    End Sub

    Private Sub FG_AC_Book_ClickEvent(sender As Object, e As EventArgs) Handles FG_AC_Book.ClickEvent
        ' Only the four data columns are editable; column 0 keeps its row number.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' txtSF_id keys which lines LoadData2 shows and which lines Button28 replaces.
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        ' The status combo covers the clicked cell only for column 4 of a data row; clicking
        ' elsewhere hides it.
        If FG_AC_Book.Col = 4 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = Me.FG_AC_Book.Left + FG_AC_Book.CellLeft / 15
            Cmb_Status.Top = FG_AC_Book.CellTop / 14.5 + Me.FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If
        ' Every click reloads FG_AC from the database, so unsaved edits to the previous group's
        ' lines are replaced.
        LoadData2()
    End Sub

    Private Sub FG_AC_Book_SelChange(sender As Object, e As EventArgs) Handles FG_AC_Book.SelChange
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        LoadData2()
    End Sub

#Region "Load Data Tab2"
    ''' <summary>
    ''' Reads the lines of the group whose code is in txtSF_id, ordered by item id. An empty or
    ''' unknown code leaves a single blank row.
    ''' </summary>
    Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            MDConnection.LoadRs("SELECT  SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   Declining_provision_Item where SF_id=N'" & Apostrophe(txtSF_id.Text) & "'  order by  SF_Iten_id ", rs)
            If .RecordCount > 0 Then
                While Not .EOF
                    FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_Iten_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString & vbTab & .Fields("SF_Iten_nm").Value.ToString & vbTab & .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString & vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)
                    .MoveNext()
                End While
            Else
                FG_AC.Rows = 2
            End If
        End With
    End Sub
#End Region

    Private Sub FG_AC_ClickEvent(sender As Object, e As EventArgs) Handles FG_AC.ClickEvent
        ' Columns 1 to 7 are editable; column 8 is changed only through cmb_list.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then

            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse

        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone

        End If
        ' The search button is hidden on every click and is shown again only over column 2, the
        ' account code.
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            BtnSearch.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15 + FG_AC.CellWidth / 21
            BtnSearch.Top = FG_AC.CellTop / 15 + Me.FG_AC.Top

        End If

        ' cmb_chek sits over column 4 and cmb_list over column 7, only for data rows.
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

    Private Sub FG_AC_SelChange(sender As Object, e As EventArgs) Handles FG_AC.SelChange
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then

            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse

        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone

        End If
    End Sub

    ''' <summary>
    ''' Rewrites the whole group table from FG_AC_Book. Every row from 1 onward is inserted with
    ''' office, user and machine stamps, and blank rows are included.
    ''' </summary>
    Private Sub Button25_Click(sender As Object, e As EventArgs) Handles Button25.Click
        Dim row As Integer
        ' The delete and all inserts commit together. On any error they are rolled back and the
        ' exception is rethrown, so the message below appears only after a commit.
        MDConnection.Conn.BeginTrans()
        Try
        ' Only group rows are deleted; lines in Declining_provision_Item are left as they are.
        MDConnection.Conn.Execute("DELETE FROM Declining_provision  ")
        Dim rs As New ADODB.Recordset
        Dim sqlSelect As String
        Dim sql1 As String

        With rs
            sqlSelect = "Select * FROM Declining_provision  "
            MDConnection.LoadRs(sqlSelect, rs)


            For row = 1 To FG_AC_Book.Rows - 1
                ' A row is inserted only while the recordset loaded after the delete reports zero
                ' records.
                If rs.RecordCount = 0 Then
                    sql1 = "INSERT INTO Declining_provision (SF_id,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm)  VALUES ( N'" & Apostrophe(FG_AC_Book.TextMatrix(row, 1)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(row, 2)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(row, 3)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(row, 4)) & "',  N'" & Apostrophe(AllUser.Off_Id) & "', Getdate(), N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MDServerName) & "') "
                    MDConnection.Conn.Execute(sql1)
                Else

                End If

            Next row
            rs.Close()
        End With
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            Throw
        End Try

        MsgBox("Save complete!")
    End Sub

    Private Sub Button28_Click(sender As Object, e As EventArgs) Handles Button28.Click
        Dim row As Integer
        ' Only the lines of the group in txtSF_id are replaced; other groups' lines are untouched.
        MDConnection.Conn.Execute("DELETE FROM Declining_provision_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")
        Dim rs As New ADODB.Recordset
        Dim sqlSelect As String
        Dim sql1 As String

        With rs
            sqlSelect = "Select * FROM Declining_provision_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   "
            MDConnection.LoadRs(sqlSelect, rs)


            For row = 1 To FG_AC.Rows - 1
                If rs.RecordCount = 0 Then
                    ' kong and phk are not part of the insert; the updates below fill them for the
                    ' row just added.
                    sql1 = "INSERT INTO Declining_provision_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm)  VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(row, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(row, 2)) & "', N'" & Apostrophe(FG_AC.TextMatrix(row, 3)) & "', N'" & Apostrophe(FG_AC.TextMatrix(row, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(row, 7)) & "', N'" & Apostrophe(FG_AC.TextMatrix(row, 8)) & "',  N'" & Apostrophe(AllUser.Off_Id) & "', Getdate(), N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MDServerName) & "') "
                    MDConnection.Conn.Execute(sql1)

                    ' A checked boolean cell reads -1 through ValueMatrix, which stores 1; any
                    ' other value stores 0.
                    If FG_AC.ValueMatrix(row, 5) = -1 Then
                        ' The update matches on SF_id, AC_code and a flag still empty, which only
                        ' the line just inserted has, so lines of a group sharing an account code
                        ' keep their own flags.
                        MDConnection.Conn.Execute("UPDATE Declining_provision_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(row, 2)) & "'   ")
                    Else
                        MDConnection.Conn.Execute("UPDATE Declining_provision_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(row, 2)) & "'   ")
                    End If

                    ' phk is set from column 6 in the same way, matching the new row by its
                    ' still-empty phk.
                    If FG_AC.ValueMatrix(row, 6) = -1 Then
                        MDConnection.Conn.Execute("UPDATE Declining_provision_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(row, 2)) & "'   ")
                    Else
                        MDConnection.Conn.Execute("UPDATE Declining_provision_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(row, 2)) & "'   ")
                    End If
                Else

                End If

            Next row
            rs.Close()
        End With

        ' Unlike Button25, this save shows its message after all rows are written, without a
        ' transaction around them.
        MsgBox("Save complete!")
    End Sub
End Class
