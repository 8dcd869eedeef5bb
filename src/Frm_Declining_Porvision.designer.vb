<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Declining_Porvision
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Declining_Porvision))
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtSig4 = New System.Windows.Forms.TextBox()
        Me.txtSig3 = New System.Windows.Forms.TextBox()
        Me.txtSig2 = New System.Windows.Forms.TextBox()
        Me.txtSig1 = New System.Windows.Forms.TextBox()
        Me.txtNo_id = New System.Windows.Forms.TextBox()
        Me.txtheader1 = New System.Windows.Forms.TextBox()
        Me.txtplace = New System.Windows.Forms.TextBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.cmb_chek = New System.Windows.Forms.ComboBox()
        Me.txtSF_id = New System.Windows.Forms.TextBox()
        Me.cmb_list = New System.Windows.Forms.ComboBox()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.BtnSearch = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Cmb_Status = New System.Windows.Forms.ComboBox()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.FG_AC_Book = New AxVSFlex8U.AxVSFlexGrid()
        Me.FG_AC = New AxVSFlex8U.AxVSFlexGrid()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.FG_AC_Book, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FG_AC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.Button21)
        Me.Panel4.Controls.Add(Me.Button22)
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Location = New System.Drawing.Point(172, 309)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(317, 55)
        Me.Panel4.TabIndex = 46001
        '
        'Button21
        '
        Me.Button21.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button21.Location = New System.Drawing.Point(74, 6)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(114, 40)
        Me.Button21.TabIndex = 0
        Me.Button21.Text = "ກ່ອນປັບປຸງ"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button22
        '
        Me.Button22.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button22.Location = New System.Drawing.Point(191, 6)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(114, 40)
        Me.Button22.TabIndex = 0
        Me.Button22.Text = "ພາຍຫຼັງປັບປຸງ"
        Me.Button22.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(1, 7)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 38)
        Me.Label6.TabIndex = 421
        Me.Label6.Tag = "2052"
        Me.Label6.Text = "ປະຈຳປີ"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.Button23)
        Me.Panel3.Controls.Add(Me.DateTimePicker1)
        Me.Panel3.Controls.Add(Me.DateTimePicker2)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Location = New System.Drawing.Point(139, 248)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(389, 55)
        Me.Panel3.TabIndex = 46002
        '
        'Button23
        '
        Me.Button23.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button23.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button23.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button23.Image = CType(resources.GetObject("Button23.Image"), System.Drawing.Image)
        Me.Button23.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button23.Location = New System.Drawing.Point(279, 7)
        Me.Button23.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(99, 35)
        Me.Button23.TabIndex = 45958
        Me.Button23.Tag = "3010"
        Me.Button23.Text = "ເບິ່ງ/ວິວ"
        Me.Button23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button23.UseVisualStyleBackColor = False
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CustomFormat = "MM"
        Me.DateTimePicker1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(208, 6)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.ShowUpDown = True
        Me.DateTimePicker1.Size = New System.Drawing.Size(65, 35)
        Me.DateTimePicker1.TabIndex = 45928
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.CustomFormat = "MM"
        Me.DateTimePicker2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker2.Location = New System.Drawing.Point(74, 8)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.ShowUpDown = True
        Me.DateTimePicker2.Size = New System.Drawing.Size(65, 35)
        Me.DateTimePicker2.TabIndex = 45928
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(138, 11)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 30)
        Me.Label5.TabIndex = 421
        Me.Label5.Tag = "2052"
        Me.Label5.Text = "ເຖິງເດືອນ"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(-1, 7)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 38)
        Me.Label4.TabIndex = 421
        Me.Label4.Tag = "2052"
        Me.Label4.Text = "ແຕ່ເດືອນ"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Button20)
        Me.Panel2.Controls.Add(Me.Button18)
        Me.Panel2.Controls.Add(Me.Button16)
        Me.Panel2.Controls.Add(Me.Button15)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Button13)
        Me.Panel2.Controls.Add(Me.Button19)
        Me.Panel2.Controls.Add(Me.Button14)
        Me.Panel2.Controls.Add(Me.Button17)
        Me.Panel2.Location = New System.Drawing.Point(27, 152)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(625, 89)
        Me.Panel2.TabIndex = 45999
        '
        'Button20
        '
        Me.Button20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button20.Location = New System.Drawing.Point(519, 35)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(61, 44)
        Me.Button20.TabIndex = 0
        Me.Button20.Text = "7 - 12"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button18.Location = New System.Drawing.Point(452, 35)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(62, 44)
        Me.Button18.TabIndex = 0
        Me.Button18.Text = "4 - 9"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button16.Location = New System.Drawing.Point(384, 35)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(62, 44)
        Me.Button16.TabIndex = 0
        Me.Button16.Text = "1 - 9"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button15.Location = New System.Drawing.Point(316, 35)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(62, 44)
        Me.Button15.TabIndex = 0
        Me.Button15.Text = "1 - 6"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(290, -6)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 38)
        Me.Label3.TabIndex = 421
        Me.Label3.Tag = "2052"
        Me.Label3.Text = "ປະຈຳງວດ"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button13
        '
        Me.Button13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button13.Location = New System.Drawing.Point(44, 35)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(62, 44)
        Me.Button13.TabIndex = 0
        Me.Button13.Text = "I"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button19.Location = New System.Drawing.Point(248, 35)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(62, 44)
        Me.Button19.TabIndex = 0
        Me.Button19.Text = "IV"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button14.Location = New System.Drawing.Point(112, 35)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(62, 44)
        Me.Button14.TabIndex = 0
        Me.Button14.Text = "II"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button17.Location = New System.Drawing.Point(180, 35)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(62, 44)
        Me.Button17.TabIndex = 0
        Me.Button17.Text = "III"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Button12)
        Me.Panel1.Controls.Add(Me.Button8)
        Me.Panel1.Controls.Add(Me.Button4)
        Me.Panel1.Controls.Add(Me.Button11)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Button7)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Button10)
        Me.Panel1.Controls.Add(Me.Button6)
        Me.Panel1.Controls.Add(Me.Button9)
        Me.Panel1.Controls.Add(Me.Button5)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Location = New System.Drawing.Point(27, 59)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(625, 88)
        Me.Panel1.TabIndex = 46000
        '
        'Button12
        '
        Me.Button12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button12.Location = New System.Drawing.Point(560, 35)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(49, 45)
        Me.Button12.TabIndex = 0
        Me.Button12.Text = "12"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button8.Location = New System.Drawing.Point(362, 35)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(49, 45)
        Me.Button8.TabIndex = 0
        Me.Button8.Text = "8"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Location = New System.Drawing.Point(163, 35)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(49, 45)
        Me.Button4.TabIndex = 0
        Me.Button4.Text = "4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button11.Location = New System.Drawing.Point(510, 35)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(49, 45)
        Me.Button11.TabIndex = 0
        Me.Button11.Text = "11"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(261, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 32)
        Me.Label2.TabIndex = 421
        Me.Label2.Tag = "2052"
        Me.Label2.Text = "ປະຈຳເດືອນ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button7
        '
        Me.Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Location = New System.Drawing.Point(313, 35)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(49, 45)
        Me.Button7.TabIndex = 0
        Me.Button7.Text = "7"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(114, 35)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(49, 45)
        Me.Button3.TabIndex = 0
        Me.Button3.Text = "3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button10.Location = New System.Drawing.Point(460, 35)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(49, 45)
        Me.Button10.TabIndex = 0
        Me.Button10.Text = "10"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.Location = New System.Drawing.Point(263, 35)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(49, 45)
        Me.Button6.TabIndex = 0
        Me.Button6.Text = "6"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.Location = New System.Drawing.Point(411, 35)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(49, 45)
        Me.Button9.TabIndex = 0
        Me.Button9.Text = "9"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Location = New System.Drawing.Point(213, 35)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(49, 45)
        Me.Button5.TabIndex = 0
        Me.Button5.Text = "5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(64, 35)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(49, 45)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(14, 35)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(49, 45)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Saysettha OT", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(350, 9)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(503, 45)
        Me.Label1.TabIndex = 45998
        Me.Label1.Tag = "2052"
        Me.Label1.Text = "ຕາຕະລາງຄ່າເສື່ອມມູນຄ່າ ແລະ ເງິນແຮ"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(696, 268)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(81, 24)
        Me.Label8.TabIndex = 46034
        Me.Label8.Tag = "2032"
        Me.Label8.Text = "ລາຍເຊັນ4:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(696, 230)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(81, 24)
        Me.Label7.TabIndex = 46033
        Me.Label7.Tag = "2031"
        Me.Label7.Text = "ລາຍເຊັນ3:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(696, 192)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(81, 24)
        Me.Label9.TabIndex = 46032
        Me.Label9.Tag = "2030"
        Me.Label9.Text = "ລາຍເຊັນ2:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(696, 149)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(81, 24)
        Me.Label10.TabIndex = 46031
        Me.Label10.Tag = "2029"
        Me.Label10.Text = "ລາຍເຊັນ1:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(696, 110)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(81, 24)
        Me.Label11.TabIndex = 46030
        Me.Label11.Tag = "2028"
        Me.Label11.Text = "ຫົວຂໍ້ນ້ອຍ:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(700, 70)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(77, 24)
        Me.Label12.TabIndex = 46029
        Me.Label12.Tag = "2027"
        Me.Label12.Text = "ຫົວຂໍ້ໃຫ່ຍ:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(696, 311)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(81, 24)
        Me.Label13.TabIndex = 46035
        Me.Label13.Tag = "2033"
        Me.Label13.Text = "ສະຖານທີ່:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSig4
        '
        Me.txtSig4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSig4.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSig4.Location = New System.Drawing.Point(783, 268)
        Me.txtSig4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSig4.Name = "txtSig4"
        Me.txtSig4.Size = New System.Drawing.Size(331, 35)
        Me.txtSig4.TabIndex = 46028
        Me.txtSig4.Text = "ຜູ້ສະຫຼຸບ"
        '
        'txtSig3
        '
        Me.txtSig3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSig3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSig3.Location = New System.Drawing.Point(783, 227)
        Me.txtSig3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSig3.Name = "txtSig3"
        Me.txtSig3.Size = New System.Drawing.Size(331, 35)
        Me.txtSig3.TabIndex = 46027
        '
        'txtSig2
        '
        Me.txtSig2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSig2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSig2.Location = New System.Drawing.Point(783, 186)
        Me.txtSig2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSig2.Name = "txtSig2"
        Me.txtSig2.Size = New System.Drawing.Size(331, 35)
        Me.txtSig2.TabIndex = 46026
        '
        'txtSig1
        '
        Me.txtSig1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSig1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSig1.Location = New System.Drawing.Point(783, 144)
        Me.txtSig1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSig1.Name = "txtSig1"
        Me.txtSig1.Size = New System.Drawing.Size(331, 35)
        Me.txtSig1.TabIndex = 46025
        Me.txtSig1.Text = "ພະແນກການເງິນ"
        '
        'txtNo_id
        '
        Me.txtNo_id.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtNo_id.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNo_id.Location = New System.Drawing.Point(783, 103)
        Me.txtNo_id.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtNo_id.Name = "txtNo_id"
        Me.txtNo_id.Size = New System.Drawing.Size(331, 35)
        Me.txtNo_id.TabIndex = 46024
        '
        'txtheader1
        '
        Me.txtheader1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtheader1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtheader1.Location = New System.Drawing.Point(783, 61)
        Me.txtheader1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtheader1.Name = "txtheader1"
        Me.txtheader1.Size = New System.Drawing.Size(331, 35)
        Me.txtheader1.TabIndex = 46023
        Me.txtheader1.Text = "ຕາຕະລາງຄ່າເສື່ອມມູນຄ່າ ແລະ ເງິນແຮ"
        '
        'txtplace
        '
        Me.txtplace.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtplace.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtplace.Location = New System.Drawing.Point(783, 309)
        Me.txtplace.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtplace.Name = "txtplace"
        Me.txtplace.Size = New System.Drawing.Size(331, 35)
        Me.txtplace.TabIndex = 46022
        Me.txtplace.Text = "ວຽງຈັນ ວັນທີ:.............................."
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel5.Controls.Add(Me.cmb_chek)
        Me.Panel5.Controls.Add(Me.txtSF_id)
        Me.Panel5.Controls.Add(Me.cmb_list)
        Me.Panel5.Controls.Add(Me.Button26)
        Me.Panel5.Controls.Add(Me.BtnSearch)
        Me.Panel5.Controls.Add(Me.Button25)
        Me.Panel5.Controls.Add(Me.Cmb_Status)
        Me.Panel5.Controls.Add(Me.Button24)
        Me.Panel5.Controls.Add(Me.Button28)
        Me.Panel5.Controls.Add(Me.Button27)
        Me.Panel5.Controls.Add(Me.FG_AC_Book)
        Me.Panel5.Controls.Add(Me.FG_AC)
        Me.Panel5.Location = New System.Drawing.Point(27, 391)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1087, 225)
        Me.Panel5.TabIndex = 46036
        Me.Panel5.Visible = False
        '
        'cmb_chek
        '
        Me.cmb_chek.FormattingEnabled = True
        Me.cmb_chek.Items.AddRange(New Object() {"DR", "CR", "DR-CR", "CR-DR"})
        Me.cmb_chek.Location = New System.Drawing.Point(881, 131)
        Me.cmb_chek.Name = "cmb_chek"
        Me.cmb_chek.Size = New System.Drawing.Size(121, 29)
        Me.cmb_chek.TabIndex = 46045
        Me.cmb_chek.Visible = False
        '
        'txtSF_id
        '
        Me.txtSF_id.Location = New System.Drawing.Point(358, 15)
        Me.txtSF_id.Name = "txtSF_id"
        Me.txtSF_id.Size = New System.Drawing.Size(102, 30)
        Me.txtSF_id.TabIndex = 46042
        '
        'cmb_list
        '
        Me.cmb_list.FormattingEnabled = True
        Me.cmb_list.Items.AddRange(New Object() {"ຍອດເຫລືອ", "ເຄື່ອນໄຫວ"})
        Me.cmb_list.Location = New System.Drawing.Point(881, 86)
        Me.cmb_list.Name = "cmb_list"
        Me.cmb_list.Size = New System.Drawing.Size(121, 29)
        Me.cmb_list.TabIndex = 46046
        Me.cmb_list.Visible = False
        '
        'Button26
        '
        Me.Button26.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button26.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button26.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button26.Image = CType(resources.GetObject("Button26.Image"), System.Drawing.Image)
        Me.Button26.Location = New System.Drawing.Point(20, 12)
        Me.Button26.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(51, 35)
        Me.Button26.TabIndex = 46037
        Me.Button26.UseVisualStyleBackColor = False
        '
        'BtnSearch
        '
        Me.BtnSearch.Location = New System.Drawing.Point(770, 112)
        Me.BtnSearch.Name = "BtnSearch"
        Me.BtnSearch.Size = New System.Drawing.Size(34, 28)
        Me.BtnSearch.TabIndex = 46044
        Me.BtnSearch.Text = "....."
        Me.BtnSearch.UseVisualStyleBackColor = True
        Me.BtnSearch.Visible = False
        '
        'Button25
        '
        Me.Button25.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button25.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button25.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button25.Image = CType(resources.GetObject("Button25.Image"), System.Drawing.Image)
        Me.Button25.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button25.Location = New System.Drawing.Point(201, 12)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(115, 35)
        Me.Button25.TabIndex = 46038
        Me.Button25.Tag = "3004"
        Me.Button25.Text = "ບັນທຶກ"
        Me.Button25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button25.UseVisualStyleBackColor = False
        '
        'Cmb_Status
        '
        Me.Cmb_Status.FormattingEnabled = True
        Me.Cmb_Status.Items.AddRange(New Object() {"Item", "Grp", "Cal"})
        Me.Cmb_Status.Location = New System.Drawing.Point(385, 86)
        Me.Cmb_Status.Name = "Cmb_Status"
        Me.Cmb_Status.Size = New System.Drawing.Size(121, 29)
        Me.Cmb_Status.TabIndex = 46043
        Me.Cmb_Status.Visible = False
        '
        'Button24
        '
        Me.Button24.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button24.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button24.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button24.Image = CType(resources.GetObject("Button24.Image"), System.Drawing.Image)
        Me.Button24.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button24.Location = New System.Drawing.Point(77, 12)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(121, 35)
        Me.Button24.TabIndex = 46039
        Me.Button24.Tag = "3003"
        Me.Button24.Text = "ເພີ່ມແຖວ"
        Me.Button24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button24.UseVisualStyleBackColor = False
        '
        'Button28
        '
        Me.Button28.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button28.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button28.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button28.Image = CType(resources.GetObject("Button28.Image"), System.Drawing.Image)
        Me.Button28.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button28.Location = New System.Drawing.Point(731, 12)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(115, 37)
        Me.Button28.TabIndex = 46040
        Me.Button28.Tag = "3004"
        Me.Button28.Text = "ບັນທຶກ"
        Me.Button28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button28.UseVisualStyleBackColor = False
        '
        'Button27
        '
        Me.Button27.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button27.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button27.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button27.Image = CType(resources.GetObject("Button27.Image"), System.Drawing.Image)
        Me.Button27.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button27.Location = New System.Drawing.Point(611, 11)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(115, 37)
        Me.Button27.TabIndex = 46041
        Me.Button27.Tag = "3003"
        Me.Button27.Text = "ເພີ່ມແຖວ"
        Me.Button27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button27.UseVisualStyleBackColor = False
        '
        'FG_AC_Book
        '
        Me.FG_AC_Book.DataSource = Nothing
        Me.FG_AC_Book.Location = New System.Drawing.Point(23, 53)
        Me.FG_AC_Book.Name = "FG_AC_Book"
        Me.FG_AC_Book.OcxState = CType(resources.GetObject("FG_AC_Book.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FG_AC_Book.Size = New System.Drawing.Size(566, 165)
        Me.FG_AC_Book.TabIndex = 46049
        '
        'FG_AC
        '
        Me.FG_AC.DataSource = Nothing
        Me.FG_AC.Location = New System.Drawing.Point(611, 54)
        Me.FG_AC.Name = "FG_AC"
        Me.FG_AC.OcxState = CType(resources.GetObject("FG_AC.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FG_AC.Size = New System.Drawing.Size(466, 163)
        Me.FG_AC.TabIndex = 46050
        '
        'Button30
        '
        Me.Button30.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button30.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button30.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button30.Image = CType(resources.GetObject("Button30.Image"), System.Drawing.Image)
        Me.Button30.Location = New System.Drawing.Point(27, 16)
        Me.Button30.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(49, 35)
        Me.Button30.TabIndex = 46038
        Me.Button30.UseVisualStyleBackColor = False
        '
        'Button31
        '
        Me.Button31.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button31.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button31.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.Button31.Image = CType(resources.GetObject("Button31.Image"), System.Drawing.Image)
        Me.Button31.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button31.Location = New System.Drawing.Point(93, 16)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(122, 36)
        Me.Button31.TabIndex = 46037
        Me.Button31.Tag = "3005"
        Me.Button31.Text = "ແກ້ໄຂ"
        Me.Button31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button31.UseVisualStyleBackColor = False
        '
        'Frm_Declining_Porvision
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1203, 628)
        Me.Controls.Add(Me.Button30)
        Me.Controls.Add(Me.Button31)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtSig4)
        Me.Controls.Add(Me.txtSig3)
        Me.Controls.Add(Me.txtSig2)
        Me.Controls.Add(Me.txtSig1)
        Me.Controls.Add(Me.txtNo_id)
        Me.Controls.Add(Me.txtheader1)
        Me.Controls.Add(Me.txtplace)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Frm_Declining_Porvision"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_Declining_Porvision"
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.FG_AC_Book, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FG_AC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtSig4 As System.Windows.Forms.TextBox
    Friend WithEvents txtSig3 As System.Windows.Forms.TextBox
    Friend WithEvents txtSig2 As System.Windows.Forms.TextBox
    Friend WithEvents txtSig1 As System.Windows.Forms.TextBox
    Friend WithEvents txtNo_id As System.Windows.Forms.TextBox
    Friend WithEvents txtheader1 As System.Windows.Forms.TextBox
    Friend WithEvents txtplace As System.Windows.Forms.TextBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents cmb_chek As System.Windows.Forms.ComboBox
    Friend WithEvents txtSF_id As System.Windows.Forms.TextBox
    Friend WithEvents cmb_list As System.Windows.Forms.ComboBox
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents BtnSearch As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Cmb_Status As System.Windows.Forms.ComboBox
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents FG_AC_Book As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents FG_AC As AxVSFlex8U.AxVSFlexGrid
End Class
