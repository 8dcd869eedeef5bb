<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Chang_Com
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Chang_Com))
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtcertify = New System.Windows.Forms.TextBox
        Me.txt_Component_id = New System.Windows.Forms.TextBox
        Me.Cmb_Component = New System.Windows.Forms.ComboBox
        Me.txt_Component_id_New = New System.Windows.Forms.TextBox
        Me.Cmb_Component_New = New System.Windows.Forms.ComboBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.txtcertify_New = New System.Windows.Forms.TextBox
        Me.txt_dt = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(24, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 28)
        Me.Label4.TabIndex = 45932
        Me.Label4.Tag = ""
        Me.Label4.Text = "ໜ່ວຍງານເກົ່າ:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(24, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 28)
        Me.Label1.TabIndex = 45933
        Me.Label1.Tag = ""
        Me.Label1.Text = "ໜ່ວຍງານໃໝ່:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtcertify
        '
        Me.txtcertify.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtcertify.ForeColor = System.Drawing.Color.Blue
        Me.txtcertify.Location = New System.Drawing.Point(122, 105)
        Me.txtcertify.Name = "txtcertify"
        Me.txtcertify.ReadOnly = True
        Me.txtcertify.Size = New System.Drawing.Size(710, 30)
        Me.txtcertify.TabIndex = 2
        '
        'txt_Component_id
        '
        Me.txt_Component_id.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txt_Component_id.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Component_id.ForeColor = System.Drawing.Color.Black
        Me.txt_Component_id.Location = New System.Drawing.Point(122, 33)
        Me.txt_Component_id.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_Component_id.Name = "txt_Component_id"
        Me.txt_Component_id.ReadOnly = True
        Me.txt_Component_id.Size = New System.Drawing.Size(115, 30)
        Me.txt_Component_id.TabIndex = 46014
        '
        'Cmb_Component
        '
        Me.Cmb_Component.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Cmb_Component.Enabled = False
        Me.Cmb_Component.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_Component.FormattingEnabled = True
        Me.Cmb_Component.Location = New System.Drawing.Point(240, 33)
        Me.Cmb_Component.Name = "Cmb_Component"
        Me.Cmb_Component.Size = New System.Drawing.Size(592, 32)
        Me.Cmb_Component.TabIndex = 46013
        '
        'txt_Component_id_New
        '
        Me.txt_Component_id_New.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Component_id_New.ForeColor = System.Drawing.Color.Black
        Me.txt_Component_id_New.Location = New System.Drawing.Point(122, 68)
        Me.txt_Component_id_New.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_Component_id_New.Name = "txt_Component_id_New"
        Me.txt_Component_id_New.Size = New System.Drawing.Size(115, 30)
        Me.txt_Component_id_New.TabIndex = 46016
        '
        'Cmb_Component_New
        '
        Me.Cmb_Component_New.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_Component_New.FormattingEnabled = True
        Me.Cmb_Component_New.Location = New System.Drawing.Point(240, 68)
        Me.Cmb_Component_New.Name = "Cmb_Component_New"
        Me.Cmb_Component_New.Size = New System.Drawing.Size(592, 32)
        Me.Cmb_Component_New.TabIndex = 46015
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(123, 175)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(90, 30)
        Me.Button2.TabIndex = 45937
        Me.Button2.Tag = "3"
        Me.Button2.Text = "ຕົກລົງ"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(525, 175)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(90, 30)
        Me.Button1.TabIndex = 45936
        Me.Button1.Tag = "4"
        Me.Button1.Text = "ຍົກເລີກ"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.UseVisualStyleBackColor = False
        '
        'txtcertify_New
        '
        Me.txtcertify_New.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtcertify_New.ForeColor = System.Drawing.Color.Blue
        Me.txtcertify_New.Location = New System.Drawing.Point(123, 139)
        Me.txtcertify_New.Name = "txtcertify_New"
        Me.txtcertify_New.ReadOnly = True
        Me.txtcertify_New.Size = New System.Drawing.Size(709, 30)
        Me.txtcertify_New.TabIndex = 46017
        '
        'txt_dt
        '
        Me.txt_dt.CustomFormat = "dd/MM/yyyy"
        Me.txt_dt.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_dt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.txt_dt.Location = New System.Drawing.Point(517, -2)
        Me.txt_dt.Name = "txt_dt"
        Me.txt_dt.ShowUpDown = True
        Me.txt_dt.Size = New System.Drawing.Size(98, 34)
        Me.txt_dt.TabIndex = 46018
        Me.txt_dt.Value = New Date(2009, 12, 28, 0, 0, 0, 0)
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(18, 132)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 28)
        Me.Label2.TabIndex = 46020
        Me.Label2.Tag = ""
        Me.Label2.Text = "ເລກບິນໃໝ່:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(18, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 28)
        Me.Label3.TabIndex = 46019
        Me.Label3.Tag = ""
        Me.Label3.Text = "ເລກບິນເກົ່າ:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Frm_Chang_Com
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 233)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txt_dt)
        Me.Controls.Add(Me.txtcertify_New)
        Me.Controls.Add(Me.txt_Component_id_New)
        Me.Controls.Add(Me.Cmb_Component_New)
        Me.Controls.Add(Me.txt_Component_id)
        Me.Controls.Add(Me.Cmb_Component)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtcertify)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Frm_Chang_Com"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_Chang_Certify"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtcertify As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txt_Component_id As System.Windows.Forms.TextBox
    Friend WithEvents Cmb_Component As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Component_id_New As System.Windows.Forms.TextBox
    Friend WithEvents Cmb_Component_New As System.Windows.Forms.ComboBox
    Friend WithEvents txtcertify_New As System.Windows.Forms.TextBox
    Friend WithEvents txt_dt As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
