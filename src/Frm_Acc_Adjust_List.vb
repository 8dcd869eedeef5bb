Imports ADODB

''' <summary>
''' The daily list of adjustment vouchers (AP_ACC_Adjust) of a period. A click on a row hands its
''' number and date on through AllUser.SaleID and AllUser.OPDate; Edit or a double click reopens
''' that voucher in Frm_Acc_Adjust, New opens an empty one.
''' </summary>
Public Class Frm_Acc_Adjust_List
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The two pickers bound the period. LoadData sends them as yyyy-MM-dd text to a BETWEEN
    ''' filter, so vouchers on both end dates are included.
    ''' </summary>
    Friend WithEvents txtFdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtTdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Fg1 As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents BtnAddNew As System.Windows.Forms.Button
    Friend WithEvents BtnEdit As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LbTotal As System.Windows.Forms.Label

    Public Sub New()
        Me.txtFdate = New System.Windows.Forms.DateTimePicker()
        Me.txtTdate = New System.Windows.Forms.DateTimePicker()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Fg1 = New AxVSFlex8U.AxVSFlexGrid()
        Me.BtnAddNew = New System.Windows.Forms.Button()
        Me.BtnEdit = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.LbTotal = New System.Windows.Forms.Label()
        ' The ActiveX grid is set up between BeginInit and EndInit, so its initialization waits
        ' until all of its properties are assigned.
        CType(Me.Fg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.txtFdate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.txtFdate.Location = New System.Drawing.Point(5, 8) : Me.txtFdate.Size = New System.Drawing.Size(130, 30)
        Me.txtTdate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.txtTdate.Location = New System.Drawing.Point(140, 8) : Me.txtTdate.Size = New System.Drawing.Size(130, 30)
        Me.Button4.Location = New System.Drawing.Point(275, 6) : Me.Button4.Size = New System.Drawing.Size(95, 30) : Me.Button4.Text = "ຄົ້ນຫາ"
        Me.BtnAddNew.Location = New System.Drawing.Point(400, 6) : Me.BtnAddNew.Size = New System.Drawing.Size(95, 30) : Me.BtnAddNew.Text = "ເພີ່ມໃໝ່"
        Me.BtnEdit.Location = New System.Drawing.Point(500, 6) : Me.BtnEdit.Size = New System.Drawing.Size(95, 30) : Me.BtnEdit.Text = "ແກ້ໄຂ"
        Me.Button1.Location = New System.Drawing.Point(600, 6) : Me.Button1.Size = New System.Drawing.Size(95, 30) : Me.Button1.Text = "ປິດ"
        Me.LbTotal.Location = New System.Drawing.Point(710, 10) : Me.LbTotal.Size = New System.Drawing.Size(200, 26)
        ' Anchoring the grid on all four sides makes it grow with the form, while the buttons and
        ' label stay at the top left.
        Me.Fg1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Fg1.Location = New System.Drawing.Point(5, 45) : Me.Fg1.Size = New System.Drawing.Size(1080, 520) : Me.Fg1.Name = "Fg1"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtFdate, Me.txtTdate, Me.Button4, Me.BtnAddNew, Me.BtnEdit, Me.Button1, Me.LbTotal, Me.Fg1})
        Me.ClientSize = New System.Drawing.Size(1090, 570)
        Me.Font = New System.Drawing.Font("Saysettha OT", 9.75!)
        Me.Name = "Frm_Acc_Adjust_List"
        Me.Text = "ປະຈຳວັນລາຍການປັບປຸງ"
        CType(Me.Fg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Private Sub Frm_Acc_Adjust_List_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Loadlang()
        Call SetControlText(Me)
        Call ChgChildForm()
        ' The period opens on the month of the working date.
        Dim d As Date = If(MWorkSetting = "", Date.Today, CDate(MWorkSetting))
        ' The period runs from the first day of the working date's month to the working date
        ' itself: a working date of 15 March gives 1 March to 15 March.
        txtFdate.Value = New Date(d.Year, d.Month, 1)
        txtTdate.Value = d
        ' A "Visitor" user can still change the period and search, but the New and Edit buttons
        ' are disabled.
        If MD_STUSER = "Visitor" Then BtnAddNew.Enabled = False : BtnEdit.Enabled = False
        LoadData()
    End Sub

    ''' <summary>One row a voucher of the period: date, number, reference, text, unit, amount.</summary>
    Private Sub LoadData()
        ' Each |-separated entry is one column, and the ^, < and > signs centre, left-align or
        ' right-align it. Column 0 holds the row number, column 1 the date and column 2 the
        ' voucher number, which the click handlers read.
        Fg1.FormatString = "^ລ/ດ |^ວັນທີ         |<ເລກທີ          |<ເລກອ້າງອີງ     |<ເນື້ອໃນ                              |<ໜ່ວຍງານ                |>ຈໍານວນເງິນ       |^ສະກຸນເງິນ|>ມູນຄ່າເປັນກີບ     |<ຜູ້ບັນທຶກ    "
        ' Setting Rows to 1 keeps only the header row, so each search replaces the earlier rows
        ' instead of adding to them.
        Fg1.Rows = 1
        ' The LEFT JOIN keeps vouchers that have no matching office, and their unit column is left
        ' empty. Rows come ordered by date and then by voucher number.
        Dim rs As Recordset = MDConnection.Query("SELECT AP_ACC_Adjust.*, AP_Office.off_nm FROM AP_ACC_Adjust LEFT JOIN AP_Office ON AP_ACC_Adjust.Com_id = AP_Office.off_id " & _
            "WHERE AP_ACC_Adjust.date_work BETWEEN ? AND ? ORDER BY AP_ACC_Adjust.date_work, AP_ACC_Adjust.certify", Format(txtFdate.Value, "yyyy-MM-dd"), Format(txtTdate.Value, "yyyy-MM-dd"))
        Do While Not rs.EOF
            ' AbsolutePosition numbers the rows 1, 2, 3 in recordset order. CDate and CDbl need
            ' date_work, amount and net_amt to hold values. The date is shown in short-date form,
            ' and that text is what later goes on as OPDate.
            Fg1.AddItem(rs.AbsolutePosition & vbTab & Format(CDate(rs!date_work.Value), "d") & vbTab & rs!certify.ToString & vbTab & rs!Referno.ToString & vbTab & _
                        rs!descrip.ToString & vbTab & rs!off_nm.ToString & vbTab & Format(CDbl(rs!amount.Value), "#,##0.00") & vbTab & rs!Curr.ToString & vbTab & _
                        Format(CDbl(rs!net_amt.Value), "#,##0.00") & vbTab & rs!last_user.ToString)
            rs.MoveNext()
        Loop
        ' The header row is not counted: 12 vouchers make Rows equal 13, and the label shows 12.
        LbTotal.Text = " ທັງໝົດ " & Fg1.Rows - 1 & " ລາຍການ"
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        LoadData()
    End Sub

    Private Sub Fg1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles Fg1.MouseUpEvent
        ' Row 0 is the header. A click there leaves the SaleID and OPDate of the last chosen row
        ' as they were.
        If Fg1.Row < 1 Then Exit Sub
        SaleID = Fg1.TextMatrix(Fg1.Row, 2)
        OPDate = Fg1.TextMatrix(Fg1.Row, 1)
    End Sub

    Private Sub Fg1_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg1.DblClick
        ' A double click runs the same checks and steps as the Edit button.
        BtnEdit_Click(sender, e)
    End Sub

    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNew.Click
        ' New only resets the edit flags. SaleID and OPDate keep whatever the last clicked row
        ' set.
        EditActive = False
        Edit_Pro = 0
        Frm_Acc_Adjust.MdiParent = FrmAP_Main
        Frm_Acc_Adjust.Show()
        Frm_Acc_Adjust.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        ' Nothing opens when the grid has no data rows, when the header row is current, or when
        ' the current row has no voucher number.
        If Fg1.Rows = 1 OrElse Fg1.Row < 1 OrElse Fg1.TextMatrix(Fg1.Row, 2) = "" Then Exit Sub
        ' The number and date are read again here because the current row can change without a
        ' mouse-up, for example by the arrow keys.
        SaleID = Fg1.TextMatrix(Fg1.Row, 2)
        OPDate = Fg1.TextMatrix(Fg1.Row, 1)
        EditActive = True
        Edit_Pro = 1
        Frm_Acc_Adjust.MdiParent = FrmAP_Main
        Frm_Acc_Adjust.Show()
        Frm_Acc_Adjust.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub
End Class
