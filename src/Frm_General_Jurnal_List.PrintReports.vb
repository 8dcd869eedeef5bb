' Prints general journal reports and keeps the SQL filter fragments that feed them. Two report
' buttons run the same gen_jn query, joined to donor and office names, with Sql, sql2, shr_cuntry,
' shr_Department and shr_section appended after "where 1=1". They differ only in the Crystal
' report class they fill. The combo handlers rewrite shr_section and shr_Department, and the
' account-code box rewrites sql2 and reruns paging, so a report reflects whatever was chosen
' before its button is pressed. A third button prints one voucher picked from grid column 2, and
' an edit button opens the entry form for that voucher unless it is locked.
Imports System
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class Frm_General_Jurnal_List
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the USD journal list report from the filtered query and shows it maximized in a
    ''' preview window. The rows are loaded into the shared RSC recordset, which the report then
    ''' binds to.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Dim StrSql As String
        Dim frmpop As FrmPreview
        Dim RT As TextObject
        Dim ReportClass As CrystalReport_General_Jurnal_USD_List
        Dim RsTemp As ADODB.Recordset = RSC
        ' The "where 1=1" lets each fragment start with AND, or be empty, with no special case for
        ' the first condition. Ordering by date and then certify keeps the lines of one voucher
        ' together within a day.
        StrSql = "SELECT    gen_jn.date_work, gen_jn.book, gen_jn.certify, gen_jn.certify as Referno, gen_jn.cheque_no, gen_jn.descrip, gen_jn.descripe, gen_jn.amount, gen_jn.curr, gen_jn.rate, gen_jn.net_amt, " & _
  "   gen_jn.code_dr, gen_jn.code_cr, gen_jn.ac_code, gen_jn.ac_name, gen_jn.Curr_i, gen_jn.Rate_i, gen_jn.ac_namee, gen_jn.ac_typee, gen_jn.amount_dr, gen_jn.amount_cr, gen_jn.amt_dr,  " & _
  " gen_jn.amt_cr, gen_jn.certis, gen_jn.my_lock, gen_jn.rec_lock, gen_jn.last_update, gen_jn.last_user, gen_jn.pc_nm, gen_jn.descflag, gen_jn.cnt, gen_jn.Cat_ID, gen_jn.Cat_Nm, gen_jn.company,   " & _
  " gen_jn.comp_name, gen_jn.direct, gen_jn.bank_no, gen_jn.don_id, gen_jn.Com_id, gen_jn.cate_id, AP_Donnor.Don_Sym, AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E,   " & _
  " gen_jn.Activity_id,gen_jn.cat_id,AP_Office.off_nm   FROM         gen_jn INNER JOIN   " & _
  " AP_Donnor ON gen_jn.don_id = AP_Donnor.Don_ID INNER JOIN   " & _
  " AP_Office ON gen_jn.Com_id = AP_Office.off_id where 1=1 " & Sql & " " & sql2 & " " & shr_cuntry & " " & shr_Department & "" & shr_section & " ORDER BY  gen_jn.date_work , dbo.gen_jn.certify "

        LoadRs(StrSql, RSC)
        ' An empty result stops here, before any preview form or report object is created.
        If RsTemp.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If

        frmpop = New FrmPreview

        ReportClass = New CrystalReport_General_Jurnal_USD_List

        ' Text23 and Text8 are overwritten with the department and sub-department combo captions,
        ' so the header shows the current choices.
        RT = ReportClass.ReportDefinition.ReportObjects("Text23")
        RT.Text = Cmb_Depart.Text

        RT = ReportClass.ReportDefinition.ReportObjects("Text8")
        RT.Text = Cmb_Depart_sub.Text

        RT = ReportClass.ReportDefinition.ReportObjects("Text14")
        ' The period label is built from both date pickers in dd/MM/yyyy form. This method uses
        ' the pickers only for the label and adds no date condition to the query.
        RT.Text = "ລາຍງານແຕ່ວັນທີ: " & (Format(txtFdate.Value, "dd/MM/yyyy")) & " ເຖິງ " & (Format(txtTdate.Value, "dd/MM/yyyy"))

        ' The data source is set before Refresh so the report renders the rows just loaded.
        ReportClass.SetDataSource(RSC)
        ReportClass.Refresh()
        frmpop.ReportViewer.ReportSource = ReportClass
        frmpop.ReportViewer.Zoom(100)
        frmpop.ReportViewer.DisplayGroupTree = False
        frmpop.WindowState = FormWindowState.Maximized
        frmpop.Show()
        RsTemp = Nothing

    End Sub

    ''' <summary>
    ''' Same query, filters, header text and preview steps as Button12_Click, but bound to
    ''' CrystalReport_General_Jurnal_Curr_List. A change to the query or the filters must be made in
    ''' both methods.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Dim StrSql As String
        Dim frmpop As FrmPreview
        Dim RT As TextObject
        Dim ReportClass As CrystalReport_General_Jurnal_Curr_List
        Dim RsTemp As ADODB.Recordset = RSC
        StrSql = "SELECT    gen_jn.date_work, gen_jn.book, gen_jn.certify, gen_jn.certify as Referno, gen_jn.cheque_no, gen_jn.descrip, gen_jn.descripe, gen_jn.amount, gen_jn.curr, gen_jn.rate, gen_jn.net_amt, " & _
  "   gen_jn.code_dr, gen_jn.code_cr, gen_jn.ac_code, gen_jn.ac_name, gen_jn.Curr_i, gen_jn.Rate_i, gen_jn.ac_namee, gen_jn.ac_typee, gen_jn.amount_dr, gen_jn.amount_cr, gen_jn.amt_dr,  " & _
  " gen_jn.amt_cr, gen_jn.certis, gen_jn.my_lock, gen_jn.rec_lock, gen_jn.last_update, gen_jn.last_user, gen_jn.pc_nm, gen_jn.descflag, gen_jn.cnt, gen_jn.Cat_ID, gen_jn.Cat_Nm, gen_jn.company,   " & _
  " gen_jn.comp_name, gen_jn.direct, gen_jn.bank_no, gen_jn.don_id, gen_jn.Com_id, gen_jn.cate_id, AP_Donnor.Don_Sym, AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E,   " & _
  " gen_jn.Activity_id,gen_jn.cat_id,AP_Office.off_nm   FROM         gen_jn INNER JOIN   " & _
  " AP_Donnor ON gen_jn.don_id = AP_Donnor.Don_ID INNER JOIN   " & _
  " AP_Office ON gen_jn.Com_id = AP_Office.off_id where 1=1 " & Sql & " " & sql2 & " " & shr_cuntry & " " & shr_Department & "" & shr_section & " ORDER BY  gen_jn.date_work , dbo.gen_jn.certify "

        LoadRs(StrSql, RSC)
        If RsTemp.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If

        frmpop = New FrmPreview

        ReportClass = New CrystalReport_General_Jurnal_Curr_List

        RT = ReportClass.ReportDefinition.ReportObjects("Text23")
        RT.Text = Cmb_Depart.Text

        RT = ReportClass.ReportDefinition.ReportObjects("Text8")
        RT.Text = Cmb_Depart_sub.Text

        RT = ReportClass.ReportDefinition.ReportObjects("Text14")
        RT.Text = "ລາຍງານແຕ່ວັນທີ: " & (Format(txtFdate.Value, "dd/MM/yyyy")) & " ເຖິງ " & (Format(txtTdate.Value, "dd/MM/yyyy"))

        ReportClass.SetDataSource(RSC)
        ReportClass.Refresh()
        frmpop.ReportViewer.ReportSource = ReportClass
        frmpop.ReportViewer.Zoom(100)
        frmpop.ReportViewer.DisplayGroupTree = False
        frmpop.WindowState = FormWindowState.Maximized
        frmpop.Show()
        RsTemp = Nothing
    End Sub

    ''' <summary>
    ''' Maps the chosen office name to its off_id and turns it into the shr_section filter. With
    ''' Lang True the lookup matches off_nmE, otherwise off_nm. Quotes in the name are doubled
    ''' before it is embedded.
    ''' </summary>
    Private Sub Cmb_Component_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Component.SelectedIndexChanged

        Dim rs As New ADODB.Recordset
        If Lang = True Then

            LoadRs("Select * From AP_Office Where off_nmE=N'" & Replace(Trim(Cmb_Component.Text), "'", "''") & "'   ", rs)
            ' If no office matches, txt_Component_id keeps its old value, so the filter below
            ' reuses the last id that was found.
            If rs.RecordCount > 0 Then
                txt_Component_id.Text = Trim(rs.Fields("off_id").Value)
            End If

        Else
            LoadRs("Select * From AP_Office Where off_nm=N'" & Replace(Trim(Cmb_Component.Text), "'", "''") & "'   ", rs)
            If rs.RecordCount > 0 Then
                txt_Component_id.Text = Trim(rs.Fields("off_id").Value)
            End If

        End If

        ' Index 0 clears the office filter only for office "00", whose list starts with the "all"
        ' entry; for any other office it is a real office. The new fragment applies to the next
        ' query built from shr_section.
        If Cmb_Component.SelectedIndex = 0 And Off_Id = "00" Then
            shr_section = ""
        Else
            shr_section = " AND gen_jn.com_ID = N'" & Replace(txt_Component_id.Text, "'", "''") & "' "
        End If


    End Sub

    ''' <summary>
    ''' Index 0 removes the Ac_Bok_type filter, and any other entry filters on the displayed text.
    ''' The fragment takes effect only the next time a query is built.
    ''' </summary>
    Private Sub cmb_acc_type_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_acc_type.SelectedIndexChanged
        If cmb_acc_type.SelectedIndex = 0 Then
            shr_Department = ""
        Else

            shr_Department = " and  gen_jn.Ac_Bok_type=N'" & Replace(cmb_acc_type.Text, "'", "''") & "' "
        End If
    End Sub

    ''' <summary>
    ''' Resets to the first page and reruns PageCnt on StrSQL with the current filter fragments,
    ''' then labels the view as page 1 of Last_page.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click

        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        ' Nothing is done for a blank certify cell in column 2 or when the grid has a single row.
        ' Because Or evaluates both sides, the cell is read even when the row count alone would
        ' cause the exit.
        If Fg1.TextMatrix(Fg1.Row, 2) = "" Or Fg1.Rows = 1 Then

            Exit Sub
        End If

        ' If any line of the voucher has my_lock=1, the message is shown and the edit form is not
        ' opened.
        LoadRs("select certify from gen_jn WHERE my_lock=1 and certify=N'" & Replace(Trim(Fg1.TextMatrix(Fg1.Row, 2)), "'", "''") & "'", rs)
        If rs.RecordCount <> 0 Then
            MsgBox("ທ່ານ ບໍ່ສາມາດແກ້ໄຂລາຍການນີ້ໄດ້ເພາະມີການປິດບັນຊີແລ້ວ.")
            Exit Sub
        End If

        ' Both flags are set before Frm_Acc_Gen is shown as a maximized child of FrmAP_Main, so
        ' they are already in place when it opens.
        EditActive = True
        Edit_Pro = 1

        Frm_Acc_Gen.MdiParent = FrmAP_Main
        Frm_Acc_Gen.Show()
        Frm_Acc_Gen.WindowState = FormWindowState.Maximized

        Exit Sub
    End Sub

    Private Sub txtac_code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtac_code.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter sets sql2 to a prefix match on ac_code. For example, typing 11 matches 11,
                ' 110 and 1105. It then reloads from page 1 the same way Button14_Click does.
                sql2 = " AND (gen_jn.ac_code LIKE N'" & Replace(txtac_code.Text, "'", "''") & "%' ) "
                P = 1
                PageCnt(StrSQL, ConString, P, 500)
                lblpage_total.Text = "1/" & Last_page
                Me.Enabled = True

        End Select
    End Sub

    Private Sub txtac_code_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtac_code.KeyPress
    End Sub

    Private Sub txtac_code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtac_code.TextChanged
    End Sub

    ''' <summary>
    ''' Prints one voucher: the AP_ACC_Gen header for the certify in grid column 2, joined to its
    ''' book, donor, office details and every gen_jn line with that certify. None of the list filter
    ''' fragments apply here, and no report text objects are set.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Dim StrSql As String
        Dim frmpop As FrmPreview
        Dim ReportClass As CrystalReport_ACC_GEN
        Dim RsTemp As ADODB.Recordset = RSC
        StrSql = " SELECT     dbo.AP_ACC_Gen.*, AP_Donnor.Don_Sym, AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E,      dbo.books.bookname, AP_Office.off_id,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo,      dbo.gen_jn.code_dr, dbo.gen_jn.code_cr, dbo.gen_jn.ac_code, dbo.gen_jn.ac_name,dbo.gen_jn.amount_dr, dbo.gen_jn.amount_cr, dbo.gen_jn.Curr_i,     dbo.gen_jn.Rate_i, dbo.gen_jn.amt_dr, dbo.gen_jn.amt_cr , dbo.gen_jn.Activity_id,dbo.gen_jn.cat_id, gen_jn.amt_USD_dr,gen_jn.amt_USD_cr                     FROM         dbo.AP_ACC_Gen INNER JOIN                      books ON AP_ACC_Gen.Book = books.bookid INNER JOIN      AP_Donnor ON AP_ACC_Gen.don_id = AP_Donnor.Don_ID INNER JOIN      AP_Office ON AP_ACC_Gen.Com_id = AP_Office.off_id INNER JOIN     dbo.gen_jn ON dbo.AP_ACC_Gen.certify = dbo.gen_jn.certify      WHERE  ( AP_ACC_Gen.certify = '" & Replace(Fg1.TextMatrix(Fg1.Row, 2), "'", "''") & "')       "
        LoadRs(StrSql, RSC)
        ' An empty result also covers a voucher that lacks a matching book, donor or office,
        ' because all the joins are inner joins. Either way, the method stops before any preview
        ' opens.
        If RsTemp.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If

        frmpop = New FrmPreview

        ReportClass = New CrystalReport_ACC_GEN

        ReportClass.SetDataSource(RSC)
        ReportClass.Refresh()
        frmpop.ReportViewer.ReportSource = ReportClass
        frmpop.ReportViewer.Zoom(100)
        frmpop.ReportViewer.DisplayGroupTree = False
        frmpop.WindowState = FormWindowState.Maximized
        frmpop.Show()
        RsTemp = Nothing

    End Sub
End Class
