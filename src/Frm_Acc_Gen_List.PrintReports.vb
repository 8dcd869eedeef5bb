' Filters and prints general journal entries from the list form. Filter handlers store SQL
' fragments in shared fields such as Sql and Book, then recount the list's pages for StrSQL at 500
' rows per page and return to page 1. The two print buttons join AP_ACC_Gen with books, AP_Office
' and gen_jn, and append the current fragments after WHERE 1=1. They load the rows into RSC and
' bind them to a Crystal report shown in FrmPreview. A filter has to be set before a print button
' is pressed, because the print query only reads the values already stored.
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class Frm_Acc_Gen_List
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A certificate must be chosen first, so an empty SaleID stops here. After the modal dialog
    ''' closes, paging restarts at page 1 so the list reflects any change made there.
    ''' </summary>
    Private Sub Button15_Click(sender As System.Object, e As System.EventArgs) Handles Button15.Click
        If SaleID = "" Then
            MsgBox("ກະລຸນາເລືອກໃບຢັ້ງຢືນກ່ອນ")
            Exit Sub
        End If
        Frm_Chang_Certify.ShowDialog()
        P = 1
        ' Last_page is read right after this call, so the label shows the result of this recount.
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1" & "/" & (Last_page)
        ' Re-enables the form itself.
        Enabled = True
    End Sub

    ''' <summary>
    ''' Same flow as Button15, but it is guarded by Com_pany and opens the company change dialog.
    ''' </summary>
    Private Sub Button16_Click(sender As System.Object, e As System.EventArgs) Handles Button16.Click
        If Com_pany = "" Then
            MsgBox("ກະລຸນາເລືອກໜ່ວຍງານກ່ອນ")
            Exit Sub
        End If
        Frm_Chang_Com.ShowDialog()
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1" & "/" & (Last_page)
        Enabled = True
    End Sub

    Private Sub Button17_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button17.Click
        ' When RadioButton15 is checked, all books are included. Otherwise the id in txtbook is
        ' matched, with single quotes doubled so a value like O'Neil stays inside the N'...'
        ' literal.
        If RadioButton15.Checked = True Then
            Book = ""
        Else
            Book = " and books.bookid=N'" & Replace(Trim(txtbook.Text), "'", "''") & "' "
        End If

        ' WHERE 1=1 lets each appended fragment either be empty or start with AND. Ordering by
        ' date and then certify keeps each certificate's journal lines together within a day.
        Dim sqlReport As String = _
                      " SELECT  " & (mformat) & "  as mformat  ,   dbo.AP_ACC_Gen.*,  " & _
                     "     dbo.books.bookname, AP_Office.off_id,dbo.AP_Office.off_nm, " & _
                     " dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,     " & _
                     " dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo,     " & _
                     " dbo.gen_jn.code_dr, dbo.gen_jn.code_cr, dbo.gen_jn.ac_code, dbo.gen_jn.ac_name,dbo.gen_jn.amount_dr, " & _
                     "dbo.gen_jn.amount_cr, dbo.gen_jn.Curr_i,    " & _
                     " dbo.gen_jn.Rate_i, dbo.gen_jn.amt_dr, dbo.gen_jn.amt_cr , dbo.gen_jn.Activity_id,dbo.gen_jn.cat_id, gen_jn.amt_USD_dr,gen_jn.amt_USD_cr  " & _
                     "                   FROM         dbo.AP_ACC_Gen INNER JOIN" & _
                     "                      books ON AP_ACC_Gen.Book = books.bookid " & _
                     "  INNER JOIN      AP_Office ON AP_ACC_Gen.Com_id = AP_Office.off_id INNER JOIN    " & _
                     " dbo.gen_jn ON dbo.AP_ACC_Gen.certify = dbo.gen_jn.certify     " & _
                    " WHERE  1=1   " & (Sql) & " " & sql2 & " " & (shr_cuntry) & " " & (S_code) & " " & (Book) & _
                    " ORDER BY  AP_ACC_Gen.date_work,dbo.AP_ACC_Gen.certify      "

        Dim rs1 As ADODB.Recordset = RSC
        ' LoadRs runs the query into RSC, which the report binds to below.
        LoadRs(sqlReport, RSC)
        ' An empty result ends here, so no blank report is opened.
        If rs1.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub

        Else
            Dim frm As New FrmPreview
            Dim rpt As New CrystalReport_ACC_GEN_Curr

            Dim objText As TextObject
            ' Text19 gets the selected date range as a header line, using each Date value's
            ' default string form.
            objText = rpt.ReportDefinition.ReportObjects("Text19")
            objText.Text = "ແຕ່ວັນທີ " & txtFdate.Value & " - " & txtTdate.Value
            rpt.SetDataSource(RSC)
            rpt.Refresh()

            ' The preview opens maximized at 100% with no group tree. Show is non-modal, so the
            ' list stays usable while the preview is open.
            frm.ReportViewer.ReportSource = rpt
            frm.ReportViewer.Zoom(100)
            frm.ReportViewer.DisplayGroupTree = False
            frm.WindowState = FormWindowState.Maximized
            frm.Show()
            rs1 = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Locks the book pickers when all books is chosen. It then rebuilds the date fragment from
    ''' both pickers in yyyy-MM-dd form and recounts pages from page 1.
    ''' </summary>
    Private Sub RadioButton15_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton15.CheckedChanged
        If RadioButton15.Checked Then
            cmbBook.Enabled = False
            txtbook.Enabled = False
        Else
            cmbBook.Enabled = True
            txtbook.Enabled = True
        End If
        Sql = " AND AP_ACC_Gen.date_work between '" & Format(txtFdate.Value, "yyyy-MM-dd") & "'AND '" & Format(txtTdate.Value, "yyyy-MM-dd") & "'   "
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1" & "/" & (Last_page)
        Enabled = True
    End Sub

    Private Sub RadioButton16_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton16.CheckedChanged
        ' This also tests RadioButton15, so a change to either radio leaves the pickers matching
        ' the all-books option.
        If RadioButton15.Checked Then
            cmbBook.Enabled = False
            txtbook.Enabled = False
        Else
            cmbBook.Enabled = True
            txtbook.Enabled = True
        End If
        Sql = " AND AP_ACC_Gen.date_work between '" & Format(txtFdate.Value, "yyyy-MM-dd") & "'AND '" & Format(txtTdate.Value, "yyyy-MM-dd") & "'   "

        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1" & "/" & (Last_page)
        Enabled = True
    End Sub


    Private Sub cmbBook_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBook.SelectedIndexChanged

        Dim bookText As String = Trim(cmbBook.Text)
        ' The combo text is expected to be at least ten characters long. Mid keeps everything from
        ' the 11th character on, so "0000000001 Cash" becomes "Cash" after trimming. That name is
        ' then looked up to find its bookid.
        Dim bookSql As String = "Select bookid,bookname from books  Where bookname=N'" & Replace(Trim(Mid(Trim(bookText), 11, Len(bookText) - 10)), "'", "''") & "'   "

        LoadRs(bookSql, RSC)
        ' If no book matches the name, txtbook keeps its previous id.
        If RSC.RecordCount > 0 Then
            txtbook.Text = Trim((RSC.Fields("bookid").Value).ToString())
        End If

        ' The date fragment is refreshed here as well, so a book change also picks up the current
        ' pickers.
        Sql = " AND AP_ACC_Gen.date_work between '" & Format(txtFdate.Value, "yyyy-MM-dd") & "'AND '" & Format(txtTdate.Value, "yyyy-MM-dd") & "'   "

        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1" & "/" & (Last_page)
        Enabled = True
    End Sub

    Private Sub Button18_Click(sender As System.Object, e As System.EventArgs) Handles Button18.Click
        If RadioButton15.Checked = True Then
            Book = ""
        Else
            Book = " and books.bookid=N'" & Replace(Trim(txtbook.Text), "'", "''") & "' "
        End If

        ' Builds the same query and filters as Button17. Only the report class bound below is
        ' different.
        Dim sqlReport As String = _
                      " SELECT  " & (mformat) & "  as mformat  ,   dbo.AP_ACC_Gen.*,  " & _
                     "     dbo.books.bookname, AP_Office.off_id,dbo.AP_Office.off_nm, " & _
                     " dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,     " & _
                     " dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo,     " & _
                     " dbo.gen_jn.code_dr, dbo.gen_jn.code_cr, dbo.gen_jn.ac_code, dbo.gen_jn.ac_name,dbo.gen_jn.amount_dr, " & _
                     "dbo.gen_jn.amount_cr, dbo.gen_jn.Curr_i,    " & _
                     " dbo.gen_jn.Rate_i, dbo.gen_jn.amt_dr, dbo.gen_jn.amt_cr , dbo.gen_jn.Activity_id,dbo.gen_jn.cat_id, gen_jn.amt_USD_dr,gen_jn.amt_USD_cr  " & _
                     "                   FROM         dbo.AP_ACC_Gen INNER JOIN" & _
                     "                      books ON AP_ACC_Gen.Book = books.bookid " & _
                     "  INNER JOIN      AP_Office ON AP_ACC_Gen.Com_id = AP_Office.off_id INNER JOIN    " & _
                     " dbo.gen_jn ON dbo.AP_ACC_Gen.certify = dbo.gen_jn.certify     " & _
                    " WHERE  1=1   " & (Sql) & " " & sql2 & " " & (shr_cuntry) & " " & (S_code) & " " & (Book) & _
                    " ORDER BY  AP_ACC_Gen.date_work,dbo.AP_ACC_Gen.certify      "

        Dim rs1 As ADODB.Recordset = RSC
        LoadRs(sqlReport, RSC)
        If rs1.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub

        Else
            Dim frm As New FrmPreview
            ' This report class is filled from the same RSC columns, with Text19 set the same way.
            Dim rpt As New CrystalReport_ACC_GEN_LAK

            Dim objText As TextObject
            objText = rpt.ReportDefinition.ReportObjects("Text19")
            objText.Text = "ແຕ່ວັນທີ " & txtFdate.Value & " - " & txtTdate.Value
            rpt.SetDataSource(RSC)
            rpt.Refresh()

            frm.ReportViewer.ReportSource = rpt
            frm.ReportViewer.Zoom(100)
            frm.ReportViewer.DisplayGroupTree = False
            frm.WindowState = FormWindowState.Maximized
            frm.Show()
            rs1 = Nothing
        End If
    End Sub
End Class
