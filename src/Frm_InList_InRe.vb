''' <summary>
''' The list of receipts (AP_Rein) between two dates, opened from the main window's receipt
''' list menu. New opens Frm_RecIn blank; Edit (or a double click) opens it on the chosen
''' receipt through AllUser.SaleID; Delete removes the chosen receipt. Frm_InList_PAYMENT is this
''' list on the payments.
''' </summary>
Public Class Frm_InList_InRe
    Dim rs As ADODB.Recordset
    ' The bills' table.
    Protected Table As String = "AP_Rein"

    ''' <summary>The entry form of a bill.</summary>
    Protected Overridable Function Entry() As Form
        Return Frm_RecIn
    End Function

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    ''' <summary>The dates cover the month of the working date (today when none is set).</summary>
    Private Sub Frm_InList_InRe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim d As Date = If(MWorkSetting = "", Date.Today, CDate(MWorkSetting))
        txtFdate.Value = DateSerial(Year(d), Month(d), 1)
        txtTdate.Value = txtFdate.Value.AddMonths(1).AddDays(-1)
        If AllUser.MDLanguage = 0 Then
            Fg1.FormatString = "ລ/ດ|<ເລກບິນ    |<ວັນທີ          |<ເລກທີ່|<ຜູ້ອະນຸມັດ          |<ໜ່ວຍງານ|<ສະກຸນເງິນ|>ຈຳນວນເງິນ      |>ເປັນເງິນກີບ          |<ໝາຍເຫດ                        "
        Else
            Label1.Text = "From:"
            Label2.Text = "To:"
            Fg1.FormatString = "NO|<Bill no|<Date          |<Refer no|<Approved by    |<Unit|<Currency|>Amount|>Amount LAK        |<Remark                        "
        End If
        LoadData()
    End Sub

    Private Sub LoadData()
        Fg1.Rows = 1
        rs = MDConnection.Query("SELECT " & Table & ".*, AP_Unit.U_name FROM " & Table & " LEFT JOIN AP_Unit ON " & Table & ".Unit_id = AP_Unit.Unit_id " & _
                                " WHERE " & Table & ".Bill_Dt BETWEEN ? AND ? ORDER BY " & Table & ".Bill_ID", Format(txtFdate.Value, "yyyy-MM-dd"), Format(txtTdate.Value, "yyyy-MM-dd"))
        Do While Not rs.EOF
            Fg1.AddItem(rs.AbsolutePosition & vbTab & rs.Fields("Bill_ID").Value.ToString & vbTab & Format(CDate(rs.Fields("Bill_Dt").Value), "dd/MM/yyyy") & vbTab & rs.Fields("Referno").Value.ToString & vbTab & rs.Fields("Phue").Value.ToString & vbTab & rs.Fields("U_name").Value.ToString & vbTab & rs.Fields("Curr").Value.ToString & vbTab & Format(CDbl(rs.Fields("Bill_Amt").Value), "#,##0.00") & vbTab & Format(CDbl(rs.Fields("Bill_Amt_LAK").Value), "#,##0.00") & vbTab & rs.Fields("Remark").Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        LoadData()
    End Sub

    ''' <summary>The entry form reads EditActive and SaleID when it loads, so an open one is closed first.</summary>
    Private Sub OpenEntry(ByVal edit As Boolean)
        If Entry.Visible Then Entry.Close()
        AllUser.EditActive = edit
        Entry.MdiParent = FrmAP_Main
        Entry.Show()
    End Sub

    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNew.Click
        OpenEntry(False)
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        If Fg1.Rows = 1 Or Fg1.Row < 1 Then Exit Sub
        AllUser.SaleID = Fg1.TextMatrix(Fg1.Row, 1)
        OpenEntry(True)
    End Sub

    Private Sub Fg1_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg1.DblClick
        BtnEdit_Click(sender, e)
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        If Fg1.Rows = 1 Or Fg1.Row < 1 Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການ : " & Fg1.TextMatrix(Fg1.Row, 1) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            MDConnection.Query("DELETE FROM " & Table & " WHERE Bill_ID = ?", Fg1.TextMatrix(Fg1.Row, 1))
            LoadData()
        End If
    End Sub
End Class
