' Filters, deletes and exports general-journal entries for the list form. Each search control
' writes a SQL fragment into form or shared state: the date range goes into sql, one text or
' amount filter into sql2, donor and office clauses into AllUser.shr_cuntry and
' AllUser.shr_section, and an office-prefix clause into S_code. Most searches then call PageCnt
' for page 1 and show "1/" with Last_page. Deleting archives the selected certify's gen_jn rows,
' logs the action, removes the rows from three tables and reruns the date search, while export
' joins the fragments into one query and writes the rows to an Excel file.
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop


Partial Public Class Frm_Acc_Gen_List
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Donor picker; picking an item sets the donor filter clause in AllUser.shr_cuntry but does
    ''' not reload the grid.
    ''' </summary>
    Friend WithEvents Cmb_donner As ComboBox
    ''' <summary>
    ''' Office picker whose items use a fixed-width layout, with the id in the first 12 characters
    ''' and the name after it.
    ''' </summary>
    Friend WithEvents Cmb_Component As ComboBox
    ''' <summary>
    ''' Holds the Don_ID found for the donor named in Cmb_donner and feeds the donor filter clause.
    ''' </summary>
    Friend WithEvents txtdonner_ID As TextBox

    ''' <summary>
    ''' Office-prefix clause built when Enter is pressed in txt_Component_id and appended to the
    ''' export query, and it stays set until the next Enter there.
    ''' </summary>
    Dim S_code As String
    ''' <summary>
    ''' Deletes the journal entry in the selected grid row, after checking that it is not locked and
    ''' asking the user to confirm.
    ''' </summary>
    Private Sub BtnDel_Click(sender As Object, e As EventArgs) Handles BtnDel.Click
        Dim SqlDelete, historyQ As String
        ' Stops when the selected row has no value in column 1 or the grid holds only its header
        ' row.
        If Fg1.TextMatrix(Fg1.Row, 1) = "" Or Fg1.Rows = 1 Then : Exit Sub
        End If
        Dim certifyValue As String = QuoteSql(Trim(Fg1.TextMatrix(Fg1.Row, 2)))
        ' Any gen_jn row with this certify and my_lock=1 blocks the delete, whatever its year.
        LoadRs("select certify from gen_jn WHERE my_lock=1 and certify=N'" & certifyValue & "'", rs)
        If rs.RecordCount <> 0 Then
            MsgBox("ທ່ານ ບໍ່ສາມາດລຶບລາຍການນີ້ໄດ້ເພາະມີການປິດບັນຊີແລ້ວ.")
            Exit Sub
        End If

        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການ : " & Trim(Fg1.TextMatrix(Fg1.Row, 2)) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            ' Copies the entry's gen_jn rows into gen_jn_ED before they are deleted, keeping their
            ' own last_update, last_user and pc_nm and adding the deletion time, user and
            ' computer. The copy must come first, because once the delete runs there is nothing
            ' left to copy.
            SqlDelete = " insert into gen_jn_ED (date_work, book, certify, Referno, cheque_no, descrip, descripe, amount, curr, rate, net_amt, code_dr, code_cr, ac_code, ac_name, pay_amount, pay_rem,  " _
            & "  Activity_id, Cat_ID, Curr_i, Rate_i, ac_namee, ac_typee, amount_dr, amount_cr, amt_dr, amt_cr, amt_USD_dr, amt_USD_cr, certis, my_lock, rec_lock, " _
            & " last_update,  last_user, pc_nm,last_update_Del,  last_user_Del, pc_nm_Del,  descflag,  Cat_Nm, company, comp_name, direct, bank_no, don_id, Com_id, cate_id, Ac_Bok_type, status_pay," _
            & " office_id, Referno_Item, AC_CODE2 ) " _
            & "  " _
            & "   SELECT    date_work, book, certify, Referno, cheque_no, descrip, descripe, amount, curr, rate, net_amt, code_dr, code_cr, ac_code, ac_name, pay_amount, pay_rem,   " _
            & "  Activity_id, Cat_ID, Curr_i, Rate_i, ac_namee, ac_typee, amount_dr, amount_cr, amt_dr, amt_cr, amt_USD_dr, amt_USD_cr, certis, my_lock, rec_lock," _
            & " last_update,  last_user, pc_nm, Getdate() ,  " _
            & "  N'" & QuoteSql(AllUser.MUserName) & "' ," _
            & " '" & QuoteSql(AllUser.COMPUTER_NM) & "' , descflag, Cat_nm, Company, comp_name, direct," _
            & " bank_no, don_id, Com_id, cate_id, Ac_Bok_type, status_pay," _
            & " office_id, Referno_Item, AC_CODE2 " _
            & "   FROM         gen_jn" _
            & "  Where  certify=N'" & certifyValue & "' and year(date_work)='" & Format(CDate(AllUser.OPDate), "yyyy") & "' "

            Conn.Execute(SqlDelete)

            ' Writes one AP_History row for the delete, with login details taken from FrmLogin's
            ' boxes; this row is written for each confirmed delete.
            historyQ = " insert into AP_History (certify,ActDate, Action, " _
            & "Usr_id,off_nm,longin_to,LastUser, pcName) " _
            & " VALUES(" _
            & "N'" & certifyValue & "'," _
            & " Getdate(), " _
            & " N'" & "Delete GENERAL JOURNAL" & "' ," _
            & " N'" & QuoteSql(FrmLogin.txtUserID.Text) & "'," _
            & " N'" & QuoteSql(FrmLogin.txtdp.Text) & "'," _
            & " N'" & QuoteSql(FrmLogin.Cmb_Depart.Text) & "'," _
            & " N'" & QuoteSql(AllUser.MUserName) & "'," _
            & " '" & QuoteSql(AllUser.COMPUTER_NM) & "')"
            Conn.Execute(historyQ)

            ' The three deletes cover only rows whose date_work year equals the year of
            ' AllUser.OPDate, compared as a four-digit string.
            Conn.Execute("Delete From AP_ACC_Gen Where  certify=N'" & certifyValue & "'  and year(date_work)='" & Format(CDate(AllUser.OPDate), "yyyy") & "'")
            Conn.Execute("Delete From AP_ACC_Gen_Item Where  certify=N'" & certifyValue & "'  and year(date_work)='" & Format(CDate(AllUser.OPDate), "yyyy") & "'")
            Conn.Execute("Delete From gen_jn Where  certify=N'" & certifyValue & "' and year(date_work)='" & Format(CDate(AllUser.OPDate), "yyyy") & "'")

        End If

        ' Reloads the list whether or not the user confirmed the delete.
        Button9_Click(sender, e)
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' Replaces the date-range clause with the two pickers formatted as yyyy-MM-dd, keeping any
        ' filter already in sql2 and the shared clauses. The export also reads this clause as
        ' Me.Sql.
        sql = " AND AP_ACC_Gen.date_work between '" & Format(txtFdate.Value, "yyyy-MM-dd") & "'AND '" & Format(txtTdate.Value, "yyyy-MM-dd") & "'   "
        ' Every search restarts at page 1 and labels it as "1/" followed by the Last_page that
        ' PageCnt leaves behind.
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click

    End Sub

    Private Sub txtTdate_ValueChanged(sender As Object, e As EventArgs) Handles txtTdate.ValueChanged

    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim Rs As New Recordset

        ' Finds the donor by its local-language name; if no row matches, txtdonner_ID keeps its
        ' earlier value.
        LoadRs("Select * From AP_Donnor Where Don_nm_L=N'" & QuoteSql(Trim(Cmb_donner.Text)) & "'   ", Rs)
        If Rs.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(Rs.Fields("Don_ID").Value)

        End If
        ' The first list item means all donors, so it clears the donor clause.
        If Cmb_donner.SelectedIndex = 0 Then
            AllUser.shr_cuntry = ""
        Else
            AllUser.shr_cuntry = " AND AP_Donnor.Don_ID = N'" & QuoteSql(txtdonner_ID.Text) & "' "
        End If

    End Sub

    Private Sub Cmb_Component_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Component.SelectedIndexChanged
        Dim rs As New Recordset
        Dim Sql As String
        Dim Ln As String
        Dim K As String

        ' For example, with a 20-character item, K is characters 1–12 trimmed and the name is
        ' Mid(Ln, 12, 9), which is characters 12–20 trimmed.
        Ln = Trim(Cmb_Component.Text)
        ' The office id is taken from the first 12 characters and the name from character 12
        ' onward, both trimmed, so list items must keep that fixed-width layout.
        K = Strings.Left(Ln, 12)
        K = Trim(K)

        ' A row is found only when both the name and the id match AP_Office; otherwise the id box
        ' is emptied.
        Sql = "Select off_id From AP_Office " _
        & "Where off_nm=N'" & QuoteSql(Trim(Mid(Trim(Ln), 12, Len(Ln) - 11))) & "'" _
        & " and   off_id = '" & QuoteSql(Trim(K)) & "'   "

        LoadRs(Sql, rs)
        If rs.RecordCount > 0 Then
            txt_Component_id.Text = Trim(rs.Fields("off_id").Value)

        Else
            txt_Component_id.Text = ""

        End If
        ' The office id "00" stands for no office filter and clears the clause.
        If txt_Component_id.Text = "00" Then
            AllUser.shr_section = ""
        Else
            AllUser.shr_section = " AND AP_ACC_Gen.com_ID = N'" & QuoteSql(txt_Component_id.Text) & "' "
        End If
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub txtrefer_no_KeyDown(sender As Object, e As KeyEventArgs) Handles txtrefer_no.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter

                ' Each text or amount search overwrites sql2, so only the most recent of these
                ' filters is in force, together with the date range. Single quotes are doubled and
                ' the text is wrapped in % for a substring match.
                sql2 = " AND   AP_ACC_Gen.Referno LIKE N'%" & Replace(txtrefer_no.Text, "'", "''") & "%' "
                P = 1
                PageCnt(StrSQL, ConString, P, 500)
                lblpage_total.Text = "1/" & Last_page
                Me.Enabled = True

        End Select
    End Sub

    Private Sub txtrefer_no_TextChanged(sender As Object, e As EventArgs) Handles txtrefer_no.TextChanged

    End Sub

    Private Sub txtC_KeyDown(sender As Object, e As KeyEventArgs) Handles txtC.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                ' Substring match on the cheque number, built the same way as the reference
                ' search.
                sql2 = " AND   AP_ACC_Gen.cheque_no LIKE N'%" & Replace(txtC.Text, "'", "''") & "%' "
                P = 1
                PageCnt(StrSQL, ConString, P, 500)
                lblpage_total.Text = "1/" & Last_page
                Me.Enabled = True

        End Select
    End Sub

    Private Sub txtC_TextChanged(sender As Object, e As EventArgs) Handles txtC.TextChanged

    End Sub

    Private Sub Button11_Click_1(sender As Object, e As EventArgs) Handles Button11.Click
        ' Opens FrmLock as a modal dialog.
        FrmLock.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItem38_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem38.Click
        ' Opens FrmUnLock as a modal dialog.
        FrmUnLock.ShowDialog()
    End Sub

    Private Sub txt_Component_id_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_Component_id.KeyPress
        If e.KeyChar = Chr(13) Then

            ' Compares the first Len(Off_Id) characters of off_id with the user's Off_Id from both
            ' sides, so they must be equal. For example, with Off_Id "01" only offices whose ids
            ' begin with "01" match.
            S_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & AllUser.Off_Id & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & AllUser.Off_Id & "'    "

            With rs
                ' Looks up the typed id within the user's office prefix and, on a match, fills the
                ' id and the combo text from the row.
                LoadRs("  Select * From AP_Office Where  off_id='" & Replace(Trim(txt_Component_id.Text), "'", "''") & "' " & S_code & "   ", rs)
                If .RecordCount <> 0 Then
                    txt_Component_id.Text = .Fields("off_id").Value.ToString
                    Cmb_Component.Text = .Fields("off_nm").Value.ToString

                    ' Selects the text so the next id typed replaces it.
                    txt_Component_id.SelectAll()
                Else
                End If
            End With
        End If
    End Sub

    Private Sub txt_Component_id_TextChanged(sender As Object, e As EventArgs) Handles txt_Component_id.TextChanged

    End Sub

    Private Sub txtSUER_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSUER.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter

                ' Substring match on the last user who saved the entry.
                sql2 = " AND AP_ACC_Gen.last_user LIKE N'%" & Replace(txtSUER.Text, "'", "''") & "%' "
                P = 1
                PageCnt(StrSQL, ConString, P, 500)
                lblpage_total.Text = "1/" & Last_page
                Me.Enabled = True

        End Select
    End Sub

    Private Sub txtSUER_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSUER.KeyPress

    End Sub

    Private Sub txtSUER_TextChanged(sender As Object, e As EventArgs) Handles txtSUER.TextChanged

    End Sub

    Private Sub txtSamt_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSamt.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter

                ' A box that holds no number runs no search, as CDbl cannot read it.
                If Not IsNumeric(txtSamt.Text) Then
                Else
                    ' Exact match on AP_ACC_Gen.amount, with the parsed number written straight
                    ' into the SQL.
                    sql2 = " AND AP_ACC_Gen.amount=" & CDbl(txtSamt.Text) & " "
                    P = 1
                    PageCnt(StrSQL, ConString, P, 500)
                    lblpage_total.Text = "1/" & Last_page
                    Me.Enabled = True
                End If

        End Select
    End Sub

    Private Sub txtSamt_TextChanged(sender As Object, e As EventArgs) Handles txtSamt.TextChanged

    End Sub

    ''' <summary>
    ''' Runs the same amount search as pressing Enter in txtSamt.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click

        If Not IsNumeric(txtSamt.Text) Then
        Else
            sql2 = " AND AP_ACC_Gen.amount=" & CDbl(txtSamt.Text) & " "
            P = 1
            PageCnt(StrSQL, ConString, P, 500)
            lblpage_total.Text = "1/" & Last_page
            Me.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs the same user search as pressing Enter in txtSUER.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        sql2 = " AND AP_ACC_Gen.last_user LIKE N'%" & Replace(txtSUER.Text, "'", "''") & "%' "
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Exports the filtered journal lines to an .xlsx file in a folder the user picks.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            Dim folderPath As String = FolderBrowserDialog1.SelectedPath
            Dim Rs As New Recordset

            LoadRs("SELECT * FROM AP_ACC_Gen  ", Rs)

            Try
                With AllUser.RSC
                    ' Joins the header, its journal lines, the book and the office, and applies
                    ' the date clause, sql2, the donor clause and S_code. The office restriction
                    ' here comes from S_code, not from AllUser.shr_section. The rows are ordered
                    ' by date and then by certify.
                    Dim Sql As String = " SELECT     AP_ACC_Gen.date_work,AP_ACC_Gen.certify,AP_ACC_Gen.Referno,AP_ACC_Gen.cheque_no, gen_jn.code_dr,gen_jn.code_cr,AP_ACC_Gen.descrip,AP_ACC_Gen.descripE,  gen_jn.amount_dr,gen_jn.amount_cr, gen_jn.amt_dr,gen_jn.amt_cr ,gen_jn.Curr_i,gen_jn.Rate_i,books.bookid ,   AP_Office.off_id,AP_Office.off_nm,gen_jn.last_user " _
                   & "   FROM         AP_ACC_Gen  INNER JOIN " _
                   & "    gen_jn ON AP_ACC_Gen.certify = gen_jn.certify  INNER JOIN " _
                   & "    books ON AP_ACC_Gen.Book = books.bookid  INNER JOIN " _
                    & "    AP_Office ON AP_ACC_Gen.Com_id = AP_Office.off_id where 1=1   " & Me.Sql & " " & sql2 & " " & AllUser.shr_cuntry & " " & S_code & "  ORDER BY  AP_ACC_Gen.date_work,dbo.AP_ACC_Gen.certify "

                    LoadRs(Sql, AllUser.RSC)
                    ' The rows written to the sheet are this recordset's, read through the
                    ' program's connection.
                    If .RecordCount = 0 Then
                        MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                        Exit Sub
                    End If

                    ' Missing.Value fills the optional template argument of Workbooks.Add.
                    Dim missVal As Object = System.Reflection.Missing.Value
                    Dim excel_x As New Microsoft.Office.Interop.Excel.ApplicationClass
                    Dim workbook As Microsoft.Office.Interop.Excel.Workbook = excel_x.Workbooks.Add(missVal)
                    Dim worksheet As Microsoft.Office.Interop.Excel.Worksheet = workbook.Sheets("sheet1")

                    ' The 18 headings line up with the 18 selected fields, in order.
                    worksheet.Cells(1, 1).Value = "ວັນທີ                   "
                    worksheet.Cells(1, 2).Value = "ເລກທີ                 "
                    worksheet.Cells(1, 3).Value = "ເລກທີ ອ້າງອີງ         "
                    worksheet.Cells(1, 4).Value = "ເລກທີແຊັກ"
                    worksheet.Cells(1, 5).Value = "ເລກບັນຊີໜີ້ "
                    worksheet.Cells(1, 6).Value = "ເລກບັນຊີມີ "
                    worksheet.Cells(1, 7).Value = "ເນື້ອໃນພາສາລາວ "
                    worksheet.Cells(1, 8).Value = "ເນື້ອໃນພາສາອັງກິດ "
                    worksheet.Cells(1, 9).Value = "ຈໍານວນເງິນຈົດໜີ້      "
                    worksheet.Cells(1, 10).Value = "ຈໍານວນເງິນຈົດມີ       "
                    worksheet.Cells(1, 11).Value = "ມູນຄ່າເປັນກີບ ໜີ້    "
                    worksheet.Cells(1, 12).Value = "ມູນຄ່າເປັນກີບ ມີ    "
                    worksheet.Cells(1, 13).Value = "ສະກຸນເງິນ "
                    worksheet.Cells(1, 14).Value = "ອັດຕາແລກປ່ຽນ "
                    worksheet.Cells(1, 15).Value = "ປື້ມບັນຊີປະຈຳວັນ "
                    worksheet.Cells(1, 16).Value = "office ID"
                    worksheet.Cells(1, 17).Value = "office Name"
                    worksheet.Cells(1, 18).Value = "ຜູ້ໃຊ້                 "

                    ' Data starts at row 3, leaving row 2 empty. Field j goes to column j+1, so
                    ' with 2 records rows 3 and 4 fill columns 1–18.
                    For i = 0 To .RecordCount - 1
                        For j = 0 To .Fields.Count - 1
                            worksheet.Cells(i + 3, j + 1) = .Fields(j).Value
                        Next
                        ' MoveNext is needed on each pass; without it every row would repeat the
                        ' first record.
                        .MoveNext()
                    Next


                    Dim Str As String
                    ' The file is named GL followed by the two dates as dd-MM-yyyy joined by " to
                    ' ", and a file with the same name in the folder is the target of SaveAs.
                    Str = "" & Trim(folderPath) & "\GL" & Format(txtFdate.Value, "dd-MM-yyyy") & " to " & Format(txtTdate.Value, "dd-MM-yyyy") & ".xlsx"
                    worksheet.SaveAs(Str)
                    workbook.Close()
                    excel_x.Quit()

                    ' Releasing the COM references after Quit lets the Excel process end.
                    releaseObject(excel_x)
                    releaseObject(workbook)
                    releaseObject(worksheet)
                    MsgBox("Export Complete")

                    ' State 1 is the open state of the ADO recordset, so it is closed only when
                    ' open.
                    If AllUser.RSC.State = 1 Then AllUser.RSC.Close()
                End With

            Catch ex As Exception
                ' Any error from the query or from Excel lands here and is shown to the user.
                MsgBox("Export failed: " & ex.Message, MsgBoxStyle.Exclamation)
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal; for example, O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function QuoteSql(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Releases a COM reference, ignoring any failure, and then forces a garbage collection in both
    ''' cases.
    ''' </summary>
    Private Sub releaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

End Class
