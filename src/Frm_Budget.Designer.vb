<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Budget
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Budget))
        Me.Label14 = New System.Windows.Forms.Label()
        Me.DT_come = New System.Windows.Forms.DateTimePicker()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txt_no = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Bclos = New System.Windows.Forms.Button()
        Me.Badd = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.DT_year1 = New System.Windows.Forms.DateTimePicker()
        Me.DT_year2 = New System.Windows.Forms.DateTimePicker()
        Me.txtT10 = New System.Windows.Forms.TextBox()
        Me.txtAmt = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtsum2 = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtsum1 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtT9 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtT8 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtT7 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtT6 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtT5 = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtT4 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtT3 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtT2 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtT1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtT12 = New System.Windows.Forms.TextBox()
        Me.txtT11 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtDift = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtTotal = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.dpFromDate = New System.Windows.Forms.DateTimePicker()
        Me.dpToDate = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txtdonnor_id = New System.Windows.Forms.TextBox()
        Me.Cmb_cat = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtAmount_USD = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.cmb_donnor = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txt_Component_id = New System.Windows.Forms.TextBox()
        Me.Cmb_Component = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_cat_id = New System.Windows.Forms.TextBox()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtRate = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CMB_Curr = New System.Windows.Forms.ComboBox()
        Me.txtpercen = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_G_cat_id = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtAcc_code = New System.Windows.Forms.TextBox()
        Me.txtAcc_nm = New System.Windows.Forms.TextBox()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(4, -16)
        Me.Label14.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(82, 24)
        Me.Label14.TabIndex = 45764
        Me.Label14.Text = "ວັນທີບັນທຶກ"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label14.Visible = False
        '
        'DT_come
        '
        Me.DT_come.CustomFormat = "dd/MM/yyyy"
        Me.DT_come.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DT_come.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT_come.Location = New System.Drawing.Point(89, -21)
        Me.DT_come.Name = "DT_come"
        Me.DT_come.ShowUpDown = True
        Me.DT_come.Size = New System.Drawing.Size(186, 35)
        Me.DT_come.TabIndex = 45763
        Me.DT_come.Visible = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(848, 31)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(56, 24)
        Me.Label16.TabIndex = 45766
        Me.Label16.Tag = "2001"
        Me.Label16.Text = "ເລກນັບ"
        Me.Label16.Visible = False
        '
        'txt_no
        '
        Me.txt_no.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_no.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_no.Location = New System.Drawing.Point(907, 26)
        Me.txt_no.Name = "txt_no"
        Me.txt_no.Size = New System.Drawing.Size(77, 35)
        Me.txt_no.TabIndex = 45765
        Me.txt_no.Visible = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.Font = New System.Drawing.Font("Saysettha OT", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(189, 3)
        Me.Button2.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 41)
        Me.Button2.TabIndex = 95
        Me.Button2.Tag = "3004"
        Me.Button2.Text = "   ບັນທຶກ"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Bclos
        '
        Me.Bclos.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Bclos.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Bclos.Font = New System.Drawing.Font("Saysettha OT", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bclos.Image = CType(resources.GetObject("Bclos.Image"), System.Drawing.Image)
        Me.Bclos.Location = New System.Drawing.Point(8, 3)
        Me.Bclos.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Bclos.Name = "Bclos"
        Me.Bclos.Size = New System.Drawing.Size(63, 40)
        Me.Bclos.TabIndex = 93
        Me.Bclos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Bclos.UseVisualStyleBackColor = False
        '
        'Badd
        '
        Me.Badd.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Badd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Badd.Font = New System.Drawing.Font("Saysettha OT", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Badd.Image = CType(resources.GetObject("Badd.Image"), System.Drawing.Image)
        Me.Badd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Badd.Location = New System.Drawing.Point(74, 3)
        Me.Badd.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.Badd.Name = "Badd"
        Me.Badd.Size = New System.Drawing.Size(112, 41)
        Me.Badd.TabIndex = 94
        Me.Badd.Tag = "3003"
        Me.Badd.Text = "   ເພີ່ມໃໝ່"
        Me.Badd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Badd.UseVisualStyleBackColor = False
        '
        'Label11
        '
        Me.Label11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.Font = New System.Drawing.Font("Saysettha OT", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(353, -2)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(551, 59)
        Me.Label11.TabIndex = 45807
        Me.Label11.Tag = "1206"
        Me.Label11.Text = "ແຜນການປີ"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Saysettha OT", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(206, 62)
        Me.Label46.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(23, 34)
        Me.Label46.TabIndex = 45914
        Me.Label46.Text = "-"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label46.Visible = False
        '
        'DT_year1
        '
        Me.DT_year1.CustomFormat = "yyyy"
        Me.DT_year1.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.DT_year1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT_year1.Location = New System.Drawing.Point(129, 62)
        Me.DT_year1.Name = "DT_year1"
        Me.DT_year1.ShowUpDown = True
        Me.DT_year1.Size = New System.Drawing.Size(74, 34)
        Me.DT_year1.TabIndex = 45915
        '
        'DT_year2
        '
        Me.DT_year2.CustomFormat = "yyyy"
        Me.DT_year2.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.DT_year2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT_year2.Location = New System.Drawing.Point(237, 62)
        Me.DT_year2.Name = "DT_year2"
        Me.DT_year2.ShowUpDown = True
        Me.DT_year2.Size = New System.Drawing.Size(78, 34)
        Me.DT_year2.TabIndex = 45916
        Me.DT_year2.Visible = False
        '
        'txtT10
        '
        Me.txtT10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtT10.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtT10.Location = New System.Drawing.Point(543, 155)
        Me.txtT10.Name = "txtT10"
        Me.txtT10.Size = New System.Drawing.Size(219, 35)
        Me.txtT10.TabIndex = 45804
        '
        'txtAmt
        '
        Me.txtAmt.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmt.Location = New System.Drawing.Point(129, 99)
        Me.txtAmt.Name = "txtAmt"
        Me.txtAmt.Size = New System.Drawing.Size(186, 35)
        Me.txtAmt.TabIndex = 45775
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(8, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(118, 24)
        Me.Label7.TabIndex = 45908
        Me.Label7.Tag = "2045"
        Me.Label7.Text = "ລວມມູນຄ່າ"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(439, 158)
        Me.Label6.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 24)
        Me.Label6.TabIndex = 45909
        Me.Label6.Tag = "9058"
        Me.Label6.Text = "ເດື່ອນ 10"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.txtsum2)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.txtsum1)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.txtT9)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.txtT8)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.txtT7)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.txtT6)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.txtT5)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.txtT4)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.txtT3)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.txtT2)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtT1)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txtT10)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtT12)
        Me.GroupBox2.Controls.Add(Me.txtT11)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(32, 197)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(770, 303)
        Me.GroupBox2.TabIndex = 45908
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Tag = "9048"
        Me.GroupBox2.Text = "ເບິດຈ່າຍຕາມງວດ"
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(379, 266)
        Me.Label29.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(154, 24)
        Me.Label29.TabIndex = 45939
        Me.Label29.Tag = "9061"
        Me.Label29.Text = "ລວມ 6 ເດືອນທ້າຍປີ"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtsum2
        '
        Me.txtsum2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtsum2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsum2.Location = New System.Drawing.Point(543, 262)
        Me.txtsum2.Name = "txtsum2"
        Me.txtsum2.ReadOnly = True
        Me.txtsum2.Size = New System.Drawing.Size(219, 35)
        Me.txtsum2.TabIndex = 45938
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(8, 267)
        Me.Label27.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(138, 24)
        Me.Label27.TabIndex = 45937
        Me.Label27.Tag = "9061"
        Me.Label27.Text = "ລວມ 6 ເດືອນຕົ້ນປີ"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtsum1
        '
        Me.txtsum1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtsum1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsum1.Location = New System.Drawing.Point(157, 264)
        Me.txtsum1.Name = "txtsum1"
        Me.txtsum1.ReadOnly = True
        Me.txtsum1.Size = New System.Drawing.Size(219, 35)
        Me.txtsum1.TabIndex = 45936
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(433, 110)
        Me.Label20.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(99, 24)
        Me.Label20.TabIndex = 45935
        Me.Label20.Tag = "9057"
        Me.Label20.Text = "ເດື່ອນ 9"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtT9
        '
        Me.txtT9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtT9.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtT9.Location = New System.Drawing.Point(543, 107)
        Me.txtT9.Name = "txtT9"
        Me.txtT9.Size = New System.Drawing.Size(219, 35)
        Me.txtT9.TabIndex = 45934
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(433, 74)
        Me.Label21.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(99, 24)
        Me.Label21.TabIndex = 45933
        Me.Label21.Tag = "9056"
        Me.Label21.Text = "ເດື່ອນ 8"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtT8
        '
        Me.txtT8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtT8.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtT8.Location = New System.Drawing.Point(543, 71)
        Me.txtT8.Name = "txtT8"
        Me.txtT8.Size = New System.Drawing.Size(219, 35)
        Me.txtT8.TabIndex = 45932
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(433, 37)
        Me.Label22.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(99, 24)
        Me.Label22.TabIndex = 45931
        Me.Label22.Tag = "9055"
        Me.Label22.Text = "ເດື່ອນ 7"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtT7
        '
        Me.txtT7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtT7.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtT7.Location = New System.Drawing.Point(543, 34)
        Me.txtT7.Name = "txtT7"
        Me.txtT7.Size = New System.Drawing.Size(219, 35)
        Me.txtT7.TabIndex = 45930
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(83, 230)
        Me.Label23.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(63, 24)
        Me.Label23.TabIndex = 45929
        Me.Label23.Tag = "9054"
        Me.Label23.Text = "ເດື່ອນ 6"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtT6
        '
        Me.txtT6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtT6.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtT6.Location = New System.Drawing.Point(157, 227)
        Me.txtT6.Name = "txtT6"
        Me.txtT6.Size = New System.Drawing.Size(219, 35)
        Me.txtT6.TabIndex = 45928
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(83, 195)
        Me.Label24.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(63, 24)
        Me.Label24.TabIndex = 45927
        Me.Label24.Tag = "9053"
        Me.Label24.Text = "ເດື່ອນ 5"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtT5
        '
        Me.txtT5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtT5.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtT5.Location = New System.Drawing.Point(157, 192)
        Me.txtT5.Name = "txtT5"
        Me.txtT5.Size = New System.Drawing.Size(219, 35)
        Me.txtT5.TabIndex = 45926
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(83, 160)
        Me.Label25.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(63, 24)
        Me.Label25.TabIndex = 45925
        Me.Label25.Tag = "9052"
        Me.Label25.Text = "ເດື່ອນ 4"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtT4
        '
        Me.txtT4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtT4.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtT4.Location = New System.Drawing.Point(157, 157)
        Me.txtT4.Name = "txtT4"
        Me.txtT4.Size = New System.Drawing.Size(219, 35)
        Me.txtT4.TabIndex = 45924
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(71, 110)
        Me.Label18.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(75, 24)
        Me.Label18.TabIndex = 45923
        Me.Label18.Tag = "9051"
        Me.Label18.Text = "ເດື່ອນ 3"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtT3
        '
        Me.txtT3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtT3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtT3.Location = New System.Drawing.Point(157, 107)
        Me.txtT3.Name = "txtT3"
        Me.txtT3.Size = New System.Drawing.Size(219, 35)
        Me.txtT3.TabIndex = 45922
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(71, 74)
        Me.Label19.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(75, 24)
        Me.Label19.TabIndex = 45921
        Me.Label19.Tag = "9050"
        Me.Label19.Text = "ເດື່ອນ 2"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtT2
        '
        Me.txtT2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtT2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtT2.Location = New System.Drawing.Point(157, 71)
        Me.txtT2.Name = "txtT2"
        Me.txtT2.Size = New System.Drawing.Size(219, 35)
        Me.txtT2.TabIndex = 45920
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(71, 37)
        Me.Label8.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(75, 24)
        Me.Label8.TabIndex = 45915
        Me.Label8.Tag = "9049"
        Me.Label8.Text = "ເດື່ອນ 1"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtT1
        '
        Me.txtT1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtT1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtT1.Location = New System.Drawing.Point(157, 34)
        Me.txtT1.Name = "txtT1"
        Me.txtT1.Size = New System.Drawing.Size(219, 35)
        Me.txtT1.TabIndex = 45914
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(439, 228)
        Me.Label5.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(93, 24)
        Me.Label5.TabIndex = 45913
        Me.Label5.Tag = "9060"
        Me.Label5.Text = "ເດື່ອນ 12"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtT12
        '
        Me.txtT12.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtT12.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtT12.Location = New System.Drawing.Point(543, 225)
        Me.txtT12.Name = "txtT12"
        Me.txtT12.Size = New System.Drawing.Size(219, 35)
        Me.txtT12.TabIndex = 45912
        '
        'txtT11
        '
        Me.txtT11.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtT11.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtT11.Location = New System.Drawing.Point(543, 190)
        Me.txtT11.Name = "txtT11"
        Me.txtT11.Size = New System.Drawing.Size(219, 35)
        Me.txtT11.TabIndex = 45910
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(439, 193)
        Me.Label1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 24)
        Me.Label1.TabIndex = 45911
        Me.Label1.Tag = "9059"
        Me.Label1.Text = "ເດື່ອນ 11"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(510, 503)
        Me.Label10.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 24)
        Me.Label10.TabIndex = 45919
        Me.Label10.Tag = "9062"
        Me.Label10.Text = "ຜິດດ່ຽງ"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDift
        '
        Me.txtDift.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtDift.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDift.Location = New System.Drawing.Point(575, 500)
        Me.txtDift.Name = "txtDift"
        Me.txtDift.ReadOnly = True
        Me.txtDift.Size = New System.Drawing.Size(219, 35)
        Me.txtDift.TabIndex = 45918
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(103, 505)
        Me.Label9.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(75, 24)
        Me.Label9.TabIndex = 45917
        Me.Label9.Tag = "9061"
        Me.Label9.Text = "ລວມ"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTotal
        '
        Me.txtTotal.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtTotal.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotal.Location = New System.Drawing.Point(189, 502)
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.ReadOnly = True
        Me.txtTotal.Size = New System.Drawing.Size(219, 35)
        Me.txtTotal.TabIndex = 45916
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(40, 69)
        Me.Label28.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(86, 24)
        Me.Label28.TabIndex = 45917
        Me.Label28.Tag = "2008"
        Me.Label28.Text = "ປີ"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dpFromDate
        '
        Me.dpFromDate.CustomFormat = "dd/MM/yyyy"
        Me.dpFromDate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpFromDate.Location = New System.Drawing.Point(131, 68)
        Me.dpFromDate.Name = "dpFromDate"
        Me.dpFromDate.ShowUpDown = True
        Me.dpFromDate.Size = New System.Drawing.Size(106, 35)
        Me.dpFromDate.TabIndex = 45920
        Me.dpFromDate.Visible = False
        '
        'dpToDate
        '
        Me.dpToDate.CustomFormat = "dd/MM/yyyy"
        Me.dpToDate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpToDate.Location = New System.Drawing.Point(243, 68)
        Me.dpToDate.Name = "dpToDate"
        Me.dpToDate.ShowUpDown = True
        Me.dpToDate.Size = New System.Drawing.Size(105, 35)
        Me.dpToDate.TabIndex = 45921
        Me.dpToDate.Visible = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtdonnor_id)
        Me.GroupBox6.Controls.Add(Me.Cmb_cat)
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Controls.Add(Me.dpFromDate)
        Me.GroupBox6.Controls.Add(Me.dpToDate)
        Me.GroupBox6.Controls.Add(Me.txtAmount_USD)
        Me.GroupBox6.Controls.Add(Me.Label35)
        Me.GroupBox6.Controls.Add(Me.cmb_donnor)
        Me.GroupBox6.Controls.Add(Me.Label17)
        Me.GroupBox6.Controls.Add(Me.DT_come)
        Me.GroupBox6.Controls.Add(Me.Label14)
        Me.GroupBox6.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox6.Location = New System.Drawing.Point(816, 258)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(382, 173)
        Me.GroupBox6.TabIndex = 45955
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Visible = False
        '
        'txtdonnor_id
        '
        Me.txtdonnor_id.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdonnor_id.ForeColor = System.Drawing.Color.Red
        Me.txtdonnor_id.Location = New System.Drawing.Point(6, 20)
        Me.txtdonnor_id.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtdonnor_id.Name = "txtdonnor_id"
        Me.txtdonnor_id.Size = New System.Drawing.Size(58, 35)
        Me.txtdonnor_id.TabIndex = 407
        Me.txtdonnor_id.Visible = False
        '
        'Cmb_cat
        '
        Me.Cmb_cat.FormattingEnabled = True
        Me.Cmb_cat.Location = New System.Drawing.Point(184, 34)
        Me.Cmb_cat.Name = "Cmb_cat"
        Me.Cmb_cat.Size = New System.Drawing.Size(166, 32)
        Me.Cmb_cat.TabIndex = 111
        Me.Cmb_cat.Visible = False
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(74, 37)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(108, 28)
        Me.Label13.TabIndex = 402
        Me.Label13.Text = "ປະເພດລາຍຈ່າຍ"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label13.Visible = False
        '
        'txtAmount_USD
        '
        Me.txtAmount_USD.Font = New System.Drawing.Font("Times New Roman", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmount_USD.ForeColor = System.Drawing.Color.Black
        Me.txtAmount_USD.Location = New System.Drawing.Point(178, 108)
        Me.txtAmount_USD.MaxLength = 12
        Me.txtAmount_USD.Name = "txtAmount_USD"
        Me.txtAmount_USD.ReadOnly = True
        Me.txtAmount_USD.Size = New System.Drawing.Size(170, 32)
        Me.txtAmount_USD.TabIndex = 45983
        Me.txtAmount_USD.Text = "0.00"
        Me.txtAmount_USD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAmount_USD.Visible = False
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(26, 111)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(150, 28)
        Me.Label35.TabIndex = 45984
        Me.Label35.Text = "ມູນຄ່າເປັນ(USD) :"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label35.Visible = False
        '
        'cmb_donnor
        '
        Me.cmb_donnor.FormattingEnabled = True
        Me.cmb_donnor.Location = New System.Drawing.Point(139, 141)
        Me.cmb_donnor.Name = "cmb_donnor"
        Me.cmb_donnor.Size = New System.Drawing.Size(166, 32)
        Me.cmb_donnor.TabIndex = 405
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(25, 144)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(110, 28)
        Me.Label17.TabIndex = 406
        Me.Label17.Text = "ແຫລ່ງທຶນ"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Component_id
        '
        Me.txt_Component_id.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Component_id.ForeColor = System.Drawing.Color.Red
        Me.txt_Component_id.Location = New System.Drawing.Point(446, 129)
        Me.txt_Component_id.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_Component_id.Name = "txt_Component_id"
        Me.txt_Component_id.Size = New System.Drawing.Size(164, 35)
        Me.txt_Component_id.TabIndex = 403
        '
        'Cmb_Component
        '
        Me.Cmb_Component.FormattingEnabled = True
        Me.Cmb_Component.Location = New System.Drawing.Point(616, 129)
        Me.Cmb_Component.Name = "Cmb_Component"
        Me.Cmb_Component.Size = New System.Drawing.Size(434, 32)
        Me.Cmb_Component.TabIndex = 110
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(329, 130)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(111, 28)
        Me.Label15.TabIndex = 401
        Me.Label15.Tag = "2007"
        Me.Label15.Text = "ໜ່ວຍງານ :"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_cat_id
        '
        Me.txt_cat_id.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_cat_id.ForeColor = System.Drawing.Color.Red
        Me.txt_cat_id.Location = New System.Drawing.Point(1056, 94)
        Me.txt_cat_id.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_cat_id.Name = "txt_cat_id"
        Me.txt_cat_id.ReadOnly = True
        Me.txt_cat_id.Size = New System.Drawing.Size(71, 35)
        Me.txt_cat_id.TabIndex = 404
        Me.txt_cat_id.Visible = False
        '
        'RadioButton4
        '
        Me.RadioButton4.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.RadioButton4.Font = New System.Drawing.Font("Times New Roman", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton4.ForeColor = System.Drawing.Color.Red
        Me.RadioButton4.Location = New System.Drawing.Point(1089, 28)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(53, 33)
        Me.RadioButton4.TabIndex = 45963
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "E"
        Me.RadioButton4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RadioButton4.UseVisualStyleBackColor = False
        Me.RadioButton4.Visible = False
        '
        'RadioButton1
        '
        Me.RadioButton1.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.RadioButton1.Font = New System.Drawing.Font("Times New Roman", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.ForeColor = System.Drawing.Color.Red
        Me.RadioButton1.Location = New System.Drawing.Point(901, 97)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(53, 33)
        Me.RadioButton1.TabIndex = 45960
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "K"
        Me.RadioButton1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RadioButton1.UseVisualStyleBackColor = False
        Me.RadioButton1.Visible = False
        '
        'RadioButton2
        '
        Me.RadioButton2.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.RadioButton2.Font = New System.Drawing.Font("Times New Roman", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.ForeColor = System.Drawing.Color.Red
        Me.RadioButton2.Location = New System.Drawing.Point(988, 28)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(53, 33)
        Me.RadioButton2.TabIndex = 45961
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "B"
        Me.RadioButton2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RadioButton2.UseVisualStyleBackColor = False
        Me.RadioButton2.Visible = False
        '
        'RadioButton3
        '
        Me.RadioButton3.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.RadioButton3.Font = New System.Drawing.Font("Times New Roman", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton3.ForeColor = System.Drawing.Color.Red
        Me.RadioButton3.Location = New System.Drawing.Point(1041, 28)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(53, 33)
        Me.RadioButton3.TabIndex = 45962
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "$"
        Me.RadioButton3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RadioButton3.UseVisualStyleBackColor = False
        Me.RadioButton3.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(340, 167)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 28)
        Me.Label2.TabIndex = 45959
        Me.Label2.Tag = "2023"
        Me.Label2.Text = "ສະກຸນເງິນ :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRate
        '
        Me.txtRate.BackColor = System.Drawing.Color.PaleGreen
        Me.txtRate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRate.ForeColor = System.Drawing.Color.Blue
        Me.txtRate.Location = New System.Drawing.Point(729, 165)
        Me.txtRate.Multiline = True
        Me.txtRate.Name = "txtRate"
        Me.txtRate.ReadOnly = True
        Me.txtRate.Size = New System.Drawing.Size(114, 32)
        Me.txtRate.TabIndex = 45957
        Me.txtRate.Text = "0.00"
        Me.txtRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(627, 167)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 28)
        Me.Label3.TabIndex = 45958
        Me.Label3.Tag = "2024"
        Me.Label3.Text = "ອັດຕາແລກ :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CMB_Curr
        '
        Me.CMB_Curr.Font = New System.Drawing.Font("Times New Roman", 18.0!)
        Me.CMB_Curr.FormattingEnabled = True
        Me.CMB_Curr.Items.AddRange(New Object() {"LAK", "THB", "USD"})
        Me.CMB_Curr.Location = New System.Drawing.Point(445, 164)
        Me.CMB_Curr.Name = "CMB_Curr"
        Me.CMB_Curr.Size = New System.Drawing.Size(166, 35)
        Me.CMB_Curr.TabIndex = 45956
        '
        'txtpercen
        '
        Me.txtpercen.BackColor = System.Drawing.Color.PaleGreen
        Me.txtpercen.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtpercen.ForeColor = System.Drawing.Color.Blue
        Me.txtpercen.Location = New System.Drawing.Point(941, 165)
        Me.txtpercen.Multiline = True
        Me.txtpercen.Name = "txtpercen"
        Me.txtpercen.Size = New System.Drawing.Size(109, 32)
        Me.txtpercen.TabIndex = 45959
        Me.txtpercen.Text = "0"
        Me.txtpercen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtpercen.Visible = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(849, 167)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 28)
        Me.Label4.TabIndex = 45960
        Me.Label4.Text = "ເປີເຊັນ(%) :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Visible = False
        '
        'txt_G_cat_id
        '
        Me.txt_G_cat_id.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_G_cat_id.ForeColor = System.Drawing.Color.Red
        Me.txt_G_cat_id.Location = New System.Drawing.Point(1056, 132)
        Me.txt_G_cat_id.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_G_cat_id.Name = "txt_G_cat_id"
        Me.txt_G_cat_id.ReadOnly = True
        Me.txt_G_cat_id.Size = New System.Drawing.Size(71, 35)
        Me.txt_G_cat_id.TabIndex = 45985
        Me.txt_G_cat_id.Visible = False
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(327, 62)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(113, 27)
        Me.Label12.TabIndex = 45990
        Me.Label12.Tag = "9028"
        Me.Label12.Text = "ເລກບັນຊີ :"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(616, 58)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(49, 34)
        Me.Button1.TabIndex = 45989
        Me.Button1.Text = "..."
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(334, 96)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(106, 27)
        Me.Label26.TabIndex = 45988
        Me.Label26.Tag = "9029"
        Me.Label26.Text = "ຊີ່ບັນຊີ :"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAcc_code
        '
        Me.txtAcc_code.BackColor = System.Drawing.Color.White
        Me.txtAcc_code.Location = New System.Drawing.Point(445, 58)
        Me.txtAcc_code.Name = "txtAcc_code"
        Me.txtAcc_code.Size = New System.Drawing.Size(165, 35)
        Me.txtAcc_code.TabIndex = 45986
        '
        'txtAcc_nm
        '
        Me.txtAcc_nm.Location = New System.Drawing.Point(445, 94)
        Me.txtAcc_nm.Name = "txtAcc_nm"
        Me.txtAcc_nm.Size = New System.Drawing.Size(605, 35)
        Me.txtAcc_nm.TabIndex = 45987
        '
        'Frm_Budget
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1303, 543)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txt_Component_id)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.txtAcc_code)
        Me.Controls.Add(Me.txtAcc_nm)
        Me.Controls.Add(Me.txt_G_cat_id)
        Me.Controls.Add(Me.txtpercen)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txt_cat_id)
        Me.Controls.Add(Me.Cmb_Component)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.RadioButton4)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.RadioButton3)
        Me.Controls.Add(Me.txtDift)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtTotal)
        Me.Controls.Add(Me.txtRate)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CMB_Curr)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.DT_year2)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtAmt)
        Me.Controls.Add(Me.txt_no)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label46)
        Me.Controls.Add(Me.DT_year1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Bclos)
        Me.Controls.Add(Me.Badd)
        Me.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.Name = "Frm_Budget"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_Uplevel"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Bclos As System.Windows.Forms.Button
    Friend WithEvents Badd As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents DT_come As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txt_no As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents DT_year1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DT_year2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtT10 As System.Windows.Forms.TextBox
    Friend WithEvents txtAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtDift As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtT1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtT12 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtT11 As System.Windows.Forms.TextBox
    Friend WithEvents dpFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents txtdonnor_id As System.Windows.Forms.TextBox
    Friend WithEvents cmb_donnor As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txt_cat_id As System.Windows.Forms.TextBox
    Friend WithEvents txt_Component_id As System.Windows.Forms.TextBox
    Friend WithEvents Cmb_cat As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Component As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtT3 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtT2 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtT9 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtT8 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtT7 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtT6 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtT5 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtT4 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRate As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CMB_Curr As System.Windows.Forms.ComboBox
    Friend WithEvents txtAmount_USD As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtpercen As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_G_cat_id As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtAcc_code As System.Windows.Forms.TextBox
    Friend WithEvents txtAcc_nm As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtsum2 As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtsum1 As System.Windows.Forms.TextBox
End Class
