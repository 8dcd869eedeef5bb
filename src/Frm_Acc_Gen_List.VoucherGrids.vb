' Fills the upper grid Fg1 with one row per record, either stock-in orders (LoadData) or
' general-account bills (sa), and fills the lower grid Fg2 with the journal lines of the Fg1 row
' the user clicks. A mouse-up on Fg1 copies the row's cells into the shared AllUser object before
' calling Load_item, so Load_item and Button3_Click both read the selected row together with
' AllUser.OPDate. Query filters live in shared string fields: Sql holds a date or year condition
' and sql2 holds the voucher-number search. P and Last_page hold the paging state passed to and
' shown after PageCnt.
Imports VB = Microsoft.VisualBasic
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports System.Drawing.Printing
Imports ADODB
Partial Public Class Frm_Acc_Gen_List
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtFdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtIn_no As System.Windows.Forms.TextBox
    Friend WithEvents txtTdate As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' Upper list grid; column 2 holds the key that Load_item and Button3_Click match against
    ''' certify, and column 1 becomes AllUser.OPDate.
    ''' </summary>
    Friend WithEvents Fg1 As AxVSFlex8U.AxVSFlexGrid
    ''' <summary>
    ''' Lower grid holding the journal lines of the Fg1 row picked last.
    ''' </summary>
    Friend WithEvents Fg2 As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents lblpage_total As System.Windows.Forms.TextBox
    Friend WithEvents txt_Hder As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Shared recordset that LoadData and sa fill through LoadRs and then walk row by row.
    ''' </summary>
    Dim rs As ADODB.Recordset
    ''' <summary>
    ''' Filter fragment appended to a WHERE clause; LoadData and RadioButton14_CheckedChanged each
    ''' overwrite it, so the last one to run decides its content.
    ''' </summary>
    Dim Sql As String
    Dim Last_page As Integer
    Dim StrSQL As String
    Dim ConString As String
    ''' <summary>
    ''' Current page number; it is reset to 1 before every PageCnt call in this code.
    ''' </summary>
    Dim P As Integer
    ''' <summary>
    ''' Voucher-number search condition built on Enter in txtIn_no and appended by sa to its query.
    ''' </summary>
    Dim sql2 As String
    Dim Book As String

    Private Sub LoadData()

        Fg1.Rows = 1
        ' Dates are written as yyyy-MM-dd so the comparison does not depend on the display format;
        ' BETWEEN includes both end days.
        Sql = " AND in_dt BETWEEN '" & Format(txtFdate.Value, "yyyy-MM-dd") & "' AND '" & Format(txtTdate.Value, "yyyy-MM-dd") & "'  "
        ' The company name has each single quote doubled, so a value such as O'Neil becomes
        ' O''Neil and stays inside the N'...' literal.
        LoadRs("select AP_Stockin_Order.*,AP_Suppliers.Supp_id,AP_Suppliers.Supp_nmL from AP_Stockin_Order LEFT OUTER JOIN AP_Suppliers ON AP_Stockin_Order.Supp_id = AP_Suppliers.Supp_id WHERE In_no<>'' AND  AP_Suppliers.Company=N'" & Replace(AllUser.Company, "'", "''") & "' AND  AP_Stockin_Order.Company=N'" & Replace(AllUser.Company, "'", "''") & "' " & Sql & " order by In_no", rs)

        If rs.RecordCount > 0 Then

            Do While Not rs.EOF
                ' Grid columns are row position, In_no, refer_no, in_dt, PO_No, Supp_id, Supp_nmL,
                ' item_cnt, Bill_Amt, doner, receiver and Used; CDbl on a null item_cnt or
                ' Bill_Amt throws.
                Fg1.AddItem(rs.AbsolutePosition & vbTab & rs.Fields("In_no").Value.ToString & vbTab & Format((rs.Fields("refer_no").Value.ToString), "") & vbTab & Format(rs.Fields("in_dt").Value, "dd/MM/yyyy") & vbTab & Format((rs.Fields("PO_No").Value.ToString), "") & vbTab & Format((rs.Fields("Supp_id").Value.ToString), "") & vbTab & Format((rs.Fields("Supp_nmL").Value.ToString), "") & vbTab & Format(CDbl(rs.Fields("item_cnt").Value), "#,##0.00") & vbTab & Format(CDbl(rs.Fields("Bill_Amt").Value), "#,##0.00") & vbTab & Format((rs.Fields("doner").Value.ToString), "") & vbTab & rs.Fields("receiver").Value.ToString & vbTab & rs.Fields("Used").Value)
                rs.MoveNext()
            Loop
        End If

    End Sub


    Private Sub Fg1_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg1.DblClick
        ' Ignores double-clicks on a row whose key cell is blank or on a grid that holds only its
        ' header row.
        If Fg1.TextMatrix(Fg1.Row, 2) = "" Or Fg1.Rows = 1 Then
        Else
            BtnEdit_Click(sender, e)
        End If

    End Sub


    Private Sub Fg1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles Fg1.MouseUpEvent
        ' The same column-2 key goes into both ChStockin and SaleID, and these assignments must
        ' come before Load_item, which reads OPDate.
        AllUser.ChStockin = Fg1.TextMatrix(Fg1.Row, 2)
        AllUser.SaleID = Fg1.TextMatrix(Fg1.Row, 2)
        AllUser.OPDate = Fg1.TextMatrix(Fg1.Row, 1)
        AllUser.Com_pany = Fg1.TextMatrix(Fg1.Row, 9)
        Load_item()
    End Sub

    Private Sub Fg1_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg1.SelChange


    End Sub
    Private Sub Load_item()


        ' Row 0 is the header and a blank column 1 means no data row is selected, so nothing is
        ' loaded.
        If Fg1.TextMatrix(Fg1.Row, 1) = "" Or Fg1.Row = 0 Then
            Exit Sub
        End If

        ' rst is taken before LoadRs runs and is the recordset the loop below walks.
        Dim rst As ADODB.Recordset = AllUser.RSC
        ' Lines are matched on certify equal to the row's column 2 and on the year of OPDate, so
        ' CDate must be able to parse that cell or the call throws.
        LoadRs("select gen_jn.*,ACC_CODE.Name_E FROM gen_jn INNER JOIN    ACC_CODE ON gen_jn.ac_code = ACC_CODE.ac_code " & _
               " WHERE certify=N'" & Replace(Fg1.TextMatrix(Fg1.Row, 2), "'", "''") & "'  and year(gen_jn.date_work)='" & Format(CDate(AllUser.OPDate), "yyyy") & "'  order by cnt ", AllUser.RSC)

        If Not rst.RecordCount = 0 Then
            ' Fg2 is cleared only when lines exist; the header row stays.
            Fg2.Rows = 1
            Do While Not rst.EOF
                ' AllUser.Lang chooses the account name column: Name_E from ACC_CODE when true,
                ' otherwise ac_name from gen_jn.
                If AllUser.Lang = True Then
                    Fg2.AddItem(rst.AbsolutePosition & vbTab & rst.Fields("code_dr").Value.ToString & vbTab & rst.Fields("code_cr").Value.ToString & vbTab & Format(rst.Fields("Name_E").Value.ToString, "") & vbTab & Format(rst.Fields("amount_dr").Value, "#,##0.00") & vbTab & Format(rst.Fields("amount_cr").Value, "#,##0.00") & vbTab & Format(rst.Fields("Activity_id").Value.ToString, "") & vbTab & Format(rst.Fields("cat_id").Value.ToString, "") & vbTab & Format(rst.Fields("Curr_i").Value.ToString, "") & vbTab & Format(rst.Fields("Rate_i").Value, "#,##0.00") & vbTab & Format(CDbl(rst.Fields("amt_dr").Value), "#,##0.00") & vbTab & Format(CDbl(rst.Fields("amt_cr").Value), "#,##0.00") & vbTab & Format(rst.Fields("Referno_Item").Value.ToString, ""))

                Else
                    Fg2.AddItem(rst.AbsolutePosition & vbTab & rst.Fields("code_dr").Value.ToString & vbTab & rst.Fields("code_cr").Value.ToString & vbTab & Format(rst.Fields("ac_name").Value.ToString, "") & vbTab & Format(rst.Fields("amount_dr").Value, "#,##0.00") & vbTab & Format(rst.Fields("amount_cr").Value, "#,##0.00") & vbTab & Format(rst.Fields("Activity_id").Value.ToString, "") & vbTab & Format(rst.Fields("cat_id").Value.ToString, "") & vbTab & Format(rst.Fields("Curr_i").Value.ToString, "") & vbTab & Format(rst.Fields("Rate_i").Value, "#,##0.00") & vbTab & Format(CDbl(rst.Fields("amt_dr").Value), "#,##0.00") & vbTab & Format(CDbl(rst.Fields("amt_cr").Value), "#,##0.00") & vbTab & Format(rst.Fields("Referno_Item").Value.ToString, ""))
                End If

                ' The lock test runs once per line, so only the last line's my_lock sets the final
                ' state. For example, an Admin with lines locked 0 then 1 ends with Button11
                ' disabled and ToolStripMenuItem38 visible.
                If AllUser.MD_STUSER = "Admin" Then
                    If CDbl(rst.Fields("my_lock").Value) = 1 Then
                        Button11.Enabled = False
                        ToolStripMenuItem38.Visible = True
                    Else
                        ToolStripMenuItem38.Visible = False
                        Button11.Enabled = True

                    End If
                Else
                    ' For a user who is not Admin, both branches leave Button11 disabled and the
                    ' menu item hidden.
                    If CDbl(rst.Fields("my_lock").Value) = 1 Then

                        Button11.Enabled = False
                        ToolStripMenuItem38.Visible = False
                    Else
                        ToolStripMenuItem38.Visible = False
                        Button11.Enabled = False


                    End If


                End If
                rst.MoveNext()
            Loop
        Else
            ' With no lines, the grid is cut to the header and then given one blank row; the
            ' button and menu states are left as they were.
            Fg2.Rows = 1
            Fg2.Rows = 2
        End If

    End Sub



    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Button9_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Paints columns 1 to 7 red on every Fg1 row whose column 8 parses above zero; CDbl on a blank
    ''' column 8 throws.
    ''' </summary>
    Private Sub Col()
        Dim I As Integer
        For I = 1 To Fg1.Rows - 1
            If CDbl(Fg1.TextMatrix(I, 8)) > 0 Then
                Fg1.Col = 1
                ' CellForeColor applies to the cell at the current Row and Col, so moving the
                ' cursor this way leaves the selection on the last cell painted.
                Fg1.Row = I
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
                ' The typed text is wrapped in % wildcards with quotes doubled, so typing 12
                ' matches any certify containing 12.
                sql2 = " AND AP_ACC_Gen.certify LIKE N'%" & Replace(txtIn_no.Text, "'", "''") & "%' "
                P = 1
                ' Paging restarts at page 1, and the label then shows 1 over whatever Last_page
                ' holds afterwards.
                PageCnt(StrSQL, ConString, P, 500)
                lblpage_total.Text = "1/" & Last_page
                Me.Enabled = True
        End Select


    End Sub

    Private Sub txtIn_no_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIn_no.KeyPress

    End Sub
    Private Sub sa()
        Fg1.Rows = 1
        ' rscom is taken before LoadRs runs; the loop advances rscom but reads its fields through
        ' rs.
        Dim rscom As ADODB.Recordset = rs
        ' sql2 is appended directly after the AP_Staffs join condition and before ORDER BY, so its
        ' text continues that ON clause.
        Dim strsql As String = "SELECT dbo.AP_Gen_Account.Bill_ID, dbo.AP_Gen_Account.date_work, dbo.AP_Gen_Account.date_to, dbo.AP_Gen_Account.date_m, dbo.AP_Gen_Account.Supp, dbo.AP_Suppliers.Supp_nmL, dbo.AP_Gen_Account.Stff, dbo.AP_Staffs.Stff_nmL, dbo.AP_Gen_Account.EO, dbo.AP_Gen_Account.RO, dbo.AP_Gen_Account.PO,dbo.AP_Gen_Account.RF  " & _
                 " FROM dbo.AP_Gen_Account LEFT OUTER JOIN " & _
                 " dbo.AP_Suppliers ON dbo.AP_Gen_Account.Supp = dbo.AP_Suppliers.Supp_id LEFT OUTER JOIN " & _
                 " dbo.AP_Staffs ON dbo.AP_Gen_Account.Stff = dbo.AP_Staffs.Stff_Id  " & sql2 & " ORDER BY dbo.AP_Gen_Account.Bill_ID "
        LoadRs(strsql, rs)
        If rscom.RecordCount > 0 Then

            Do While Not rscom.EOF
                ' CDate throws on a null date_work or Date_to. date_m, Supp_nmL and Stff_nmL are
                ' joined with tabs before being passed through Format as one string.
                Fg1.AddItem(rscom.AbsolutePosition & vbTab & VB.Trim(rs.Fields("Bill_ID").Value) & vbTab & VB.Trim(rs.Fields("PO").Value.ToString) & vbTab & VB.Trim(rs.Fields("RO").Value.ToString) & vbTab & VB.Trim(rs.Fields("EO").Value.ToString) & vbTab & VB.Trim(rs.Fields("RF").Value.ToString) & vbTab & Format(CDate(rs.Fields("date_work").Value), "dd/MM/yyyy") & vbTab & Format(CDate(rs.Fields("Date_to").Value), "dd/MM/yyyy") & vbTab & Format(rs.Fields("date_m").Value.ToString & vbTab & rs.Fields("Supp_nmL").Value & vbTab & rs.Fields("Stff_nmL").Value.ToString, ""))
                rscom.MoveNext()
            Loop
        End If
    End Sub
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim strSQLS As String
        ' AllUser.mformat is placed into the SELECT list as raw SQL, exposed to the report as
        ' column mformat.
        strSQLS = " SELECT  " & AllUser.mformat & "  as mformat  ,  " & _
                " dbo.AP_ACC_Gen.*,       " & _
                " dbo.books.bookname," & _
               " AP_Office.off_id,dbo.AP_Office.off_nm," & _
                "  dbo.AP_Office.off_StrtL," & _
                " dbo.AP_Office.off_NoL," & _
                "      dbo.AP_Office.off_VillageL," & _
                " dbo.AP_Office.Off_DistL," & _
                " dbo.AP_Office.Off_ProvL ," & _
                " dbo.AP_Office.Tel," & _
                " dbo.AP_Office.Fax," & _
                " dbo.AP_Office.com_logo,     " & _
               " dbo.gen_jn.code_dr," & _
               " dbo.gen_jn.code_cr," & _
               " dbo.gen_jn.ac_code," & _
               " dbo.gen_jn.ac_name," & _
                "dbo.gen_jn.amount_dr," & _
                " dbo.gen_jn.amount_cr," & _
                " dbo.gen_jn.Curr_i," & _
                "     dbo.gen_jn.Rate_i," & _
                " dbo.gen_jn.amt_dr," & _
                " dbo.gen_jn.amt_cr ," & _
                " dbo.gen_jn.Activity_id," & _
                "dbo.gen_jn.cat_id," & _
                " gen_jn.amt_USD_dr,gen_jn.amt_USD_cr                    " & _
                " FROM         dbo.AP_ACC_Gen INNER JOIN " & _
                  "                     books ON AP_ACC_Gen.Book = books.bookid  INNER JOIN " & _
                "     AP_Office ON AP_ACC_Gen.Com_id = AP_Office.off_id INNER JOIN " & _
                "    dbo.gen_jn ON dbo.AP_ACC_Gen.certify = dbo.gen_jn.certify     " & _
               " WHERE  ( AP_ACC_Gen.certify = '" & Replace(Fg1.TextMatrix(Fg1.Row, 2), "'", "''") & "'   " & _
                "and year(AP_ACC_Gen.date_work)='" & Format(CDate(AllUser.OPDate), "yyyy") & "'  " & _
               "    )       "

        Dim rscom As ADODB.Recordset = AllUser.RSC
        LoadRs(strSQLS, AllUser.RSC)
        ' An empty result shows a message and no preview window opens.
        If rscom.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If
        Dim R As New FrmPreview
        Dim RIS As New CrystalReport_ACC_GEN
        ' The report is bound to the recordset just filled, then shown maximised at 100% zoom with
        ' the group tree hidden.
        RIS.SetDataSource(AllUser.RSC)
        RIS.Refresh()
        R.ReportViewer.ReportSource = RIS
        R.ReportViewer.Zoom(100)
        R.ReportViewer.DisplayGroupTree = False
        R.WindowState = FormWindowState.Maximized
        R.Show()
        rscom = Nothing
    End Sub

    Private Sub txtIn_no_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIn_no.TextChanged

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

    End Sub


    Private Sub RadioButton14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton14.CheckedChanged


        ' Header text shows the range from the two date pickers, while the filter set next uses
        ' the current calendar year instead.
        txt_Hder.Text = "ແຕ່ວັນທີ " & txtFdate.Value & " - " & txtTdate.Value
        ' CheckedChanged fires on both checking and unchecking, so this resets Sql and the paging
        ' either way.
        Sql = " AND YEAR(AP_Gen_Account.date_work)='" & VB.Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True


    End Sub
End Class
