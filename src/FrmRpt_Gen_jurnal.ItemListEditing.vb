' Handlers for a report form that edits a list of business rows (grid FG_AC_Book, table business)
' and the item rows of one business (grid FG_AC, table business_Item), and that turns half-year
' and month-range choices into the report's date range and title. txtSF_id links the two lists:
' clicking or selecting a business row stores its column-1 key there, and the item save and
' account search both read it. Drop-down combos are laid over the current grid cell, and their
' selection is written back into that cell. The grids change only in memory until the save buttons
' delete the stored rows and insert every grid row again. The period handlers fill dpFromDate and
' dpToDate and copy a title into txtNo_id.
Imports System.Data.SqlClient
Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.Office.Interop
Partial Public Class FrmRpt_Gen_jurnal
    Inherits System.Windows.Forms.Form


    Private Sub DT6month2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim NowDate As Date = Now
        ' The new value is today's date one year before DT6month2's year, and it becomes DT6month.
        NowDate = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = NowDate
        ' The first Cmb6month entry gives the half-year from 1 October of DT6month's year. Any
        ' other entry gives the half-year from 1 April of DT6month2's year. In both cases the end
        ' date is six months on, minus one day. CDate reads the text under the current culture, so
        ' a day-first culture is needed for these dates. Example: with DT6month2 in 2024 and the
        ' first entry chosen, the range is 01/10/2023 to 31/03/2024.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        ' The title shows both years of the fiscal span, for example 2023 - 2024.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Only columns 1 to 4 get Editable mode 2; every other column gets 0.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = 2
        Else
            FG_AC_Book.Editable = 0
        End If
        ' Stores the clicked row's key for the item save, the account search and LoadData2, which
        ' runs at the end.
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)

        ' On data rows in column 4, Cmb_Status is laid over the cell. The grid's cell measures are
        ' divided by 15, or 14.5 for the top, and added to the grid's position on the form.
        ' Cmb_Status_SelectedIndexChanged then writes the choice back into that cell.
        If FG_AC_Book.Col = 4 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = Me.FG_AC_Book.Left + (FG_AC_Book.CellLeft / 15)
            Cmb_Status.Top = CDbl(FG_AC_Book.CellTop) / 14.5 + Me.FG_AC_Book.Top

        Else
            Cmb_Status.Visible = False
        End If
        LoadData2()
    End Sub

    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' Columns 1 and 2 together name the row in the prompt. A confirmed removal affects only
        ' the grid; the table changes when BtnSave rewrites it.
        AllUser.AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AllUser.AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        End If
    End Sub

    ''' <summary>
    ''' Applies the same column rule and key update as the click handler, without the combo overlay,
    ''' so each selection change also reloads through LoadData2.
    ''' </summary>
    Private Sub FG_AC_Book_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = 2
        Else
            FG_AC_Book.Editable = 0
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        LoadData2()
    End Sub


    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Adds one blank row at the bottom, which BtnSave will store as it stands.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim I As Integer
        Dim RsTemp As ADODB.Recordset
        Dim StrSql As String, StrSQL2 As String
        ' The whole business table is emptied before the grid is written back, so the saved list
        ' matches the grid exactly.
        MDConnection.Conn.Execute("DELETE FROM business  ")
        RsTemp = New ADODB.Recordset
        StrSql = "Select * FROM business  "
        Call MDConnection.LoadRs(StrSql, RsTemp)
        ' Row 0 is skipped. Because the table was just emptied, the count is zero and each data
        ' row is inserted, blank ones included.
        For I = 1 To FG_AC_Book.Rows - 1
            If RsTemp.RecordCount = 0 Then
                ' Grid columns 1 to 4 become SF_id, SF_nm, SF_nm_E and grp. The office, user and
                ' machine values come from AllUser, and the server stamps the time.
                StrSQL2 = "INSERT INTO business (SF_id,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm) " _
                                & " VALUES ( N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 1)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 2)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 3)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(I, 4)) & "', " _
                          & " N'" & Apostrophe(AllUser.Off_Id) & "', Getdate(), N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MDServerName) & "') "
                MDConnection.Conn.Execute(StrSQL2)
            Else

            End If
        Next I
        RsTemp.Close()
        RsTemp = Nothing
        MsgBox("Save complete!")
    End Sub

    ''' <summary>
    ''' Columns 1 to 7 are editable here. The search button and two combos appear only over the
    ''' columns they serve.
    ''' </summary>
    Private Sub FG_AC_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = 2
        Else
            FG_AC.Editable = 0
        End If
        BtnSearch.Visible = False
        ' In column 2, BtnSearch is placed inside the cell, shifted right by a share of the cell
        ' width. This happens on any row, including row 0.
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            BtnSearch.Left = Me.FG_AC.Left + (FG_AC.CellLeft / 15) + (FG_AC.CellWidth / 21)
            BtnSearch.Top = CDbl(FG_AC.CellTop) / 15 + Me.FG_AC.Top

        End If
        ' Column 4 of a data row gets cmb_chek, whose choice becomes the chk text.
        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / 15
            cmb_chek.Left = Me.FG_AC.Left + (FG_AC.CellLeft / 15)
            cmb_chek.Top = CDbl(FG_AC.CellTop) / 14.5 + Me.FG_AC.Top

        Else
            cmb_chek.Visible = False
        End If
        ' Column 7 of a data row gets cmb_list. Its handler also sets the hidden code in column 8.
        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = Me.FG_AC.Left + (FG_AC.CellLeft / 15)
            cmb_list.Top = CDbl(FG_AC.CellTop) / 14.5 + Me.FG_AC.Top
        Else
            cmb_list.Visible = False
        End If
    End Sub
    Private Sub FG_AC_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        ' As with the business grid, removal only affects the grid until Button6 saves.
        AllUser.AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AllUser.AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            FG_AC.RemoveItem()
        End If
    End Sub

    Private Sub FG_AC_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = 2
        Else
            FG_AC.Editable = 0
        End If
    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub

    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim I As Integer
        Dim RsTemp As ADODB.Recordset
        Dim StrSql As String, StrSQL2 As String
        ' Only the items of the business in txtSF_id are replaced, so that business must be
        ' selected in FG_AC_Book first. Other businesses' items stay untouched.
        MDConnection.Conn.Execute("DELETE FROM business_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")
        RsTemp = New ADODB.Recordset
        StrSql = "Select * FROM business_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   "
        Call MDConnection.LoadRs(StrSql, RsTemp)
        ' The reload follows the delete, so the count is zero and every grid row from 1 on is
        ' inserted.
        For I = 1 To FG_AC.Rows - 1
            If RsTemp.RecordCount = 0 Then
                ' Columns 1, 2, 3, 4, 7 and 8 become SF_Iten_id, AC_code, SF_Iten_nm, chk, List
                ' and List_id. Columns 5 and 6 are stored by the updates that follow.
                StrSQL2 = "INSERT INTO business_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) " _
                                & " VALUES ( N'" & Apostrophe(txtSF_id.Text) & "', " _
                                & " N'" & Apostrophe(FG_AC.TextMatrix(I, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 3)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 7)) & "', N'" & Apostrophe(FG_AC.TextMatrix(I, 8)) & "', " _
                               & " N'" & Apostrophe(AllUser.Off_Id) & "', Getdate(), N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MDServerName) & "') "
                MDConnection.Conn.Execute(StrSQL2)
                ' A checked cell gives -1, which writes '1'; any other value writes '0'. The update
                ' matches on SF_id, AC_code and a flag still empty, so it reaches only the row just
                ' inserted, and rows sharing an AC_code keep their own flags.
                If FG_AC.ValueMatrix(I, 5) = -1 Then
                    MDConnection.Conn.Execute("UPDATE business_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                Else
                    MDConnection.Conn.Execute("UPDATE business_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                End If
                ' Column 6 fills phk by the same rule used for kong: -1 writes '1', any other
                ' value writes '0'.
                If FG_AC.ValueMatrix(I, 6) = -1 Then
                    MDConnection.Conn.Execute("UPDATE business_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                Else
                    MDConnection.Conn.Execute("UPDATE business_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(I, 2)) & "'   ")
                End If
            Else

            End If
        Next I
        RsTemp.Close()
        RsTemp = Nothing
        MsgBox("Save complete!")
    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        ' The dialog runs modally. The row is changed only if AllUser.Acc_Code is non-empty
        ' afterwards.
        Frm_Acccode_items2.ShowDialog()
        If AllUser.Acc_Code = "" Then Exit Sub
        ' Column 1 takes the current business key, and columns 2 and 3 take the chosen account
        ' code and name.
        FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
        FG_AC.TextMatrix(FG_AC.Row, 2) = AllUser.Acc_Code
        FG_AC.TextMatrix(FG_AC.Row, 3) = AllUser.Acc_NmL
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
        ' The first list entry stores code 0 in column 8, and any other entry stores 1. The code
        ' is saved as List_id.
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If
    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        ' This runs on both checking and unchecking, and it resets the year picker from
        ' AllUser.MWorkSetting each time.
        Enable_Search_Data()
        Hyy.Value = CDate(AllUser.MWorkSetting)
    End Sub

    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Keeps M1 no later than M2 by moving the other combo. Setting SelectedIndex raises the
        ' other handler, so LoadHalfYear can run twice.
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
    Private Sub LoadHalfYear()
        Dim FromDate As Double
        Dim ToDate As Double
        Dim Tmp As Date
        Dim TmpTo As Date
        ' Both branches compute the same dates; only the label differs. Because the handlers keep
        ' M1 at or before M2, the Else branch means a single month.
        If M1.SelectedIndex < M2.SelectedIndex Then
            FromDate = M1.SelectedIndex + 1
            ' Month indexes 0 to 11 become month numbers 1 to 12, and the year always comes from
            ' Hyy, so a range cannot cross a year end.
            MdStartDate = Format(CDate("01" & "/" & FromDate & "/" & Year(Hyy.Value)), "dd-MM-yyyy") ''Thang nay
            ToDate = M2.SelectedIndex + 1
            MdToDate = Format(CDate("01" & "/" & ToDate & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            ' The end is the first day of M2's month, plus one month, minus one day. Example: M1 =
            ' January, M2 = March, Hyy = 2024 gives 01-01-2024 to 31-03-2024.
            TmpTo = DateAdd("M", 1, MdToDate)
            Tmp = DateAdd("d", -1, TmpTo)
            MdToDate = Format(Tmp, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else
            FromDate = M1.SelectedIndex + 1
            MdStartDate = Format(CDate("01" & "/" & FromDate & "/" & Year(Hyy.Value)), "dd-MM-yyyy") ''Thang nay
            ToDate = M2.SelectedIndex + 1
            MdToDate = Format(CDate("01" & "/" & ToDate & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            TmpTo = DateAdd("M", 1, MdToDate)
            Tmp = DateAdd("d", -1, TmpTo)
            MdToDate = Format(Tmp, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If
        ' The dd-MM-yyyy strings are converted back to dates here. This relies on the culture
        ' reading day first.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = CStr(MdStartDate) & " => " & CStr(MdToDate)
        txtNo_id.Text = Lb.Text
    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' Writes the overlay's choice into column 4 of the business row where the combo was
        ' placed.
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 4) = Cmb_Status.Text
    End Sub

    Private Sub cmbBook_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBook.SelectedIndexChanged
        Dim aa As String
        Dim StrSql As String
        ' The first entry is skipped and leaves txtbook unchanged.
        If cmbBook.SelectedIndex > 0 Then
            aa = Trim(cmbBook.Text)
            ' Mid from position 11 drops the entry's first ten characters, and the rest is matched
            ' against bookname.
            StrSql = "Select bookid,bookname from books  " & "Where bookname=N'" & _
                     Apostrophe(Trim(Mid(Trim(aa), 11, Len(aa) - 10))) & "'   "
            Call MDConnection.LoadRs(StrSql, RSC)
            ' When no book matches, txtbook keeps its previous value. When several match, the
            ' first row's bookid is used.
            If RSC.RecordCount > 0 Then
                txtbook.Text = Trim(RSC.Fields("bookid").Value.ToString)
            End If
        End If
    End Sub
End Class
