<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Payment
    Inherits System.Windows.Forms.Form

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Payment))
        Me.txtStff_nm = New System.Windows.Forms.TextBox()
        Me.txtin_dt = New System.Windows.Forms.DateTimePicker()
        Me.txtStff_Id = New System.Windows.Forms.TextBox()
        Me.txtIn_no = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_Referno = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRate = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txt_Curr = New System.Windows.Forms.TextBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.txtAmount_Later = New System.Windows.Forms.TextBox()
        Me.txtBill_Amt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_Remark = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_Amt_LAk = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_Knm = New System.Windows.Forms.TextBox()
        Me.txt_kid = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtU_nm = New System.Windows.Forms.TextBox()
        Me.txtU_in = New System.Windows.Forms.TextBox()
        Me.txt_Phu = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtBAnk_nm = New System.Windows.Forms.TextBox()
        Me.txtBAnk_id = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.BtnAddNew = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txt_dr = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txt_Cr = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtStff_nm
        '
        Me.txtStff_nm.Location = New System.Drawing.Point(258, 135)
        Me.txtStff_nm.Name = "txtStff_nm"
        Me.txtStff_nm.ReadOnly = True
        Me.txtStff_nm.Size = New System.Drawing.Size(256, 30)
        Me.txtStff_nm.TabIndex = 353
        '
        'txtin_dt
        '
        Me.txtin_dt.CustomFormat = "dd/MM/yyyy"
        Me.txtin_dt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.txtin_dt.Location = New System.Drawing.Point(309, 70)
        Me.txtin_dt.Name = "txtin_dt"
        Me.txtin_dt.ShowUpDown = True
        Me.txtin_dt.Size = New System.Drawing.Size(161, 30)
        Me.txtin_dt.TabIndex = 354
        '
        'txtStff_Id
        '
        Me.txtStff_Id.Location = New System.Drawing.Point(130, 135)
        Me.txtStff_Id.Name = "txtStff_Id"
        Me.txtStff_Id.ReadOnly = True
        Me.txtStff_Id.Size = New System.Drawing.Size(123, 30)
        Me.txtStff_Id.TabIndex = 352
        '
        'txtIn_no
        '
        Me.txtIn_no.BackColor = System.Drawing.Color.White
        Me.txtIn_no.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIn_no.ForeColor = System.Drawing.Color.Red
        Me.txtIn_no.Location = New System.Drawing.Point(551, 11)
        Me.txtIn_no.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtIn_no.Name = "txtIn_no"
        Me.txtIn_no.ReadOnly = True
        Me.txtIn_no.Size = New System.Drawing.Size(124, 30)
        Me.txtIn_no.TabIndex = 348
        Me.txtIn_no.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtIn_no.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(256, 73)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 24)
        Me.Label1.TabIndex = 350
        Me.Label1.Text = "ວັນທີ່:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(30, 137)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(98, 24)
        Me.Label9.TabIndex = 351
        Me.Label9.Text = "ພະນັກງານ:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(50, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 24)
        Me.Label2.TabIndex = 349
        Me.Label2.Text = "ເລກທີ:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Referno
        '
        Me.txt_Referno.BackColor = System.Drawing.Color.White
        Me.txt_Referno.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Referno.ForeColor = System.Drawing.Color.Red
        Me.txt_Referno.Location = New System.Drawing.Point(129, 70)
        Me.txt_Referno.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_Referno.Name = "txt_Referno"
        Me.txt_Referno.Size = New System.Drawing.Size(124, 30)
        Me.txt_Referno.TabIndex = 355
        Me.txt_Referno.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(488, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(114, 24)
        Me.Label3.TabIndex = 356
        Me.Label3.Text = "ເລກທີ່ອ້າງອີງ:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Visible = False
        '
        'txtRate
        '
        Me.txtRate.Location = New System.Drawing.Point(438, 297)
        Me.txtRate.Name = "txtRate"
        Me.txtRate.ReadOnly = True
        Me.txtRate.Size = New System.Drawing.Size(76, 30)
        Me.txtRate.TabIndex = 435
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(-31, 299)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(161, 24)
        Me.Label15.TabIndex = 433
        Me.Label15.Text = "ສະກຸນເງິນ:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(324, 300)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(111, 24)
        Me.Label16.TabIndex = 434
        Me.Label16.Text = "ອັດຕາແລກປ່ຽນ:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Curr
        '
        Me.txt_Curr.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Curr.ForeColor = System.Drawing.Color.Red
        Me.txt_Curr.Location = New System.Drawing.Point(258, 295)
        Me.txt_Curr.Name = "txt_Curr"
        Me.txt_Curr.ReadOnly = True
        Me.txt_Curr.Size = New System.Drawing.Size(67, 34)
        Me.txt_Curr.TabIndex = 432
        '
        'RadioButton1
        '
        Me.RadioButton1.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RadioButton1.Font = New System.Drawing.Font("Times New Roman", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RadioButton1.Location = New System.Drawing.Point(130, 296)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(44, 33)
        Me.RadioButton1.TabIndex = 430
        Me.RadioButton1.Text = "K"
        Me.RadioButton1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RadioButton1.UseVisualStyleBackColor = False
        '
        'RadioButton2
        '
        Me.RadioButton2.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RadioButton2.Font = New System.Drawing.Font("Times New Roman", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RadioButton2.Location = New System.Drawing.Point(217, 296)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(39, 33)
        Me.RadioButton2.TabIndex = 431
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "$"
        Me.RadioButton2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RadioButton2.UseVisualStyleBackColor = False
        '
        'txtAmount_Later
        '
        Me.txtAmount_Later.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAmount_Later.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtAmount_Later.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmount_Later.Location = New System.Drawing.Point(131, 407)
        Me.txtAmount_Later.Name = "txtAmount_Later"
        Me.txtAmount_Later.ReadOnly = True
        Me.txtAmount_Later.Size = New System.Drawing.Size(385, 34)
        Me.txtAmount_Later.TabIndex = 466
        Me.txtAmount_Later.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBill_Amt
        '
        Me.txtBill_Amt.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtBill_Amt.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBill_Amt.Location = New System.Drawing.Point(132, 333)
        Me.txtBill_Amt.Name = "txtBill_Amt"
        Me.txtBill_Amt.Size = New System.Drawing.Size(197, 34)
        Me.txtBill_Amt.TabIndex = 465
        Me.txtBill_Amt.Text = "0.00"
        Me.txtBill_Amt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(-36, 338)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(161, 24)
        Me.Label4.TabIndex = 467
        Me.Label4.Text = "ມູນຄ່າ:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(-35, 411)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(161, 24)
        Me.Label5.TabIndex = 468
        Me.Label5.Text = "ຂຽນເປັນຕົວໜັງສື:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(-31, 449)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(161, 24)
        Me.Label6.TabIndex = 469
        Me.Label6.Text = "ເນື້ອໃນ:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Remark
        '
        Me.txt_Remark.BackColor = System.Drawing.Color.White
        Me.txt_Remark.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Remark.ForeColor = System.Drawing.Color.Black
        Me.txt_Remark.Location = New System.Drawing.Point(129, 446)
        Me.txt_Remark.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_Remark.Multiline = True
        Me.txt_Remark.Name = "txt_Remark"
        Me.txt_Remark.Size = New System.Drawing.Size(385, 114)
        Me.txt_Remark.TabIndex = 470
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Saysettha OT", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(101, -4)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(340, 38)
        Me.Label7.TabIndex = 471
        Me.Label7.Text = "ລາຍຈ່າຍ"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(603, 123)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(111, 24)
        Me.Label8.TabIndex = 472
        Me.Label8.Text = "ອັດຕາແລກປ່ຽນ:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label8.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"ພາຍໃນ", "ຕ່າງປະເທດ"})
        Me.ComboBox1.Location = New System.Drawing.Point(645, 119)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(121, 29)
        Me.ComboBox1.TabIndex = 473
        Me.ComboBox1.Visible = False
        '
        'RadioButton3
        '
        Me.RadioButton3.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RadioButton3.Font = New System.Drawing.Font("Times New Roman", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RadioButton3.Location = New System.Drawing.Point(174, 296)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(43, 33)
        Me.RadioButton3.TabIndex = 474
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "B"
        Me.RadioButton3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RadioButton3.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(-37, 375)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(161, 24)
        Me.Label10.TabIndex = 476
        Me.Label10.Text = "ມູນຄ່າເປັນກີບ:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Amt_LAk
        '
        Me.txt_Amt_LAk.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txt_Amt_LAk.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Amt_LAk.Location = New System.Drawing.Point(131, 370)
        Me.txt_Amt_LAk.Name = "txt_Amt_LAk"
        Me.txt_Amt_LAk.ReadOnly = True
        Me.txt_Amt_LAk.Size = New System.Drawing.Size(197, 34)
        Me.txt_Amt_LAk.TabIndex = 475
        Me.txt_Amt_LAk.Text = "0.00"
        Me.txt_Amt_LAk.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(27, 169)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(99, 25)
        Me.Label11.TabIndex = 480
        Me.Label11.Text = "ໂຄງການ :"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Knm
        '
        Me.txt_Knm.BackColor = System.Drawing.SystemColors.Window
        Me.txt_Knm.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Knm.Location = New System.Drawing.Point(297, 167)
        Me.txt_Knm.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_Knm.Name = "txt_Knm"
        Me.txt_Knm.ReadOnly = True
        Me.txt_Knm.Size = New System.Drawing.Size(217, 30)
        Me.txt_Knm.TabIndex = 478
        '
        'txt_kid
        '
        Me.txt_kid.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_kid.Location = New System.Drawing.Point(130, 167)
        Me.txt_kid.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_kid.Name = "txt_kid"
        Me.txt_kid.Size = New System.Drawing.Size(123, 30)
        Me.txt_kid.TabIndex = 477
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(27, 200)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(99, 25)
        Me.Label12.TabIndex = 484
        Me.Label12.Text = "ໜ່ວຍງານ :"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtU_nm
        '
        Me.txtU_nm.BackColor = System.Drawing.SystemColors.Window
        Me.txtU_nm.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtU_nm.Location = New System.Drawing.Point(297, 198)
        Me.txtU_nm.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtU_nm.Name = "txtU_nm"
        Me.txtU_nm.ReadOnly = True
        Me.txtU_nm.Size = New System.Drawing.Size(217, 30)
        Me.txtU_nm.TabIndex = 482
        '
        'txtU_in
        '
        Me.txtU_in.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtU_in.Location = New System.Drawing.Point(130, 198)
        Me.txtU_in.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtU_in.Name = "txtU_in"
        Me.txtU_in.Size = New System.Drawing.Size(123, 30)
        Me.txtU_in.TabIndex = 481
        '
        'txt_Phu
        '
        Me.txt_Phu.BackColor = System.Drawing.SystemColors.Window
        Me.txt_Phu.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Phu.Location = New System.Drawing.Point(129, 102)
        Me.txt_Phu.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_Phu.Name = "txt_Phu"
        Me.txt_Phu.Size = New System.Drawing.Size(387, 30)
        Me.txt_Phu.TabIndex = 485
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(9, 108)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(114, 24)
        Me.Label13.TabIndex = 487
        Me.Label13.Text = "ຜູ້ອະນຸມັດ:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(27, 233)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(99, 25)
        Me.Label14.TabIndex = 491
        Me.Label14.Text = "ທະນາຄານ:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBAnk_nm
        '
        Me.txtBAnk_nm.BackColor = System.Drawing.SystemColors.Window
        Me.txtBAnk_nm.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBAnk_nm.Location = New System.Drawing.Point(297, 231)
        Me.txtBAnk_nm.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtBAnk_nm.Name = "txtBAnk_nm"
        Me.txtBAnk_nm.ReadOnly = True
        Me.txtBAnk_nm.Size = New System.Drawing.Size(217, 30)
        Me.txtBAnk_nm.TabIndex = 489
        '
        'txtBAnk_id
        '
        Me.txtBAnk_id.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBAnk_id.Location = New System.Drawing.Point(130, 231)
        Me.txtBAnk_id.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtBAnk_id.Name = "txtBAnk_id"
        Me.txtBAnk_id.Size = New System.Drawing.Size(123, 30)
        Me.txtBAnk_id.TabIndex = 488
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.Location = New System.Drawing.Point(257, 231)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(39, 30)
        Me.Button3.TabIndex = 490
        Me.Button3.Text = "..."
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(257, 198)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(39, 30)
        Me.Button2.TabIndex = 483
        Me.Button2.Text = "..."
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Image = CType(resources.GetObject("Button7.Image"), System.Drawing.Image)
        Me.Button7.Location = New System.Drawing.Point(257, 167)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(39, 30)
        Me.Button7.TabIndex = 479
        Me.Button7.Text = "..."
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(353, 35)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(118, 30)
        Me.Button1.TabIndex = 187
        Me.Button1.Text = "ເບິ່ງ/ວິວ "
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'BtnSave
        '
        Me.BtnSave.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSave.Image = CType(resources.GetObject("BtnSave.Image"), System.Drawing.Image)
        Me.BtnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSave.Location = New System.Drawing.Point(238, 35)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(116, 30)
        Me.BtnSave.TabIndex = 186
        Me.BtnSave.Text = "ບັນທຶກ"
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'BtnAddNew
        '
        Me.BtnAddNew.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAddNew.Image = CType(resources.GetObject("BtnAddNew.Image"), System.Drawing.Image)
        Me.BtnAddNew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnAddNew.Location = New System.Drawing.Point(129, 35)
        Me.BtnAddNew.Name = "BtnAddNew"
        Me.BtnAddNew.Size = New System.Drawing.Size(110, 30)
        Me.BtnAddNew.TabIndex = 185
        Me.BtnAddNew.Text = "ເພີ່ມໃໝ່"
        Me.BtnAddNew.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
        Me.Button6.Location = New System.Drawing.Point(6, 36)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(30, 29)
        Me.Button6.TabIndex = 184
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(287, 266)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(99, 25)
        Me.Label18.TabIndex = 499
        Me.Label18.Text = "ເລກບັນຊີ ມີ:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_dr
        '
        Me.txt_dr.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_dr.Location = New System.Drawing.Point(390, 264)
        Me.txt_dr.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_dr.Name = "txt_dr"
        Me.txt_dr.Size = New System.Drawing.Size(123, 30)
        Me.txt_dr.TabIndex = 498
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(26, 266)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(99, 25)
        Me.Label17.TabIndex = 497
        Me.Label17.Text = "ເລກບັນຊີ ໜີ້:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Cr
        '
        Me.txt_Cr.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Cr.Location = New System.Drawing.Point(130, 264)
        Me.txt_Cr.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_Cr.Name = "txt_Cr"
        Me.txt_Cr.Size = New System.Drawing.Size(123, 30)
        Me.txt_Cr.TabIndex = 496
        '
        'Frm_Payment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(598, 591)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.txt_dr)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txt_Cr)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtBAnk_nm)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.txtBAnk_id)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txt_Phu)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtU_nm)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.txtU_in)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txt_Knm)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.txt_kid)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txt_Amt_LAk)
        Me.Controls.Add(Me.RadioButton3)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txt_Remark)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtAmount_Later)
        Me.Controls.Add(Me.txtBill_Amt)
        Me.Controls.Add(Me.txt_Curr)
        Me.Controls.Add(Me.txtRate)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txt_Referno)
        Me.Controls.Add(Me.txtStff_nm)
        Me.Controls.Add(Me.txtin_dt)
        Me.Controls.Add(Me.txtStff_Id)
        Me.Controls.Add(Me.txtIn_no)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.BtnAddNew)
        Me.Controls.Add(Me.Button6)
        Me.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Frm_Payment"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_Payment"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnAddNew As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents txtStff_nm As System.Windows.Forms.TextBox
    Friend WithEvents txtin_dt As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtStff_Id As System.Windows.Forms.TextBox
    Friend WithEvents txtIn_no As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_Referno As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRate As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txt_Curr As System.Windows.Forms.TextBox
    Public WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents txtAmount_Later As System.Windows.Forms.TextBox
    Friend WithEvents txtBill_Amt As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_Remark As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_Amt_LAk As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_Knm As System.Windows.Forms.TextBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents txt_kid As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtU_nm As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtU_in As System.Windows.Forms.TextBox
    Friend WithEvents txt_Phu As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtBAnk_nm As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txtBAnk_id As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txt_dr As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txt_Cr As System.Windows.Forms.TextBox
End Class
