' Shows opening-balance rows in a grid 500 at a time, keeping each filter as an SQL fragment in a
' form field. The account-code box and the month radio buttons store their fragment in sql2 or
' Sql, set P to 1 and call PageCnt. PageCnt rebuilds the whole query, reloads RSC through LoadRs,
' skips to the page and fills Fg1. The navigation buttons only move P and call PageCnt again.
' Button3 runs the same query without paging and passes RSC to one of two Crystal reports shown in
' FrmPreview, while PageCnt2 and sa fill the grid from an AP_Gen_Account query instead.
Partial Public Class Frm_Opening_List
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtIn_no As System.Windows.Forms.TextBox
    Friend WithEvents Fg1 As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents LbTotal As System.Windows.Forms.Label
    Friend WithEvents lblpage_total As System.Windows.Forms.TextBox
    Friend WithEvents txt_Hder As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Shared query state: Sql holds the month filter, sql2 the account-code filter, P the current
    ''' 1-based page and Last_page the page count from the latest PageCnt or PageCnt2 run.
    ''' </summary>
    Dim rs As ADODB.Recordset
    Dim Sql As String
    Dim Last_page As Integer
    Dim StrSQL As String
    Dim ConString As String
    Dim P As Integer
    Dim sql2 As String

    Private Sub txtIn_no_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIn_no.KeyPress
        ' KeyPress fires before the typed key reaches the box, so this fragment uses the old text;
        ' TextChanged rebuilds it with the new text right after.
        sql2 = " AND Opening.acc_code LIKE N'%" + Replace(txtIn_no.Text, "'", "''") + "%'  "
        P = 1
        Call PageCnt(StrSQL, ConString, P, 500)
        ' Replaces the page label PageCnt set, always showing page 1 of the newly computed count.
        lblpage_total.Text = "1" & "/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Queries AP_Gen_Account with its supplier and staff names (left joins, so bills without a
    ''' match still appear), appends the account filter and lists every returned row in Fg1 after
    ''' the header.
    ''' </summary>
    Private Sub sa()
        Dim str As String
        ' Rows = 1 keeps only the header row, so earlier results are cleared before rows are
        ' added.
        Fg1.Rows = 1
        Dim R As ADODB.Recordset = rs
        str = "SELECT dbo.AP_Gen_Account.Bill_ID, dbo.AP_Gen_Account.date_work, dbo.AP_Gen_Account.date_to, dbo.AP_Gen_Account.date_m, " & _
                  "dbo.AP_Gen_Account.Supp, dbo.AP_Suppliers.Supp_nmL, dbo.AP_Gen_Account.Stff, dbo.AP_Staffs.Stff_nmL, dbo.AP_Gen_Account.EO, " & _
                  "dbo.AP_Gen_Account.RO, dbo.AP_Gen_Account.PO,dbo.AP_Gen_Account.RF  " & _
                  " FROM dbo.AP_Gen_Account LEFT OUTER JOIN " & _
                  " dbo.AP_Suppliers ON dbo.AP_Gen_Account.Supp = dbo.AP_Suppliers.Supp_id LEFT OUTER JOIN " & _
                  " dbo.AP_Staffs ON dbo.AP_Gen_Account.Stff = dbo.AP_Staffs.Stff_Id  " & sql2 & " ORDER BY dbo.AP_Gen_Account.Bill_ID "
        LoadRs(str, rs)

        If R.RecordCount > 0 Then

            Do While Not R.EOF
                ' The first column is the ADO AbsolutePosition, the 1-based position of the record
                ' in the result.
                Fg1.AddItem(R.AbsolutePosition & vbTab & Trim(rs!Bill_ID) & vbTab & Trim(rs!PO.ToString) & vbTab & Trim(rs!RO.ToString) & vbTab & Trim(rs!EO.ToString) & vbTab & Trim(rs!RF.ToString) & vbTab & Format(CDate(rs!date_work), "dd/MM/yyyy") & vbTab & Format(CDate(rs!Date_to), "dd/MM/yyyy") & vbTab & Format(rs!date_m.ToString & vbTab & rs!Supp_nmL & Chr(9) & rs!Stff_nmL.ToString, ""))
                R.MoveNext()
            Loop
        End If
        R = Nothing
    End Sub

    ''' <summary>
    ''' Builds the report data with the same filters as PageCnt but no paging, sorted by account
    ''' then office, and opens it in a maximized preview window.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' A component code of "00" means no office filter.
        If txt_Component_id.Text = "00" Then
            S_code = ""
        Else
            ' Compares the first Len(code) characters of com_ID with the code, so code "01" keeps
            ' every office whose ID starts with "01".
            S_code = "  and  left(Opening.com_ID,'" & Len(txt_Component_id.Text) & "')>='" & Replace(txt_Component_id.Text, "'", "''") & "' and  left(Opening.com_ID,'" & Len(txt_Component_id.Text) & "')<='" & Replace(txt_Component_id.Text, "'", "''") & "'    "
        End If
        Dim R As ADODB.Recordset = RSC

        Dim Str As String = " SELECT     Opening.*, ACC_CODE.Name_L, ACC_CODE.Name_E,          AP_Office.off_id, AP_Office.off_nm, AP_Office.off_nmE      " & _
        "FROM         Opening INNER JOIN       ACC_CODE ON Opening.acc_code = ACC_CODE.AC_CODE INNER JOIN      AP_Office ON Opening.com_ID = AP_Office.off_id   where 1=1 " & Sql & " " & sql2 & "  " & shr_Department & " " & S_code & "   ORDER BY  dbo.Opening.acc_code ,   dbo.Opening.com_id"
        LoadRs(Str, RSC)

        ' Stops with a message box when nothing matches, before any report is created.
        If R.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Return
        End If
        Dim frm As New FrmPreview
        ' Codes shorter than 6 characters use CrystalReport_Opening_list; longer codes use the
        ' _ALL report. Both set the same two text objects and data source.
        If Len(txt_Component_id.Text) < 6 Then
            Dim rpt As New CrystalReport_Opening_list
            Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
            txt = rpt.ReportDefinition.ReportObjects("Text5")
            txt.Text = Me.Cmb_Component.Text

            txt = rpt.ReportDefinition.ReportObjects("Text14")
            ' Text14 gets a fixed label plus the month and year of DT_year1 in MM/yyyy form.
            txt.Text = "ລາຍງານປະຈໍາເດືອນ: " & Format(DT_year1.Value, "MM/yyyy")

            rpt.SetDataSource(RSC)
            rpt.Refresh()
            frm.ReportViewer.ReportSource = rpt
            frm.ReportViewer.Zoom(100)
            frm.ReportViewer.DisplayGroupTree = False
            frm.WindowState = FormWindowState.Maximized
            frm.Show()
        Else
            Dim rpt As New CrystalReport_Opening_list_ALL
            Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
            txt = rpt.ReportDefinition.ReportObjects("Text5")
            txt.Text = Me.Cmb_Component.Text

            txt = rpt.ReportDefinition.ReportObjects("Text14")
            txt.Text = "ລາຍງານປະຈໍາເດືອນ: " & Format(DT_year1.Value, "MM/yyyy")

            rpt.SetDataSource(RSC)
            rpt.Refresh()
            frm.ReportViewer.ReportSource = rpt
            frm.ReportViewer.Zoom(100)
            frm.ReportViewer.DisplayGroupTree = False
            frm.WindowState = FormWindowState.Maximized
            frm.Show()
        End If
        R = Nothing
    End Sub

    Private Sub txtIn_no_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIn_no.TextChanged
        ' Doubling each apostrophe keeps the typed text inside the N'...' literal, and the
        ' surrounding % signs match the text anywhere in acc_code.
        sql2 = " AND Opening.acc_code LIKE N'%" + Replace(txtIn_no.Text, "'", "''") + "%' "
        ' Clearing the box drops the account filter entirely rather than matching LIKE '%%'.
        If txtIn_no.Text = "" Then sql2 = ""
        P = 1
        Call PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1" & "/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
    End Sub

    ''' <summary>
    ''' Loads the full filtered result, moves to the first record of page PageNum and adds at most
    ''' RowPerPage rows to Fg1. It then updates the page and total labels and calls sum_amt.
    ''' </summary>
    Sub PageCnt(ByVal StrSQL As String, ByVal ConStr As String, ByVal PageNum As Long, ByVal RowPerPage As Integer)
        Dim i As Integer
        If txt_Component_id.Text = "00" Then
            S_code = ""
        Else
            S_code = "  and  left(Opening.com_ID,'" & Len(txt_Component_id.Text) & "')='" & Replace(txt_Component_id.Text, "'", "''") & "'   "
        End If
        Fg1.Rows = 1
        ' PageNum becomes 0-based so the skip is RowPerPage * (page - 1).
        PageNum = PageNum - 1
        Dim R As ADODB.Recordset = RSC
        Dim Str As String = " SELECT     Opening.*, ACC_CODE.Name_L, ACC_CODE.Name_E,          AP_Office.off_id, AP_Office.off_nm, AP_Office.off_nmE      " & _
        "FROM         Opening INNER JOIN       ACC_CODE ON Opening.acc_code = ACC_CODE.AC_CODE INNER JOIN      AP_Office ON Opening.com_ID = AP_Office.off_id   where 1=1 " & Sql & " " & sql2 & "   " & shr_Department & " " & S_code & "   ORDER BY  dbo.Opening.com_id  , dbo.Opening.acc_code   "
        LoadRs(Str, RSC)
        If R.RecordCount <> 0 Then
            R.MoveFirst()
            ' Skips whole pages: page 3 with 500 rows per page starts at record 1001.
            R.Move(RowPerPage * PageNum)
            ' Page count worked for 1234 rows: 1234 Mod 500 = 234, so Last_page = Int(2.468) + 1 =
            ' 3. With 1000 rows the remainder is 0 and Last_page = 2.
            If Int(R.RecordCount Mod RowPerPage) = 0 Then
                Last_page = Int(R.RecordCount / (500))
            Else
                Last_page = Int(R.RecordCount / (500)) + 1
                ' On the last partial page the loop is cut to the remainder, 234 rows in the
                ' example, so it does not read past the last record. This compares the field P,
                ' not PageNum.
                If P = Last_page Then RowPerPage = R.RecordCount Mod RowPerPage
            End If
            ' Grid repainting stays off while rows are added, then is turned back on inside the
            ' loop.
            Fg1.Redraw = VSFlex8U.RedrawSettings.flexRDNone
            Fg1.Rows = 1
            For i = 0 To RowPerPage - 1
                ' Lang = True shows acc_name and the English office name off_nmE; otherwise Name_L
                ' and off_nm are shown.
                If Lang = True Then
                    ' The debit, credit and rate columns are converted to Double and shown with
                    ' thousands separators and two decimals; the twelfth column is always 0.
                    Fg1.AddItem(R.AbsolutePosition & vbTab & Trim(RSC!Bill_Auto.ToString) & vbTab & Format(CDate(RSC!date_work), "dd/MM/yyyy") & vbTab & Trim(RSC!acc_code.ToString) & vbTab & Trim(RSC!acc_name.ToString) & vbTab & Format(CDbl(R!amount_dr), "#,##0.00") & vbTab & Format(CDbl(R!amount_cr), "#,##0.00") & vbTab & Trim(RSC!Curr_i.ToString) & vbTab & Format(CDbl(R!Rate_i), "#,##0.00") & vbTab & Format(CDbl(R!amt_dr), "#,##0.00") & vbTab & Format(CDbl(R!amt_cr), "#,##0.00") & vbTab & 0 & vbTab & Trim(RSC!com_id.ToString) & vbTab & Trim(RSC!off_nmE.ToString))
                    R.MoveNext()
                Else
                    Fg1.AddItem(R.AbsolutePosition & vbTab & Trim(RSC!Bill_Auto.ToString) & vbTab & Format(CDate(RSC!date_work), "dd/MM/yyyy") & vbTab & Trim(RSC!acc_code.ToString) & vbTab & Trim(RSC!Name_L.ToString) & vbTab & Format(CDbl(R!amount_dr), "#,##0.00") & vbTab & Format(CDbl(R!amount_cr), "#,##0.00") & vbTab & Trim(RSC!Curr_i.ToString) & vbTab & Format(CDbl(R!Rate_i), "#,##0.00") & vbTab & Format(CDbl(R!amt_dr), "#,##0.00") & vbTab & Format(CDbl(R!amt_cr), "#,##0.00") & vbTab & 0 & vbTab & Trim(RSC!com_id.ToString) & vbTab & Trim(RSC!off_nm.ToString))
                    R.MoveNext()
                End If

                Fg1.Redraw = CType(-1, VSFlex8U.RedrawSettings)
                LbTotal.Text = " ທັງໝົດ" & Fg1.Rows - 1 & " ລາຍການ"
            Next
            ' Selects the last grid row after the page is filled.
            Fg1.Row = Fg1.Rows - 1
            lblpage_total.Text = CStr(P) & "/" & CStr(Int(Last_page))
        Else
            ' With no records the grid keeps its header plus one empty row, the page label reads
            ' 0/0 and Last_page is 0, so the next-page button does nothing.
            Fg1.Rows = 1
            Fg1.Rows = 2
            Last_page = 0
            lblpage_total.Text = "0/0"
            LbTotal.Text = " ທັງໝົດ" & 0 & " ລາຍການ"
        End If
        R = Nothing
        sum_amt()
    End Sub

    ''' <summary>
    ''' Uses the same paging arithmetic as PageCnt but for an AP_Gen_Account query filtered only by
    ''' Sql and sorted by date_work. It does not set Last_page to 0 when the result is empty and
    ''' does not call sum_amt.
    ''' </summary>
    Sub PageCnt2(ByVal StrSQL As String, ByVal ConStr As String, ByVal PageNum As Long, ByVal RowPerPage As Integer)
        Dim i As Integer
        Fg1.Rows = 1
        PageNum = PageNum - 1
        Dim R As ADODB.Recordset = RSC
        Dim Str As String = "SELECT dbo.AP_Gen_Account.Bill_ID, dbo.AP_Gen_Account.date_work,dbo.AP_Gen_Account.RF, dbo.AP_Gen_Account.date_to, dbo.AP_Gen_Account.date_m, " & _
             "dbo.AP_Gen_Account.Supp, dbo.AP_Suppliers.Supp_nmL, dbo.AP_Gen_Account.Stff, dbo.AP_Staffs.Stff_nmL, dbo.AP_Gen_Account.EO, " & _
             "dbo.AP_Gen_Account.RO, dbo.AP_Gen_Account.PO, dbo.AP_Suppliers.Chk1  " & _
             "FROM dbo.AP_Gen_Account LEFT OUTER JOIN  dbo.AP_Suppliers ON dbo.AP_Gen_Account.Supp = dbo.AP_Suppliers.Supp_id LEFT OUTER JOIN " & _
             " dbo.AP_Staffs ON dbo.AP_Gen_Account.Stff = dbo.AP_Staffs.Stff_Id where 1=1 " & Sql & "  ORDER BY dbo.AP_Gen_Account.date_work "
        LoadRs(Str, RSC)
        If R.RecordCount <> 0 Then
            R.MoveFirst()
            R.Move(RowPerPage * PageNum)
            If Int(R.RecordCount Mod RowPerPage) = 0 Then
                Last_page = Int(R.RecordCount / (500))
            Else
                Last_page = Int(R.RecordCount / (500)) + 1
                ' As in PageCnt, the last partial page shrinks the loop to the remainder of
                ' RecordCount Mod RowPerPage.
                If P = Last_page Then RowPerPage = R.RecordCount Mod RowPerPage
            End If
            Fg1.Redraw = VSFlex8U.RedrawSettings.flexRDNone
            Fg1.Rows = 1
            For i = 0 To RowPerPage - 1

                Fg1.AddItem(R.AbsolutePosition & vbTab & Trim(RSC!Bill_ID) & vbTab & Trim(RSC!PO.ToString) & vbTab & Trim(RSC!RO.ToString) & vbTab & Trim(RSC!EO.ToString) & vbTab & Trim(RSC!RF.ToString) & vbTab & Format(CDate(RSC!date_work), "dd/MM/yyyy") & vbTab & Format(CDate(RSC!Date_to), "dd/MM/yyyy") & vbTab & Format(RSC!date_m.ToString & vbTab & RSC!Supp_nmL & Chr(9) & RSC!Stff_nmL.ToString, ""))
                R.MoveNext()
                Fg1.Redraw = CType(-1, VSFlex8U.RedrawSettings)
                LbTotal.Text = " ທັງໝົດ" & Fg1.Rows - 1 & " ລາຍການ"
            Next
            Fg1.Row = Fg1.Rows - 1
            lblpage_total.Text = CStr(P) & "/" & CStr(Int(Last_page))
        Else
            Fg1.Rows = 1
            Fg1.Rows = 2
            lblpage_total.Text = "0/0"
            LbTotal.Text = " ທັງໝົດ" & Fg1.Rows - 1 & " ລາຍການ"
        End If
        R = Nothing
    End Sub


    ''' <summary>
    ''' Jumps to page 1.
    ''' </summary>
    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        P = 1
        Call PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1" & "/" & Last_page
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Previous page; does nothing when already on page 1.
        If P = 1 Then Exit Sub Else P = P - 1
        Call PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = CStr(P) & "/" & CStr(Last_page)
    End Sub

    Private Sub Button7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Next page; does nothing once P reaches Last_page, which also covers Last_page = 0.
        If P >= Last_page Then Exit Sub Else P = P + 1
        Call PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = CStr(P) & "/" & CStr(Last_page)
    End Sub

    Private Sub Button8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' Jumps to the last page computed by the previous PageCnt run.
        P = Last_page
        Call PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = CStr(Last_page) & "/" & CStr(Last_page)
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 1"
        ' Each month button filters date_work to that month of the current calendar year, taken
        ' from Today, and reloads from page 1.
        Sql = "AND MONTH (AP_Gen_Account.date_work)='01' AND YEAR(AP_Gen_Account.date_work)='" & Year(Today) & "'"
        P = 1
        Call PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1" & "/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 2"
        ' Same pattern as RadioButton1 with month '02'.
        Sql = "AND MONTH (AP_Gen_Account.date_work)='02' AND YEAR(AP_Gen_Account.date_work)='" & Year(Today) & "'"
        P = 1
        Call PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1" & "/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 3"
        ' Same pattern with month '03'.
        Sql = "AND MONTH (AP_Gen_Account.date_work)='03' AND YEAR(AP_Gen_Account.date_work)='" & Year(Today) & "'"
        P = 1
        Call PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1" & "/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 4"
        ' Same pattern with month '04'.
        Sql = "AND MONTH (AP_Gen_Account.date_work)='04' AND YEAR(AP_Gen_Account.date_work)='" & Year(Today) & "'"
        P = 1
        Call PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1" & "/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 5"
        ' Same pattern with month '05'.
        Sql = "AND MONTH (AP_Gen_Account.date_work)='05' AND YEAR(AP_Gen_Account.date_work)='" & Year(Today) & "'"
        P = 1
        Call PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1" & "/" & Last_page
        Me.Enabled = True
    End Sub
End Class
