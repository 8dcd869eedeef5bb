<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Close_Acct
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Close_Acct))
        Me.DT_year1 = New System.Windows.Forms.DateTimePicker()
        Me.BtnSearch = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtRate_USD = New System.Windows.Forms.TextBox()
        Me.txtRate_THB = New System.Windows.Forms.TextBox()
        Me.txtRate_LAK = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.dpToDate = New System.Windows.Forms.DateTimePicker()
        Me.dpFromDate = New System.Windows.Forms.DateTimePicker()
        Me.Cmb_Component = New System.Windows.Forms.ComboBox()
        Me.txt_Component_id = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DT_year1
        '
        Me.DT_year1.CustomFormat = "yyyy"
        Me.DT_year1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT_year1.Location = New System.Drawing.Point(327, 53)
        Me.DT_year1.Name = "DT_year1"
        Me.DT_year1.ShowUpDown = True
        Me.DT_year1.Size = New System.Drawing.Size(107, 35)
        Me.DT_year1.TabIndex = 372
        '
        'BtnSearch
        '
        Me.BtnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnSearch.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.BtnSearch.Image = CType(resources.GetObject("BtnSearch.Image"), System.Drawing.Image)
        Me.BtnSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSearch.Location = New System.Drawing.Point(122, 12)
        Me.BtnSearch.Name = "BtnSearch"
        Me.BtnSearch.Size = New System.Drawing.Size(123, 30)
        Me.BtnSearch.TabIndex = 371
        Me.BtnSearch.Tag = "3001"
        Me.BtnSearch.Text = "ຕົກລົງ"
        Me.BtnSearch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSearch.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.txtRate_USD)
        Me.Panel1.Controls.Add(Me.txtRate_THB)
        Me.Panel1.Controls.Add(Me.txtRate_LAK)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Location = New System.Drawing.Point(150, 233)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(284, 152)
        Me.Panel1.TabIndex = 373
        '
        'txtRate_USD
        '
        Me.txtRate_USD.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtRate_USD.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRate_USD.Location = New System.Drawing.Point(110, 101)
        Me.txtRate_USD.Name = "txtRate_USD"
        Me.txtRate_USD.Size = New System.Drawing.Size(140, 35)
        Me.txtRate_USD.TabIndex = 381
        Me.txtRate_USD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRate_THB
        '
        Me.txtRate_THB.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtRate_THB.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRate_THB.Location = New System.Drawing.Point(110, 60)
        Me.txtRate_THB.Name = "txtRate_THB"
        Me.txtRate_THB.Size = New System.Drawing.Size(140, 35)
        Me.txtRate_THB.TabIndex = 380
        Me.txtRate_THB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRate_LAK
        '
        Me.txtRate_LAK.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtRate_LAK.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRate_LAK.Location = New System.Drawing.Point(110, 19)
        Me.txtRate_LAK.Name = "txtRate_LAK"
        Me.txtRate_LAK.Size = New System.Drawing.Size(140, 35)
        Me.txtRate_LAK.TabIndex = 379
        Me.txtRate_LAK.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(41, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 24)
        Me.Label5.TabIndex = 378
        Me.Label5.Text = "LAK :"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(41, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 24)
        Me.Label4.TabIndex = 377
        Me.Label4.Text = "USD :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(25, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 24)
        Me.Label3.TabIndex = 376
        Me.Label3.Text = "THB :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Saysettha OT", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(143, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(178, 38)
        Me.Label1.TabIndex = 374
        Me.Label1.Text = "ປິດບັນຊີປະຈຳປີ"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(93, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(389, 24)
        Me.Label2.TabIndex = 375
        Me.Label2.Text = "ຄຳເຕືອນ:  ເມື່ອປິດບັນຊີແລ້ວ ທ່ານບໍ່ສາມາດແກ້ໄຂຂໍ້ມູນໄດ້ຕື່ມ"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(5, 129)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(554, 24)
        Me.Label7.TabIndex = 377
        Me.Label7.Text = "ໂປຣແກຣມ ຈະຍົກຍອດເຫລືອທ້າຍປີ ໄປເປັນຍອດຍົກຕົ້ນປີ ຂອງປີຕໍ່ໄປ ໂດຍອັດຕະໂນມັດ"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(146, 154)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(223, 24)
        Me.Label6.TabIndex = 379
        Me.Label6.Text = "ບໍ່ແນ່ໃຈກະລຸນາເລືອກຄຳສັ່ງຍົກເລີກ"
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
        Me.Button6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button6.Location = New System.Drawing.Point(9, 12)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(107, 30)
        Me.Button6.TabIndex = 380
        Me.Button6.Tag = "3002"
        Me.Button6.Text = "ຍົກເລີກ"
        Me.Button6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button6.UseVisualStyleBackColor = False
        '
        'dpToDate
        '
        Me.dpToDate.CustomFormat = "dd/MM/yyyy"
        Me.dpToDate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpToDate.Location = New System.Drawing.Point(456, 12)
        Me.dpToDate.Name = "dpToDate"
        Me.dpToDate.ShowUpDown = True
        Me.dpToDate.Size = New System.Drawing.Size(128, 35)
        Me.dpToDate.TabIndex = 382
        Me.dpToDate.Visible = False
        '
        'dpFromDate
        '
        Me.dpFromDate.CustomFormat = "dd/MM/yyyy"
        Me.dpFromDate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpFromDate.Location = New System.Drawing.Point(328, 12)
        Me.dpFromDate.Name = "dpFromDate"
        Me.dpFromDate.ShowUpDown = True
        Me.dpFromDate.Size = New System.Drawing.Size(123, 35)
        Me.dpFromDate.TabIndex = 381
        Me.dpFromDate.Visible = False
        '
        'Cmb_Component
        '
        Me.Cmb_Component.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Cmb_Component.FormattingEnabled = True
        Me.Cmb_Component.Location = New System.Drawing.Point(73, 192)
        Me.Cmb_Component.Name = "Cmb_Component"
        Me.Cmb_Component.Size = New System.Drawing.Size(361, 32)
        Me.Cmb_Component.TabIndex = 45933
        '
        'txt_Component_id
        '
        Me.txt_Component_id.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Component_id.ForeColor = System.Drawing.Color.Red
        Me.txt_Component_id.Location = New System.Drawing.Point(469, 186)
        Me.txt_Component_id.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_Component_id.Name = "txt_Component_id"
        Me.txt_Component_id.Size = New System.Drawing.Size(90, 35)
        Me.txt_Component_id.TabIndex = 45935
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(5, 193)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(62, 28)
        Me.Label8.TabIndex = 45934
        Me.Label8.Tag = "2007"
        Me.Label8.Text = "ສາຂາ"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Frm_Close_Acct
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(576, 385)
        Me.Controls.Add(Me.Cmb_Component)
        Me.Controls.Add(Me.txt_Component_id)
        Me.Controls.Add(Me.dpToDate)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.dpFromDate)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DT_year1)
        Me.Controls.Add(Me.BtnSearch)
        Me.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.Name = "Frm_Close_Acct"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_Close_Acct"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DT_year1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents BtnSearch As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRate_USD As System.Windows.Forms.TextBox
    Friend WithEvents txtRate_THB As System.Windows.Forms.TextBox
    Friend WithEvents txtRate_LAK As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents dpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Cmb_Component As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Component_id As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
