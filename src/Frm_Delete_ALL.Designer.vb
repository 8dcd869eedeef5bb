<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Delete_ALL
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.dpFromDate = New System.Windows.Forms.DateTimePicker()
        Me.DT_year2 = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.DT_year1 = New System.Windows.Forms.DateTimePicker()
        Me.dpMonth = New System.Windows.Forms.DateTimePicker()
        Me.dpToDate = New System.Windows.Forms.DateTimePicker()
        Me.OptYear = New System.Windows.Forms.RadioButton()
        Me.OptMonth = New System.Windows.Forms.RadioButton()
        Me.OptDuring = New System.Windows.Forms.RadioButton()
        Me.DT6month2 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker3 = New System.Windows.Forms.DateTimePicker()
        Me.OptGrp = New System.Windows.Forms.RadioButton()
        Me.Cmbgrp = New System.Windows.Forms.ComboBox()
        Me.DT6month = New System.Windows.Forms.DateTimePicker()
        Me.Opt6month = New System.Windows.Forms.RadioButton()
        Me.Cmb6month = New System.Windows.Forms.ComboBox()
        Me.OptGL = New System.Windows.Forms.RadioButton()
        Me.OptAj = New System.Windows.Forms.RadioButton()
        Me.Optopen = New System.Windows.Forms.RadioButton()
        Me.DateTimePicker5 = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptBudget = New System.Windows.Forms.RadioButton()
        Me.BtnDel = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Cmb_Component = New System.Windows.Forms.ComboBox()
        Me.txt_Component_id = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Saysettha OT", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(59, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(490, 45)
        Me.Label1.TabIndex = 421
        Me.Label1.Tag = "2066"
        Me.Label1.Text = "ກະລຸນາເລືອກລາຍການທີ່ທ່ານຕ້ອງການລຶບ"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(12, 41)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(611, 87)
        Me.Panel1.TabIndex = 422
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(106, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(342, 24)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "ແລະ ຂໍມູນທັງໝົດທີ່ຖືກລຶບຈະບໍ່ສາມາດເອີ້ນຄືນໄດ້"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(19, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(556, 24)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "ຄຳເຕືອນ : ການລຶບຂໍ້ມູນໃນທີ່ນີ້ແມ່ນຈະລຶບຂໍ້ມູນທັງໝົດຂອງລາຍການທີ່ທ່ານເລືອກ"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Cmb_Component)
        Me.GroupBox5.Controls.Add(Me.dpFromDate)
        Me.GroupBox5.Controls.Add(Me.txt_Component_id)
        Me.GroupBox5.Controls.Add(Me.DT_year2)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.DT_year1)
        Me.GroupBox5.Controls.Add(Me.dpMonth)
        Me.GroupBox5.Controls.Add(Me.dpToDate)
        Me.GroupBox5.Controls.Add(Me.OptYear)
        Me.GroupBox5.Controls.Add(Me.OptMonth)
        Me.GroupBox5.Controls.Add(Me.OptDuring)
        Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox5.Location = New System.Drawing.Point(12, 122)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox5.Size = New System.Drawing.Size(611, 172)
        Me.GroupBox5.TabIndex = 424
        Me.GroupBox5.TabStop = False
        '
        'dpFromDate
        '
        Me.dpFromDate.CustomFormat = "dd/MM/yyyy"
        Me.dpFromDate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpFromDate.Location = New System.Drawing.Point(159, 20)
        Me.dpFromDate.Name = "dpFromDate"
        Me.dpFromDate.ShowUpDown = True
        Me.dpFromDate.Size = New System.Drawing.Size(123, 35)
        Me.dpFromDate.TabIndex = 2
        '
        'DT_year2
        '
        Me.DT_year2.CustomFormat = "yyyy"
        Me.DT_year2.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.DT_year2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT_year2.Location = New System.Drawing.Point(534, 208)
        Me.DT_year2.Name = "DT_year2"
        Me.DT_year2.ShowUpDown = True
        Me.DT_year2.Size = New System.Drawing.Size(65, 34)
        Me.DT_year2.TabIndex = 45924
        Me.DT_year2.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(286, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(38, 24)
        Me.Label10.TabIndex = 152
        Me.Label10.Tag = "2013"
        Me.Label10.Text = "ເຖິງ:"
        '
        'DT_year1
        '
        Me.DT_year1.CustomFormat = "yyyy"
        Me.DT_year1.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.DT_year1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT_year1.Location = New System.Drawing.Point(159, 98)
        Me.DT_year1.Name = "DT_year1"
        Me.DT_year1.ShowUpDown = True
        Me.DT_year1.Size = New System.Drawing.Size(74, 34)
        Me.DT_year1.TabIndex = 45923
        '
        'dpMonth
        '
        Me.dpMonth.CustomFormat = "MM/yyyy"
        Me.dpMonth.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpMonth.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpMonth.Location = New System.Drawing.Point(159, 57)
        Me.dpMonth.Name = "dpMonth"
        Me.dpMonth.ShowUpDown = True
        Me.dpMonth.Size = New System.Drawing.Size(123, 35)
        Me.dpMonth.TabIndex = 5
        '
        'dpToDate
        '
        Me.dpToDate.CustomFormat = "dd/MM/yyyy"
        Me.dpToDate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpToDate.Location = New System.Drawing.Point(326, 20)
        Me.dpToDate.Name = "dpToDate"
        Me.dpToDate.ShowUpDown = True
        Me.dpToDate.Size = New System.Drawing.Size(128, 35)
        Me.dpToDate.TabIndex = 3
        '
        'OptYear
        '
        Me.OptYear.AutoSize = True
        Me.OptYear.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptYear.Location = New System.Drawing.Point(8, 102)
        Me.OptYear.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OptYear.Name = "OptYear"
        Me.OptYear.Size = New System.Drawing.Size(129, 28)
        Me.OptYear.TabIndex = 16
        Me.OptYear.Tag = "2008"
        Me.OptYear.Text = "ເຄື່ອນໄຫວໝົດປີ"
        Me.OptYear.UseVisualStyleBackColor = True
        '
        'OptMonth
        '
        Me.OptMonth.AutoSize = True
        Me.OptMonth.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptMonth.Location = New System.Drawing.Point(8, 63)
        Me.OptMonth.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OptMonth.Name = "OptMonth"
        Me.OptMonth.Size = New System.Drawing.Size(148, 28)
        Me.OptMonth.TabIndex = 4
        Me.OptMonth.Tag = "2009"
        Me.OptMonth.Text = "ເຄື່ອນໄຫວໃນເດືອນ"
        Me.OptMonth.UseVisualStyleBackColor = True
        '
        'OptDuring
        '
        Me.OptDuring.AutoSize = True
        Me.OptDuring.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDuring.Location = New System.Drawing.Point(8, 25)
        Me.OptDuring.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OptDuring.Name = "OptDuring"
        Me.OptDuring.Size = New System.Drawing.Size(145, 28)
        Me.OptDuring.TabIndex = 1
        Me.OptDuring.Tag = "2014"
        Me.OptDuring.Text = "ເຄື່ອນໄຫວແຕ່ວັນທີ່"
        Me.OptDuring.UseVisualStyleBackColor = True
        '
        'DT6month2
        '
        Me.DT6month2.CustomFormat = "yyyy"
        Me.DT6month2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DT6month2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT6month2.Location = New System.Drawing.Point(382, 245)
        Me.DT6month2.Name = "DT6month2"
        Me.DT6month2.ShowUpDown = True
        Me.DT6month2.Size = New System.Drawing.Size(66, 35)
        Me.DT6month2.TabIndex = 45929
        Me.DT6month2.Visible = False
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CustomFormat = "yyyy"
        Me.DateTimePicker1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(314, 210)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.ShowUpDown = True
        Me.DateTimePicker1.Size = New System.Drawing.Size(65, 35)
        Me.DateTimePicker1.TabIndex = 45926
        Me.DateTimePicker1.Visible = False
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.CustomFormat = "yyyy"
        Me.DateTimePicker2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker2.Location = New System.Drawing.Point(382, 210)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.ShowUpDown = True
        Me.DateTimePicker2.Size = New System.Drawing.Size(66, 35)
        Me.DateTimePicker2.TabIndex = 45927
        Me.DateTimePicker2.Visible = False
        '
        'DateTimePicker3
        '
        Me.DateTimePicker3.CustomFormat = "MM"
        Me.DateTimePicker3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker3.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker3.Location = New System.Drawing.Point(315, 210)
        Me.DateTimePicker3.Name = "DateTimePicker3"
        Me.DateTimePicker3.ShowUpDown = True
        Me.DateTimePicker3.Size = New System.Drawing.Size(54, 35)
        Me.DateTimePicker3.TabIndex = 45925
        Me.DateTimePicker3.Visible = False
        '
        'OptGrp
        '
        Me.OptGrp.AutoSize = True
        Me.OptGrp.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptGrp.Location = New System.Drawing.Point(75, 213)
        Me.OptGrp.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OptGrp.Name = "OptGrp"
        Me.OptGrp.Size = New System.Drawing.Size(56, 28)
        Me.OptGrp.TabIndex = 8
        Me.OptGrp.Tag = "2010"
        Me.OptGrp.Text = "ງວດ"
        Me.OptGrp.UseVisualStyleBackColor = True
        Me.OptGrp.Visible = False
        '
        'Cmbgrp
        '
        Me.Cmbgrp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmbgrp.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmbgrp.FormattingEnabled = True
        Me.Cmbgrp.Items.AddRange(New Object() {"ງວດ 1", "ງວດ 2", "ງວດ 3", "ງວດ 4"})
        Me.Cmbgrp.Location = New System.Drawing.Point(186, 212)
        Me.Cmbgrp.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Cmbgrp.Name = "Cmbgrp"
        Me.Cmbgrp.Size = New System.Drawing.Size(123, 32)
        Me.Cmbgrp.TabIndex = 9
        Me.Cmbgrp.Visible = False
        '
        'DT6month
        '
        Me.DT6month.CustomFormat = "yyyy"
        Me.DT6month.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DT6month.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT6month.Location = New System.Drawing.Point(314, 245)
        Me.DT6month.Name = "DT6month"
        Me.DT6month.ShowUpDown = True
        Me.DT6month.Size = New System.Drawing.Size(65, 35)
        Me.DT6month.TabIndex = 14
        Me.DT6month.Visible = False
        '
        'Opt6month
        '
        Me.Opt6month.AutoSize = True
        Me.Opt6month.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Opt6month.Location = New System.Drawing.Point(75, 247)
        Me.Opt6month.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Opt6month.Name = "Opt6month"
        Me.Opt6month.Size = New System.Drawing.Size(73, 28)
        Me.Opt6month.TabIndex = 12
        Me.Opt6month.Tag = "2011"
        Me.Opt6month.Text = "6ເດືອນ"
        Me.Opt6month.UseVisualStyleBackColor = True
        Me.Opt6month.Visible = False
        '
        'Cmb6month
        '
        Me.Cmb6month.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb6month.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb6month.FormattingEnabled = True
        Me.Cmb6month.Items.AddRange(New Object() {"ຕົ້ນປີ", "ທ້າຍປີ"})
        Me.Cmb6month.Location = New System.Drawing.Point(185, 246)
        Me.Cmb6month.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Cmb6month.Name = "Cmb6month"
        Me.Cmb6month.Size = New System.Drawing.Size(123, 32)
        Me.Cmb6month.TabIndex = 13
        Me.Cmb6month.Visible = False
        '
        'OptGL
        '
        Me.OptGL.AutoSize = True
        Me.OptGL.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptGL.Location = New System.Drawing.Point(8, 25)
        Me.OptGL.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OptGL.Name = "OptGL"
        Me.OptGL.Size = New System.Drawing.Size(215, 28)
        Me.OptGL.TabIndex = 1
        Me.OptGL.Tag = "2014"
        Me.OptGL.Text = "ລາຍການ ເຄື່ອນໄຫວປະຈຳວັນ"
        Me.OptGL.UseVisualStyleBackColor = True
        '
        'OptAj
        '
        Me.OptAj.AutoSize = True
        Me.OptAj.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptAj.Location = New System.Drawing.Point(8, 63)
        Me.OptAj.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OptAj.Name = "OptAj"
        Me.OptAj.Size = New System.Drawing.Size(169, 28)
        Me.OptAj.TabIndex = 4
        Me.OptAj.Tag = "2009"
        Me.OptAj.Text = "ລາຍການ ປັບປຸງທ້າຍປີ"
        Me.OptAj.UseVisualStyleBackColor = True
        '
        'Optopen
        '
        Me.Optopen.AutoSize = True
        Me.Optopen.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Optopen.Location = New System.Drawing.Point(8, 95)
        Me.Optopen.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Optopen.Name = "Optopen"
        Me.Optopen.Size = New System.Drawing.Size(196, 28)
        Me.Optopen.TabIndex = 16
        Me.Optopen.Tag = "2008"
        Me.Optopen.Text = "ລາຍການ ຍອດຍົກເບື້ອງຕົ້ນ"
        Me.Optopen.UseVisualStyleBackColor = True
        '
        'DateTimePicker5
        '
        Me.DateTimePicker5.CustomFormat = "yyyy"
        Me.DateTimePicker5.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.DateTimePicker5.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker5.Location = New System.Drawing.Point(534, 208)
        Me.DateTimePicker5.Name = "DateTimePicker5"
        Me.DateTimePicker5.ShowUpDown = True
        Me.DateTimePicker5.Size = New System.Drawing.Size(65, 34)
        Me.DateTimePicker5.TabIndex = 45924
        Me.DateTimePicker5.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptBudget)
        Me.GroupBox1.Controls.Add(Me.DateTimePicker5)
        Me.GroupBox1.Controls.Add(Me.Optopen)
        Me.GroupBox1.Controls.Add(Me.OptAj)
        Me.GroupBox1.Controls.Add(Me.OptGL)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(12, 286)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(611, 156)
        Me.GroupBox1.TabIndex = 45930
        Me.GroupBox1.TabStop = False
        '
        'OptBudget
        '
        Me.OptBudget.AutoSize = True
        Me.OptBudget.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptBudget.Location = New System.Drawing.Point(8, 128)
        Me.OptBudget.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OptBudget.Name = "OptBudget"
        Me.OptBudget.Size = New System.Drawing.Size(178, 28)
        Me.OptBudget.TabIndex = 45925
        Me.OptBudget.Tag = "2008"
        Me.OptBudget.Text = "ລາຍການ ແຜນລາຍຈ່າຍ"
        Me.OptBudget.UseVisualStyleBackColor = True
        '
        'BtnDel
        '
        Me.BtnDel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnDel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnDel.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDel.ForeColor = System.Drawing.Color.Red
        Me.BtnDel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnDel.Location = New System.Drawing.Point(12, 446)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Size = New System.Drawing.Size(112, 32)
        Me.BtnDel.TabIndex = 45931
        Me.BtnDel.Tag = "3006"
        Me.BtnDel.Text = "ລືບ"
        Me.BtnDel.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(257, 446)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 32)
        Me.Button1.TabIndex = 45932
        Me.Button1.Tag = "3006"
        Me.Button1.Text = "ຍົກເລີກ"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Cmb_Component
        '
        Me.Cmb_Component.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Cmb_Component.FormattingEnabled = True
        Me.Cmb_Component.Location = New System.Drawing.Point(159, 134)
        Me.Cmb_Component.Name = "Cmb_Component"
        Me.Cmb_Component.Size = New System.Drawing.Size(446, 32)
        Me.Cmb_Component.TabIndex = 45943
        '
        'txt_Component_id
        '
        Me.txt_Component_id.Font = New System.Drawing.Font("Saysettha OT", 9.0!)
        Me.txt_Component_id.ForeColor = System.Drawing.Color.Black
        Me.txt_Component_id.Location = New System.Drawing.Point(429, 98)
        Me.txt_Component_id.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_Component_id.Name = "txt_Component_id"
        Me.txt_Component_id.Size = New System.Drawing.Size(115, 28)
        Me.txt_Component_id.TabIndex = 45945
        Me.txt_Component_id.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(50, 134)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 28)
        Me.Label3.TabIndex = 45944
        Me.Label3.Tag = "2007"
        Me.Label3.Text = "ໜ່ວຍງານ"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Frm_Delete_ALL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(644, 484)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.BtnDel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Cmbgrp)
        Me.Controls.Add(Me.Cmb6month)
        Me.Controls.Add(Me.Opt6month)
        Me.Controls.Add(Me.DT6month)
        Me.Controls.Add(Me.DT6month2)
        Me.Controls.Add(Me.OptGrp)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.DateTimePicker3)
        Me.Controls.Add(Me.DateTimePicker2)
        Me.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.Name = "Frm_Delete_ALL"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_Delete_ALL"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents DT6month2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents OptGrp As System.Windows.Forms.RadioButton
    Friend WithEvents DT_year2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Cmbgrp As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents DT6month As System.Windows.Forms.DateTimePicker
    Friend WithEvents Opt6month As System.Windows.Forms.RadioButton
    Friend WithEvents DT_year1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpMonth As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents OptYear As System.Windows.Forms.RadioButton
    Friend WithEvents dpFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Cmb6month As System.Windows.Forms.ComboBox
    Friend WithEvents OptMonth As System.Windows.Forms.RadioButton
    Friend WithEvents OptDuring As System.Windows.Forms.RadioButton
    Friend WithEvents OptGL As System.Windows.Forms.RadioButton
    Friend WithEvents OptAj As System.Windows.Forms.RadioButton
    Friend WithEvents Optopen As System.Windows.Forms.RadioButton
    Friend WithEvents DateTimePicker5 As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnDel As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents OptBudget As System.Windows.Forms.RadioButton
    Friend WithEvents Cmb_Component As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Component_id As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
