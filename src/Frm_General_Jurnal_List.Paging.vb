' Lists general journal entries from gen_jn in the Fg1 grid in pages of 500 rows, shows the lines
' of a selected voucher in Fg2, and sends the same filtered rows to a Crystal report. The WHERE
' clause is assembled from the form fields Sql (year filter) and sql2 (text search) plus the
' AllUser.shr_* fragments, each appended after "where 1=1" and so each expected to begin with AND.
' The search box, the year radio button and Button2 set or clear those fields, reset P to 1 and
' call PageCnt, which records Last_page. PageCnt, Load_item and Button3 all load their queries
' into the shared AllUser.RSC recordset, so each call replaces the rows the previous one left
' there.
Partial Public Class Frm_General_Jurnal_List
    Inherits System.Windows.Forms.Form

    Dim rs As ADODB.Recordset
    Dim Sql As String
    ''' <summary>
    ''' Number of pages for the last PageCnt query; 0 when it returned nothing.
    ''' </summary>
    Dim Last_page As Integer
    Dim StrSQL As String
    Dim ConString As String
    ''' <summary>
    ''' Current one-based page number; PageCnt compares it with Last_page to decide whether the page
    ''' being shown is the last one.
    ''' </summary>
    Dim P As Integer
    ''' <summary>
    ''' Search fragment built from txtIn_no; empty string means no search filter.
    ''' </summary>
    Dim sql2 As String

    Friend WithEvents txtFdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtIn_no As System.Windows.Forms.TextBox
    Friend WithEvents txtTdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Fg1 As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents Fg2 As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents LbTotal As System.Windows.Forms.Label
    Friend WithEvents lblpage_total As System.Windows.Forms.TextBox
    Friend WithEvents txt_Hder As System.Windows.Forms.TextBox
    Friend WithEvents Cmb_Depart_sub As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Fills Fg2 with every gen_jn row whose certify equals the text in column 1 of the current Fg1
    ''' row.
    ''' </summary>
    Private Sub Load_item()
        Dim T1 As ADODB.Recordset
        ' T1 is read after LoadRs as the query result, so this relies on T1 and AllUser.RSC
        ' referring to the same recordset once LoadRs returns.
        T1 = AllUser.RSC

        ' Row 0 is the header, so nothing is loaded for it or for a row whose column 1 is empty;
        ' because Or does not short-circuit, both conditions are always evaluated.
        If Fg1.TextMatrix(Fg1.Row, 1) = "" Or Fg1.Row = 0 Then
            Exit Sub
        Else


            ' Single quotes are doubled so the value stays inside the N'...' literal.
            MDConnection.LoadRs("select * FROM gen_jn WHERE certify=N'" & Replace(Fg1.TextMatrix(Fg1.Row, 1), "'", "''") & "' ", AllUser.RSC)
            If T1.RecordCount <> 0 Then
                Fg2.Rows = 1
                While Not T1.EOF
                    ' Column 0 is the record's AbsolutePosition, so detail lines are numbered 1,
                    ' 2, 3 in query order.
                    Fg2.AddItem(Trim(CStr(T1.AbsolutePosition)) & vbTab & (T1.Fields("code_dr").Value).ToString & vbTab & (T1.Fields("code_cr").Value).ToString & vbTab & _
                    Format((T1.Fields("ac_name").Value).ToString, "") & vbTab & Format(T1.Fields("amount_dr").Value, "#,##0.00") & vbTab & Format(T1.Fields("amount_cr").Value, "#,##0.00") & _
                     vbTab & Format((T1.Fields("Curr_i").Value).ToString, "") & vbTab & Format(T1.Fields("Rate_i").Value, "#,##0.00") & vbTab & _
                    Format(CDbl(T1.Fields("amt_dr").Value), "#,##0.00") & vbTab & Format(CDbl(T1.Fields("amt_cr").Value), "#,##0.00"))

                    T1.MoveNext()

                End While
            Else
                ' With no matching lines, this leaves the header plus one blank row instead of an
                ' empty grid.
                Fg2.Rows = 1
                Fg2.Rows = 2
            End If
            T1 = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Clears both the year filter and the search filter, then reloads the first page of the
    ''' unfiltered list.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Sql = ""
        sql2 = ""
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1" & "/" & Last_page
        Me.Enabled = True
    End Sub


    ''' <summary>
    ''' Paints columns 1 to 7 red on each data row whose column 8 is greater than zero; Val yields 0
    ''' for non-numeric text, so those rows stay uncoloured.
    ''' </summary>
    Private Sub Col()
        Dim i As Integer
        For i = 1 To Fg1.Rows - 1
            If Val(Fg1.TextMatrix(i, 8)) > 0 Then
                Fg1.Col = 1
                Fg1.Row = i
                Fg1.CellForeColor = Color.Red
                Fg1.Col = 2
                Fg1.CellForeColor = Color.Red
                Fg1.Col = 3
                Fg1.CellForeColor = Color.Red
                Fg1.Col = 4
                Fg1.CellForeColor = Color.Red
                Fg1.CellForeColor = Color.Red
                Fg1.Col = 5
                Fg1.CellForeColor = Color.Red
                Fg1.Col = 6
                Fg1.CellForeColor = Color.Red
                Fg1.Col = 7
                Fg1.CellForeColor = Color.Red
                Fg1.Col = 8
                Fg1.Col = 6
                Fg1.CellForeColor = Color.Red
            End If
        Next

    End Sub

    Private Sub txtIn_no_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIn_no.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Matches the typed text anywhere within certify or Referno; e.g. "12" finds
                ' certify "A-1203" as well as Referno "0012".
                sql2 = " AND (gen_jn.certify LIKE N'%" & Replace(txtIn_no.Text, "'", "''") & "%' or  gen_jn.Referno LIKE N'%" & Replace(txtIn_no.Text, "'", "''") & "%') "
                P = 1
                PageCnt(StrSQL, ConString, P, 500)
                lblpage_total.Text = "1" & "/" & Last_page
                Me.Enabled = True
        End Select
    End Sub

    Private Sub txtIn_no_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIn_no.KeyPress
    End Sub

    Private Sub sa()
        Dim T1 As ADODB.Recordset
        Dim sql1 As String

        Fg1.Rows = 1
        T1 = rs
        sql1 = "SELECT dbo.AP_Gen_Account.Bill_ID, dbo.AP_Gen_Account.date_work, dbo.AP_Gen_Account.date_to, dbo.AP_Gen_Account.date_m, dbo.AP_Gen_Account.Supp, dbo.AP_Suppliers.Supp_nmL, dbo.AP_Gen_Account.Stff, dbo.AP_Staffs.Stff_nmL, dbo.AP_Gen_Account.EO, dbo.AP_Gen_Account.RO, dbo.AP_Gen_Account.PO,dbo.AP_Gen_Account.RF  " & _
                " FROM dbo.AP_Gen_Account LEFT OUTER JOIN" & _
                         "  dbo.AP_Suppliers ON dbo.AP_Gen_Account.Supp = dbo.AP_Suppliers.Supp_id LEFT OUTER JOIN" & _
                         "  dbo.AP_Staffs ON dbo.AP_Gen_Account.Stff = dbo.AP_Staffs.Stff_Id " & _
                " " & sql2 & " ORDER BY dbo.AP_Gen_Account.Bill_ID "
        MDConnection.LoadRs(sql1, rs)
        If T1.RecordCount > 0 Then
            While Not T1.EOF
                Fg1.AddItem(CStr(T1.AbsolutePosition) & vbTab & Trim(CStr(rs.Fields("Bill_ID").Value)) & vbTab & Trim((rs.Fields("PO").Value).ToString) & vbTab & _
                                Trim((rs.Fields("RO").Value).ToString) & vbTab & Trim((rs.Fields("EO").Value).ToString) & vbTab & Trim((rs.Fields("RF").Value).ToString) & vbTab & Format(CDate(rs.Fields("date_work").Value), "dd/MM/yyyy") & vbTab _
                                & Format(CDate(rs.Fields("Date_to").Value), "dd/MM/yyyy") & vbTab & Format(((rs.Fields("date_m").Value).ToString & vbTab & rs.Fields("Supp_nmL").Value & vbTab & (rs.Fields("Stff_nmL").Value).ToString), ""))

                T1.MoveNext()
            End While
        End If
        T1 = Nothing
    End Sub

    ''' <summary>
    ''' Prints the currently filtered list using the same Sql, sql2 and shr_* fragments as PageCnt,
    ''' but over all matching rows rather than one page.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Query As String
        Dim frm As FrmPreview

        Dim rptDoc As CrystalReport_General_Jurnal_List
        Dim RS3 As ADODB.Recordset
        Dim rpttxtobj As CrystalDecisions.CrystalReports.Engine.TextObject
        RS3 = AllUser.RSC


        ' Aliases certify as Referno and leaves out the ACC_CODE join used by PageCnt, so the
        ' column set differs from the grid query.
        Query = "SELECT    gen_jn.date_work, gen_jn.book, gen_jn.certify, gen_jn.certify as Referno, gen_jn.cheque_no, gen_jn.descrip, gen_jn.descripe, gen_jn.amount, gen_jn.curr, gen_jn.rate, gen_jn.net_amt,   " & _
                " gen_jn.code_dr, gen_jn.code_cr, gen_jn.ac_code, gen_jn.ac_name, gen_jn.Curr_i, gen_jn.Rate_i, gen_jn.ac_namee, gen_jn.ac_typee, gen_jn.amount_dr, gen_jn.amount_cr, gen_jn.amt_dr,  " & _
                " gen_jn.amt_cr, gen_jn.certis, gen_jn.my_lock, gen_jn.rec_lock, gen_jn.last_update, gen_jn.last_user, gen_jn.pc_nm, gen_jn.descflag, gen_jn.cnt, gen_jn.Cat_ID, gen_jn.Cat_Nm, gen_jn.company,   " & _
                " gen_jn.comp_name, gen_jn.direct, gen_jn.bank_no, gen_jn.don_id, gen_jn.Com_id, gen_jn.cate_id, AP_Donnor.Don_Sym, AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E,   " & _
                " gen_jn.Activity_id,gen_jn.cat_id,AP_Office.off_nm  " & _
                " FROM         gen_jn INNER JOIN   " & _
                " AP_Donnor ON gen_jn.don_id = AP_Donnor.Don_ID INNER JOIN   " & _
                " AP_Office ON gen_jn.Com_id = AP_Office.off_id where 1=1 " & Sql & " " & sql2 & " " & AllUser.shr_cuntry & " " & AllUser.shr_Department & "" & AllUser.shr_section & " ORDER BY  gen_jn.date_work , dbo.gen_jn.certify "




        ' Loads into AllUser.RSC, replacing the recordset the list page was built from; RS3 is
        ' read as the result for the same reason as T1 elsewhere.
        MDConnection.LoadRs(Query, AllUser.RSC)
        If RS3.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")

            Exit Sub
        End If

        frm = New FrmPreview()
        rptDoc = New CrystalReport_General_Jurnal_List()
        ' Text23, Text8 and Text14 are named objects in the report definition; Item throws if a
        ' name is absent from the report.
        rpttxtobj = rptDoc.ReportDefinition.ReportObjects.Item("Text23")
        rpttxtobj.Text = Cmb_Depart.Text
        rpttxtobj = rptDoc.ReportDefinition.ReportObjects.Item("Text8")
        rpttxtobj.Text = Cmb_Depart_sub.Text
        rpttxtobj = rptDoc.ReportDefinition.ReportObjects.Item("Text14")
        ' The heading shows the picker range, which is independent of the Sql filter actually
        ' applied.
        rpttxtobj.Text = "ລາຍງານແຕ່ວັນທີ: " & Format(txtFdate.Value, "dd/MM/yyyy") & " ເຖິງ " & Format(txtTdate.Value, "dd/MM/yyyy")

        ' The report is bound to the shared recordset itself, so the preview shows exactly the
        ' rows just loaded.
        rptDoc.SetDataSource(AllUser.RSC)
        rptDoc.Refresh()
        frm.ReportViewer.ReportSource = rptDoc
        frm.ReportViewer.Zoom(100)
        frm.ReportViewer.DisplayGroupTree = False

        frm.WindowState = FormWindowState.Maximized
        frm.Show()

        RS3 = Nothing

    End Sub

    Private Sub txtIn_no_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIn_no.TextChanged

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

    End Sub

    Private Sub RadioButton14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton14.CheckedChanged

        ' The header text shows the date pickers, while the filter applied below selects the whole
        ' current calendar year from Date.Today.
        txt_Hder.Text = "ແຕ່ວັນທີ " & txtFdate.Value & " - " & txtTdate.Value
        ' Filters to entries dated in the current year, e.g. a year of 2025 produces " AND
        ' YEAR(gen_jn.date_work)='2025'".
        Sql = " AND YEAR(gen_jn.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1" & "/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Loads every matching row, then moves to the requested page and adds up to RowPerPage of them
    ''' to Fg1.
    ''' </summary>
    Public Sub PageCnt(ByVal StrSQL As String, ByVal ConStr As String, ByVal PageNum As Long, ByVal RowPerPage As Integer)
        Dim Query As String
        Dim T1 As ADODB.Recordset
        Dim i As Integer
        Fg1.Rows = 1
        ' Turns the one-based page into a zero-based offset, so page 1 skips no rows.
        PageNum = PageNum - 1
        T1 = AllUser.RSC
        ' Inner joins to AP_Donnor, AP_Office and ACC_CODE drop journal rows that lack a match in
        ' any of those tables.
        Query = "SELECT    gen_jn.date_work, gen_jn.book, gen_jn.certify, gen_jn.Referno, gen_jn.cheque_no, gen_jn.descrip, gen_jn.descripe, gen_jn.amount, gen_jn.curr, gen_jn.rate, gen_jn.net_amt,   " & _
                " gen_jn.code_dr, gen_jn.code_cr, gen_jn.ac_code, gen_jn.ac_name, gen_jn.Curr_i, gen_jn.Rate_i, gen_jn.ac_namee, gen_jn.ac_typee, gen_jn.amount_dr, gen_jn.amount_cr, gen_jn.amt_dr,  " & _
                " gen_jn.amt_cr, gen_jn.certis, gen_jn.my_lock, gen_jn.rec_lock, gen_jn.last_update, gen_jn.last_user, gen_jn.pc_nm, gen_jn.descflag, gen_jn.cnt, gen_jn.Cat_ID, gen_jn.Cat_Nm, gen_jn.company,   " & _
                " gen_jn.comp_name, gen_jn.direct, gen_jn.bank_no, gen_jn.don_id, gen_jn.Com_id, gen_jn.cate_id, AP_Donnor.Don_Sym, AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E,   " & _
                " gen_jn.Activity_id,gen_jn.cat_id,AP_Office.off_nm,AP_Office.off_nmE,ACC_CODE.Name_L,ACC_CODE.Name_E   " & _
                " FROM         gen_jn INNER JOIN   " & _
                " AP_Donnor ON gen_jn.don_id = AP_Donnor.Don_ID INNER JOIN   " & _
                " AP_Office ON gen_jn.Com_id = AP_Office.off_id INNER JOIN   " & _
                " ACC_CODE ON gen_jn.AC_CODE = ACC_CODE.AC_CODE  where 1=1 " & Sql & " " & sql2 & " " & AllUser.shr_cuntry & " " & AllUser.shr_Department & "" & AllUser.shr_section & " ORDER BY  gen_jn.date_work , dbo.gen_jn.certify "
        MDConnection.LoadRs(Query, AllUser.RSC)


        If T1.RecordCount <> 0 Then
            T1.MoveFirst()
            ' Skips earlier pages: page 3 at 500 rows gives PageNum 2 and moves 1000 rows forward,
            ' leaving the cursor on the 1001st record.
            T1.Move(RowPerPage * PageNum)
            ' Page count from the total; with 1234 rows, 1234 Mod 500 = 234, so Last_page =
            ' Int(2.468) + 1 = 3, while exactly 1000 rows gives 2 full pages.
            If Int(T1.RecordCount Mod RowPerPage) = 0 Then
                Last_page = Int(T1.RecordCount / 500)
            Else
                Last_page = (Int(T1.RecordCount / 500)) + 1
                ' On the last partial page only the remainder is read, e.g. 234 rows on page 3 of
                ' 1234, so the loop does not step past EOF.
                If P = Last_page Then
                    RowPerPage = T1.RecordCount Mod RowPerPage
                End If
            End If

            ' Drawing is suspended while rows are added to avoid repainting the grid after each
            ' AddItem.
            Fg1.Redraw = VSFlex8U.RedrawSettings.flexRDNone
            Fg1.Rows = 1
            ' Column 0 is AbsolutePosition, the record's position in the whole result, so page 2
            ' starts numbering at 501.
            For i = 0 To CInt(RowPerPage) - 1
                ' AllUser.Lang True selects the E columns (Name_E, Don_Nm_E, off_nmE); otherwise
                ' ac_name, Don_Nm_L and off_nm are shown.
                If AllUser.Lang = True Then
                    ' Columns 11 and 13 are filled with a literal 0 rather than a field value.
                    Fg1.AddItem(CStr(T1.AbsolutePosition) & vbTab & Format(CDate(AllUser.RSC.Fields("date_work").Value), "dd/MM/yyyy") & vbTab & Trim((AllUser.RSC.Fields("certify").Value).ToString) & vbTab & _
                         Trim((AllUser.RSC.Fields("code_dr").Value).ToString) & vbTab & Trim((AllUser.RSC.Fields("code_cr").Value).ToString) & vbTab & Trim((AllUser.RSC.Fields("Name_E").Value).ToString) & vbTab & Format(CDbl(T1.Fields("amount_dr").Value), "#,##0.00") & vbTab & _
                          Format(CDbl(T1.Fields("amount_cr").Value), "#,##0.00") & vbTab & Trim((AllUser.RSC.Fields("Curr").Value).ToString) & vbTab & Format(CDbl(T1.Fields("Rate").Value), "#,##0.00") & vbTab & _
                          Trim((AllUser.RSC.Fields("Don_Nm_E").Value).ToString) & vbTab & (0) & vbTab & Trim((AllUser.RSC.Fields("Activity_id").Value).ToString) & vbTab & (0) & vbTab & _
                             (T1.Fields("Cat_ID").Value).ToString & vbTab & (T1.Fields("Referno").Value).ToString & vbTab & (T1.Fields("off_nmE").Value).ToString)


                Else
                    Fg1.AddItem(CStr(T1.AbsolutePosition) & vbTab & Format(CDate(AllUser.RSC.Fields("date_work").Value), "dd/MM/yyyy") & vbTab & Trim((AllUser.RSC.Fields("certify").Value).ToString) & vbTab & _
                         Trim((AllUser.RSC.Fields("code_dr").Value).ToString) & vbTab & Trim((AllUser.RSC.Fields("code_cr").Value).ToString) & vbTab & Trim((AllUser.RSC.Fields("ac_name").Value).ToString) & vbTab & Format(CDbl(T1.Fields("amount_dr").Value), "#,##0.00") & vbTab & _
                          Format(CDbl(T1.Fields("amount_cr").Value), "#,##0.00") & vbTab & Trim((AllUser.RSC.Fields("Curr").Value).ToString) & vbTab & Format(CDbl(T1.Fields("Rate").Value), "#,##0.00") & vbTab & _
                          Trim((AllUser.RSC.Fields("Don_Nm_L").Value).ToString) & vbTab & (0) & vbTab & Trim((AllUser.RSC.Fields("Activity_id").Value).ToString) & vbTab & (0) & vbTab & _
                             (T1.Fields("Cat_ID").Value).ToString & vbTab & (T1.Fields("Referno").Value).ToString & vbTab & (T1.Fields("off_nm").Value).ToString)
                End If
                T1.MoveNext()
                Fg1.Redraw = True
                ' The count shown is the number of rows on the current page, not the total across
                ' all pages.
                LbTotal.Text = " ທັງໝົດ" & Fg1.Rows - 1 & " ລາຍການ"

            Next i


            ' Leaves the last added row selected.
            Fg1.Row = Fg1.Rows - 1
            lblpage_total.Text = CStr(P) & "/" & Int(Last_page)
        Else
            ' An empty result leaves a single blank row under the header and reports 0/0 pages.
            Fg1.Rows = 1
            Fg1.Rows = 2
            Last_page = 0
            lblpage_total.Text = "0/0"

            LbTotal.Text = " ທັງໝົດ" & 0 & " ລາຍການ"
        End If
        T1 = Nothing
    End Sub

End Class
