Imports ADODB
Partial Public Class Frm_Acc_Gen_List
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows how many data rows Fg1 holds. Both paging methods write it as Lao text around the
    ''' number.
    ''' </summary>
    Friend WithEvents LbTotal As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' Holds the four-digit year of txtFdate. It appears only in the yearly heading, while the
    ''' yearly filter takes its year from today's date.
    ''' </summary>
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Office id that narrows PageCnt by prefix; the value "00" means all offices.
    ''' </summary>
    Friend WithEvents txt_Component_id As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Loads the AP_ACC_Gen rows that match the book choice, the shared filters Sql, sql2 and
    ''' shr_cuntry, and the office prefix. The rows are joined to books and AP_Office and ordered by
    ''' date, then certify. Fg1 is then filled with one page, and LbTotal and lblpage_total are
    ''' updated. PageNum is 1-based, but the last-page trimming reads the shared field P, so callers
    ''' set P to the same page first, as every handler shown does.
    ''' </summary>
    Public Sub PageCnt(ByVal StrSQL As String, ByVal ConStr As String, ByVal PageNum As Long, ByVal RowPerPage As Integer)
        ' With RadioButton15 checked no book filter is added; otherwise the book id typed in
        ' txtbook must match exactly, with its single quotes doubled.
        If RadioButton15.Checked = True Then
            Book = ""
        Else
            Book = " and books.bookid=N'" & Trim(Replace(txtbook.Text, "'", "''")) & "' "
        End If
        Dim Where As String
        ' The value "00" leaves Where empty so every office is listed; any other text is matched
        ' as a prefix of com_ID.
        If txt_Component_id.Text = "00" Then
            Where = ""
        Else
            ' Comparing the leading characters with >= and <= against the same text matches by
            ' prefix: with "01" in the box, office "0105" is listed and "0201" is not.
            Where = "  and  left(AP_ACC_Gen.com_ID,'" & Len(txt_Component_id.Text) & "')>='" & Replace(txt_Component_id.Text, "'", "''") & "' and  left(AP_ACC_Gen.com_ID,'" & Len(txt_Component_id.Text) & "')<='" & Replace(txt_Component_id.Text, "'", "''") & "'    "
        End If
        Dim RsDelData As Recordset
        ' Before every load, blank don_id values in AP_ACC_Gen and gen_jn are set to '01' in one
        ' batch, so showing a page also writes to both tables.
        Conn.Execute("  update AP_ACC_Gen set don_id ='01' where don_id =''   update gen_jn set don_id ='01' where don_id ='' ")
        ' Only the header row is kept while the new page is built.
        Fg1.Rows = 1

        ' Turns the page number into a zero-based index for the skip below.
        PageNum = PageNum - 1

        ' RsDelData is taken before LoadRs runs. The loop reads the position, amount, Rate and
        ' net_amt through RsDelData and every other field through RSC, and it advances only
        ' RsDelData.
        RsDelData = RSC
        LoadRs(" SELECT     AP_ACC_Gen.*,     " & _
          "AP_Office.off_id,AP_Office.off_nm,AP_Office.off_nmE,     books.bookname   FROM         AP_ACC_Gen  INNER JOIN     books ON AP_ACC_Gen.Book = books.bookid INNER JOIN     AP_Office ON AP_ACC_Gen.Com_id = AP_Office.off_id" & _
          " where 1=1 " & Book & "   " & Sql & " " & sql2 & " " & shr_cuntry & " " & Where & "  ORDER BY  AP_ACC_Gen.date_work,dbo.AP_ACC_Gen.certify ", RSC)

        If RsDelData.RecordCount <> 0 Then
            RsDelData.MoveFirst()

            ' Skips the earlier pages: page 3 with 500 rows per page moves 1000 rows, so the first
            ' row shown has AbsolutePosition 1001.
            RsDelData.Move(RowPerPage * PageNum)

            ' The page count divides by the literal 500, the size every handler shown passes. With
            ' 1234 rows, 1234 Mod 500 is 234, so Last_page is 2 + 1 = 3, and on page 3 RowPerPage
            ' drops to 234 so only the remaining rows are read. With exactly 1000 rows Last_page
            ' is 2 and the last page keeps all 500.
            If Int((RsDelData.RecordCount Mod RowPerPage)) = 0 Then
                Last_page = Int(RsDelData.RecordCount / 500)
            Else
                Last_page = Int(RsDelData.RecordCount / 500) + 1
                If P = Last_page Then
                    RowPerPage = RsDelData.RecordCount Mod RowPerPage
                End If
            End If

            ' Drawing is suspended while rows are added; inside the loop Redraw is set back and
            ' LbTotal refreshed after each row, so the count grows as rows are added.
            Fg1.Redraw = VSFlex8U.RedrawSettings.flexRDNone
            Fg1.Rows = 1
            For i As Integer = 0 To RowPerPage - 1
                ' Both branches build the same 16 tab-separated columns and differ only in the
                ' office name: off_nmE when Lang is True, off_nm otherwise. The columns are
                ' position, date, certify, Referno, cheque_no, descrip, descripE, two empty
                ' columns, office id, office name, amount, Curr, Rate, net_amt and last_user.
                ' Amounts use "#,##0.00", so 1234.5 shows as 1,234.50.
                If Lang = True Then
                    Fg1.AddItem(RsDelData.AbsolutePosition & vbTab & _
                                Format(CDate(RSC("date_work").Value), "dd/MM/yyyy") & vbTab & _
                Trim(RSC("certify").Value) & vbTab & _
                Trim(RSC("Referno").Value.ToString) & vbTab & _
                                Trim(RSC("cheque_no").Value.ToString) & vbTab & Trim(RSC("descrip").Value.ToString) & _
                vbTab & Trim(RSC("descripE").Value.ToString) & vbTab & vbTab & vbTab & _
                Trim(RSC("off_ID").Value.ToString) & vbTab & Trim(RSC("off_nmE").Value.ToString) & vbTab & _
                Format(CDbl(RsDelData("amount").Value), "#,##0.00") & vbTab & _
                                Trim(RSC("Curr").Value.ToString) & vbTab & Format(CDbl(RsDelData.Fields("Rate").Value), "#,##0.00") & vbTab & Format(CDbl(RsDelData.Fields("net_amt").Value), "#,##0.00") & vbTab & _
                Trim(RSC("last_user").Value.ToString))
                Else
                    Fg1.AddItem(RsDelData.AbsolutePosition & vbTab & _
                                Format(CDate(RSC("date_work").Value), "dd/MM/yyyy") & vbTab & _
                Trim(RSC("certify").Value) & vbTab & _
                Trim(RSC("Referno").Value.ToString) & vbTab & _
                                Trim(RSC("cheque_no").Value.ToString) & vbTab & Trim(RSC("descrip").Value.ToString) & _
                vbTab & Trim(RSC("descripE").Value.ToString) & vbTab & vbTab & vbTab & Trim(RSC("off_ID").Value.ToString) & vbTab & Trim(RSC("off_nm").Value.ToString) & vbTab & _
                Format(CDbl(RsDelData("amount").Value), "#,##0.00") & vbTab & _
                                Trim(RSC("Curr").Value.ToString) & vbTab & _
                                Format(CDbl(RsDelData.Fields("Rate").Value), "#,##0.00") & vbTab & _
                Format(CDbl(RsDelData.Fields("net_amt").Value), "#,##0.00") & vbTab & _
                                Trim(RSC("last_user").Value.ToString))
                End If

                ' Each pass reads one record, so exactly RowPerPage records are taken from the
                ' skipped position.
                RsDelData.MoveNext()
                Fg1.Redraw = True
                LbTotal.Text = " ທັງໝົດ" & (Fg1.Rows - 1) & " ລາຍການ"
            Next
            ' Leaves the last added row selected.
            Fg1.Row = Fg1.Rows - 1
            ' Shown as current page over page count, for example 2/3.
            lblpage_total.Text = P & "/" & Int(Last_page)
        Else
            ' With no rows the grid is cut to the header and then given one blank row, and both
            ' labels show zero.
            Fg1.Rows = 1
            Fg1.Rows = 2
            lblpage_total.Text = "0/" & "0"
            LbTotal.Text = " ທັງໝົດ" & 0 & " ລາຍການ"
        End If
        ' Drops this method's reference only; RSC is left as loaded.
        RsDelData = Nothing
    End Sub


    ''' <summary>
    ''' Pages through AP_Gen_Account the same way PageCnt does. Suppliers and staff are joined with
    ''' LEFT OUTER JOIN, so bills without a matching supplier or staff are still listed. Only the
    ''' shared Sql filter is applied, and the page count uses the same 500-row arithmetic.
    ''' </summary>
    Public Sub PageCnt2(ByVal StrSQL As String, ByVal ConStr As String, ByVal PageNum As Long, ByVal RowPerPage As Integer)
        Fg1.Rows = 1

        PageNum = PageNum - 1
        Dim I As Integer


        Dim RsDelData = RSC
        LoadRs("SELECT dbo.AP_Gen_Account.Bill_ID, dbo.AP_Gen_Account.date_work,dbo.AP_Gen_Account.RF, dbo.AP_Gen_Account.date_to, dbo.AP_Gen_Account.date_m, " & _
               "dbo.AP_Gen_Account.Supp, dbo.AP_Suppliers.Supp_nmL, " & _
               "dbo.AP_Gen_Account.Stff, dbo.AP_Staffs.Stff_nmL, dbo.AP_Gen_Account.EO, dbo.AP_Gen_Account.RO, " & _
               "dbo.AP_Gen_Account.PO, dbo.AP_Suppliers.Chk1  " & _
               "FROM dbo.AP_Gen_Account LEFT OUTER JOIN  " & _
                       "dbo.AP_Suppliers ON dbo.AP_Gen_Account.Supp = dbo.AP_Suppliers.Supp_id LEFT OUTER JOIN  " & _
                        "dbo.AP_Staffs ON dbo.AP_Gen_Account.Stff = dbo.AP_Staffs.Stff_Id" & _
                        " where 1=1 " & Sql & "  " & _
                "ORDER BY dbo.AP_Gen_Account.date_work ", RSC)

        If RsDelData.RecordCount <> 0 Then
            RsDelData.MoveFirst()

            ' Skips RowPerPage rows for each earlier page, as in PageCnt.
            RsDelData.Move(RowPerPage * PageNum)

            If Int((RsDelData.RecordCount Mod RowPerPage)) = 0 Then
                Last_page = Int(RsDelData.RecordCount / 500)
            Else
                Last_page = Int(RsDelData.RecordCount / 500) + 1
                If P = Last_page Then
                    RowPerPage = RsDelData.RecordCount Mod RowPerPage
                End If
            End If

            Fg1.Redraw = VSFlex8U.RedrawSettings.flexRDNone
            Fg1.Rows = 1
            For I = 0 To RowPerPage - 1
                ' The columns are position, Bill_ID, PO, RO, EO and RF, then date_work and date_to
                ' as dd/MM/yyyy, then date_m, supplier name and staff name. The last three are
                ' joined with tabs (Chr(9) is a tab) inside one Format call with an empty style,
                ' so they still fill three cells.
                Fg1.AddItem(RsDelData.AbsolutePosition & vbTab & Trim(RSC("Bill_ID").Value) & vbTab & _
            Trim(RSC("PO").Value.ToString) & vbTab & _
            Trim(RSC("RO").Value.ToString) & vbTab & _
            Trim(RSC("EO").Value.ToString) & vbTab & _
            Trim(RSC("RF").Value.ToString) & vbTab & Format(CDate(RSC("date_work").Value), "dd/MM/yyyy") & vbTab & Format(CDate(RSC("Date_to").Value), "dd/MM/yyyy") & vbTab & _
            Format((RSC("date_m").Value.ToString) & vbTab & RSC("Supp_nmL").Value & Chr(9) & RSC("Stff_nmL").Value.ToString, ""))

                RsDelData.MoveNext()

                Fg1.Redraw = True
                LbTotal.Text = " ທັງໝົດ" & (Fg1.Rows - 1) & " ລາຍການ"
            Next
            Fg1.Row = Fg1.Rows - 1
            lblpage_total.Text = P & "/" & Int(Last_page)
        Else
            Fg1.Rows = 1
            Fg1.Rows = 2
            lblpage_total.Text = "0/" & "0"
            ' Unlike PageCnt, the total here is Fg1.Rows - 1 after Rows was set to 2, so it reads
            ' 1.
            LbTotal.Text = " ທັງໝົດ" & (Fg1.Rows - 1) & " ລາຍການ"
        End If
        RsDelData = Nothing
    End Sub

    ''' <summary>
    ''' Goes to the first page; the label PageCnt set is replaced with 1 over Last_page.
    ''' </summary>
    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
    End Sub

    ''' <summary>
    ''' Previous page; nothing happens on page 1.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If P = 1 Then
        Else
            P = P - 1
            PageCnt(StrSQL, ConString, P, 500)
            lblpage_total.Text = P & "/" & Last_page
        End If
    End Sub

    ''' <summary>
    ''' Next page; nothing happens once P reaches Last_page.
    ''' </summary>
    Private Sub Button7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        If P >= Last_page Then
        Else
            P = P + 1
            PageCnt(StrSQL, ConString, P, 500)
            lblpage_total.Text = P & "/" & Last_page
        End If
    End Sub

    ''' <summary>
    ''' Last page; because P equals Last_page, PageCnt reads only the leftover rows when the total
    ''' is not a multiple of 500.
    ''' </summary>
    Private Sub Button8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        P = Last_page
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = Last_page & "/" & Last_page
    End Sub

    ''' <summary>
    ''' The twelve month buttons differ only in month number and heading. Each stores in Sql a
    ''' condition on that month of the current calendar year, taken from Date.Today, then reloads
    ''' from page 1. CheckedChanged also fires when a button is cleared, so these handlers reload on
    ''' clearing as well as on checking.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 1"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='01' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 2"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='02' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 3"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='03' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 4"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='04' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 5"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='05' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 6"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='06' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 7"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='07' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton8.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 8"
        ' Month 08, built the same way as the other months with a two-digit month text.
        Sql = "AND MONTH (AP_Gen_Account.date_work)='08' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton9.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 9"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='09' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton10.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 10"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='10' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton11.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 11"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='11' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton12.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 12"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='12' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Yearly view: the heading shows the year in TextBox1, while the filter uses the year of
    ''' Date.Today, so the two differ when txtFdate is in another year.
    ''' </summary>
    Private Sub RadioButton13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton13.CheckedChanged
        txt_Hder.Text = "ປະຈໍາປີ " & TextBox1.Text & ""
        Sql = " AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub


    ''' <summary>
    ''' Copies the from-date into DateTimePicker1, whose own handler then writes its year into
    ''' TextBox1; this two-step chain keeps the yearly heading in step with txtFdate.
    ''' </summary>
    Private Sub txtFdate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFdate.ValueChanged
        DateTimePicker1.Value = txtFdate.Value
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        TextBox1.Text = Format(DateTimePicker1.Value, "yyyy")
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Asks for confirmation showing the bill id in column 1, then deletes that AP_Gen_Account row
    ''' and reloads through LoadData. The statement is built in Sql, the same field that holds the
    ''' list filter, so after a delete Sql holds the delete text rather than a filter.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການໃບຮຽກເກັບເງິນ : " & Trim(Fg1.TextMatrix(Fg1.Row, 1)) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

            Sql = "Delete From AP_Gen_Account Where  Bill_ID='" & Trim(Replace(Fg1.TextMatrix(Fg1.Row, 1), "'", "''") & "'")
            Conn.Execute(Sql)
            LoadData()

        End If
    End Sub

    Private Sub Button12_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' Opens Frm_Acc_Gen maximized as a child of FrmAP_Main, with EditActive False and Edit_Pro 0;
    ''' BtnEdit sets these to True and 1 instead.
    ''' </summary>
    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNew.Click
        EditActive = False
        AllUser.Edit_Pro = 0
        Frm_Acc_Gen.MdiParent = FrmAP_Main
        Frm_Acc_Gen.Show()
        Frm_Acc_Gen.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click

        ' Or evaluates both sides, so column 1 of the current row is read even when the grid holds
        ' only the header.
        If Fg1.TextMatrix(Fg1.Row, 1) = "" Or Fg1.Rows = 1 Then
            Exit Sub
        End If
        '***************************************************
        LoadRs("select certify from gen_jn WHERE my_lock=1 and certify=N'" & Trim(Replace(Fg1.TextMatrix(Fg1.Row, 2), "'", "''")) & "'", rs)

        ' A gen_jn row with my_lock=1 for the certify in column 2 marks the entry as closed and
        ' blocks editing; the check covers every year.
        If rs.RecordCount <> 0 Then
            MsgBox("ທ່ານ ບໍ່ສາມາດແກ້ໄຂລາຍການນີ້ໄດ້ເພາະມີການປິດບັນຊີແລ້ວ.")
            Exit Sub
        End If
        '***************************************************

        EditActive = True
        ' Edit mode is signalled by EditActive True and Edit_Pro 1, both set before the form is
        ' shown.
        AllUser.Edit_Pro = 1
        Frm_Acc_Gen.MdiParent = FrmAP_Main
        Frm_Acc_Gen.Show()
        Frm_Acc_Gen.WindowState = FormWindowState.Maximized

    End Sub

End Class
