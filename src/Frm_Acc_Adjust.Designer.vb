<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Acc_Adjust
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>Sets a control's place, width and text and adds it to parent.</summary>
    Private Sub Put(ByVal c As System.Windows.Forms.Control, ByVal parent As System.Windows.Forms.Control, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, Optional ByVal text As String = Nothing)
        c.Location = New System.Drawing.Point(x, y)
        c.Size = New System.Drawing.Size(w, If(TypeOf c Is System.Windows.Forms.Button, 28, c.Height))
        If text IsNot Nothing Then c.Text = text
        If TypeOf c Is System.Windows.Forms.Label Then CType(c, System.Windows.Forms.Label).TextAlign = System.Drawing.ContentAlignment.MiddleRight
        parent.Controls.Add(c)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FG = New AxVSFlex8U.AxVSFlexGrid()
        Me.txtSumTotalAmountCr = New System.Windows.Forms.TextBox() : Me.txtSumAmountDr = New System.Windows.Forms.TextBox()
        Me.txtSumAmountCr = New System.Windows.Forms.TextBox() : Me.txtSumTotalAmountDr = New System.Windows.Forms.TextBox()
        Me.txtRate = New System.Windows.Forms.TextBox() : Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.CMBBK_ID = New System.Windows.Forms.ComboBox() : Me.txtAmount_Lak = New System.Windows.Forms.TextBox()
        Me.BtnSearch = New System.Windows.Forms.Button() : Me.Dr = New System.Windows.Forms.TextBox()
        Me.DDR = New System.Windows.Forms.TextBox() : Me.Cr = New System.Windows.Forms.TextBox()
        Me.CCR = New System.Windows.Forms.TextBox() : Me.txt_Curr = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label() : Me.Label2 = New System.Windows.Forms.Label()
        Me.txtBill_no = New System.Windows.Forms.TextBox() : Me.CMB_Curr = New System.Windows.Forms.ComboBox()
        Me.txtAmount_Later = New System.Windows.Forms.TextBox() : Me.txt_descrip = New System.Windows.Forms.TextBox()
        Me.Txt_Referno = New System.Windows.Forms.TextBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton() : Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton() : Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.txt_cheque = New System.Windows.Forms.TextBox() : Me.txt_dt = New System.Windows.Forms.DateTimePicker()
        Me.txt_descripE = New System.Windows.Forms.TextBox() : Me.txtBook_nm = New System.Windows.Forms.TextBox()
        Me.txtSupp_Nm = New System.Windows.Forms.TextBox() : Me.txt_kid = New System.Windows.Forms.TextBox()
        Me.CMB_nmK = New System.Windows.Forms.ComboBox() : Me.txtK_id = New System.Windows.Forms.TextBox()
        Me.CMB_Depart_sub_nm = New System.Windows.Forms.ComboBox() : Me.txtDepart_sub_id = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label() : Me.Label22 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button() : Me.txtdonnor_id = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label() : Me.txt_Component_id = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label() : Me.Button4 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button() : Me.txtdonnor_nm = New System.Windows.Forms.TextBox()
        Me.txt_Component_nm = New System.Windows.Forms.TextBox() : Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txt_Hder_no = New System.Windows.Forms.TextBox() : Me.Label24 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label() : Me.txtplace = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label() : Me.txtSig1 = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label() : Me.txtSig2 = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label() : Me.txtSig3 = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label() : Me.txtSig4 = New System.Windows.Forms.TextBox()
        Me.txtUSD_Rate = New System.Windows.Forms.TextBox() : Me.txtAmount_USD = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label() : Me.Button8 = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label() : Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label() : Me.Button5 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button() : Me.Button10 = New System.Windows.Forms.Button()
        Me.Chk_Print = New System.Windows.Forms.CheckBox() : Me.Chk_Preview = New System.Windows.Forms.CheckBox()
        Me.Cmb_Component = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button() : Me.Button2 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button() : Me.BtnSave = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        CType(Me.FG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Header: number, date, book, reference, cheque, unit, donor, descriptions
        '
        Put(Me.Label20, Me, 5, 8, 95, "ເລກທີ :") : Put(Me.txtBill_no, Me, 105, 5, 150)
        Put(Me.Label21, Me, 260, 8, 60, "ວັນທີ :") : Put(Me.txt_dt, Me, 325, 5, 130)
        Me.txt_dt.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Put(Me.Label22, Me, 460, 8, 80, "ປຶ້ມບັນຊີ :") : Put(Me.CMBBK_ID, Me, 545, 5, 70) : Put(Me.txtBook_nm, Me, 620, 5, 200)
        Me.txtBook_nm.ReadOnly = True
        Put(Me.Label3, Me, 5, 40, 95, "ເລກອ້າງອີງ :") : Put(Me.Txt_Referno, Me, 105, 37, 150)
        Put(Me.txt_cheque, Me, 260, 37, 195)
        Put(Me.Label25, Me, 460, 40, 80, "ໜ່ວຍງານ :") : Put(Me.txt_Component_id, Me, 545, 37, 100)
        Put(Me.txt_Component_nm, Me, 650, 37, 200) : Put(Me.Button4, Me, 855, 36, 30, "...")
        Put(Me.Cmb_Component, Me, 890, 37, 250)
        Put(Me.Label23, Me, 460, 72, 80, "ແຫລ່ງທຶນ :") : Put(Me.txtdonnor_id, Me, 545, 69, 100)
        Put(Me.txtdonnor_nm, Me, 650, 69, 200) : Put(Me.Button7, Me, 855, 68, 30, "...")
        Put(Me.Label5, Me, 5, 72, 95, "ເນື້ອໃນ :") : Put(Me.txt_descrip, Me, 105, 69, 350)
        Put(Me.txt_descripE, Me, 105, 101, 350) : Put(Me.Button8, Me, 460, 100, 30, "...")
        Put(Me.CMB_nmK, Me, 545, 101, 150) : Put(Me.txtK_id, Me, 700, 101, 40)
        Put(Me.CMB_Depart_sub_nm, Me, 745, 101, 150) : Put(Me.txtDepart_sub_id, Me, 900, 101, 40)
        Put(Me.txt_kid, Me, 945, 101, 60) : Put(Me.txtSupp_Nm, Me, 1010, 101, 100) : Put(Me.Button2, Me, 1115, 100, 30, "...")
        '
        'Amount, currency and rate
        '
        Put(Me.Label35, Me, 550, 136, 90, "ອັດຕາແລກ :") : Put(Me.txtRate, Me, 645, 133, 100, "1.00")
        Put(Me.Label10, Me, 5, 136, 95, "ຈໍານວນເງິນ :") : Put(Me.txtAmount, Me, 105, 133, 150, "0.00")
        Put(Me.CMB_Curr, Me, 260, 133, 70, "LAK")
        Me.CMB_Curr.Items.AddRange(New Object() {"LAK", "THB", "USD"})
        Put(Me.txt_Curr, Me, 335, 133, 50, "LAK")
        Put(Me.RadioButton1, Me, 390, 133, 40, "K") : Put(Me.RadioButton2, Me, 430, 133, 40, "B")
        Put(Me.RadioButton3, Me, 470, 133, 40, "$") : Put(Me.RadioButton4, Me, 510, 133, 40, "E")
        Me.RadioButton1.Checked = True
        Put(Me.txtAmount_Lak, Me, 750, 133, 130, "0.00") : Put(Me.txtAmount_USD, Me, 885, 133, 110, "0.00")
        Put(Me.txtUSD_Rate, Me, 1000, 133, 80)
        Put(Me.txtAmount_Later, Me, 105, 165, 775)
        For Each t As System.Windows.Forms.TextBox In New System.Windows.Forms.TextBox() {Me.txtAmount, Me.txtRate, Me.txtAmount_Lak, Me.txtAmount_USD}
            t.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Next
        '
        'Lines
        '
        Me.FG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.FG.Location = New System.Drawing.Point(5, 200) : Me.FG.Size = New System.Drawing.Size(1180, 330) : Me.FG.Name = "FG"
        Put(Me.BtnSearch, Me, 0, 0, 28, "...") : Me.BtnSearch.Visible = False
        Me.Controls.Add(Me.FG) : Me.BtnSearch.BringToFront()
        '
        'Totals: entry currency, kip, and the gap between debit and credit
        '
        For Each t As System.Windows.Forms.TextBox In New System.Windows.Forms.TextBox() {Me.txtSumAmountDr, Me.txtSumAmountCr, Me.txtSumTotalAmountDr, Me.txtSumTotalAmountCr, Me.Dr, Me.Cr, Me.DDR, Me.CCR}
            t.Text = "0.00" : t.ReadOnly = True : t.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            t.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Next
        Put(Me.txtSumAmountDr, Me, 105, 538, 140) : Put(Me.txtSumAmountCr, Me, 250, 538, 140)
        Put(Me.txtSumTotalAmountDr, Me, 395, 538, 140) : Put(Me.txtSumTotalAmountCr, Me, 540, 538, 140)
        Put(Me.Dr, Me, 105, 570, 140) : Put(Me.Cr, Me, 250, 570, 140)
        Put(Me.DDR, Me, 395, 570, 140) : Put(Me.CCR, Me, 540, 570, 140)
        Put(Me.Label1, Me, 690, 540, 40) : Put(Me.Label2, Me, 735, 540, 40)
        '
        'Signatures
        '
        Me.GroupBox2.Location = New System.Drawing.Point(780, 533) : Me.GroupBox2.Size = New System.Drawing.Size(405, 130)
        Me.GroupBox2.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Put(Me.Label24, Me.GroupBox2, 5, 18, 70, "ຫົວບິນ :") : Put(Me.txt_Hder_no, Me.GroupBox2, 80, 15, 110)
        Put(Me.Label30, Me.GroupBox2, 195, 18, 70, "ສະຖານທີ່ :") : Put(Me.txtplace, Me.GroupBox2, 270, 15, 125)
        Put(Me.Label31, Me.GroupBox2, 5, 52, 70, "ເຊັນ 1 :") : Put(Me.txtSig1, Me.GroupBox2, 80, 49, 110)
        Put(Me.Label32, Me.GroupBox2, 195, 52, 70, "ເຊັນ 2 :") : Put(Me.txtSig2, Me.GroupBox2, 270, 49, 125)
        Put(Me.Label33, Me.GroupBox2, 5, 86, 70, "ເຊັນ 3 :") : Put(Me.txtSig3, Me.GroupBox2, 80, 83, 110)
        Put(Me.Label34, Me.GroupBox2, 195, 86, 70, "ເຊັນ 4 :") : Put(Me.txtSig4, Me.GroupBox2, 270, 83, 125)
        Me.Controls.Add(Me.GroupBox2)
        '
        'Buttons
        '
        For Each b As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.Button5, Me.Button9, Me.BtnSave, Me.Button1, Me.Button10, Me.Button3, Me.Button6, Me.Chk_Print, Me.Chk_Preview}
            b.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Next
        Put(Me.Button5, Me, 5, 635, 95, "ເພີ່ມໃໝ່") : Put(Me.Button9, Me, 105, 635, 95, "ບັນທຶກ")
        Put(Me.BtnSave, Me, 205, 635, 95, "ບັນທຶກທັບ") : Put(Me.Button1, Me, 305, 635, 95, "ເບິ່ງກ່ອນພິມ")
        Put(Me.Button10, Me, 405, 635, 95, "ພິມ") : Put(Me.Button3, Me, 505, 635, 95, "ຄິດໄລ່")
        Put(Me.Button6, Me, 605, 635, 95, "ປິດ")
        Put(Me.Chk_Print, Me, 105, 605, 80, "ພິມ") : Put(Me.Chk_Preview, Me, 190, 605, 120, "ເບິ່ງກ່ອນພິມ")
        '
        'Frm_Acc_Adjust
        '
        Me.ClientSize = New System.Drawing.Size(1190, 670)
        Me.Font = New System.Drawing.Font("Saysettha OT", 9.75!)
        Me.Name = "Frm_Acc_Adjust"
        Me.Text = "ເຂົ້າຂໍ້ມູນເຄື່ອນໄຫວລາຍການປັບປຸງ"
        CType(Me.FG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
