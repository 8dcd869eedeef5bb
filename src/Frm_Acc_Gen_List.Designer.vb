' Designer part of Frm_Acc_Gen_List: the controls its code uses.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_Acc_Gen_List
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents BtnAddNew As System.Windows.Forms.Button
    Friend WithEvents BtnEdit As System.Windows.Forms.Button
    Friend WithEvents BtnDel As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtFdate = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTdate = New System.Windows.Forms.DateTimePicker()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtIn_no = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.Panel()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.txt_Hder = New System.Windows.Forms.TextBox()
        Me.BtnAddNew = New System.Windows.Forms.Button()
        Me.BtnEdit = New System.Windows.Forms.Button()
        Me.BtnDel = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.lblpage_total = New System.Windows.Forms.TextBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.LbTotal = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtrefer_no = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtC = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtSUER = New System.Windows.Forms.TextBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtSamt = New System.Windows.Forms.TextBox()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Cmb_Component = New System.Windows.Forms.ComboBox()
        Me.txt_Component_id = New System.Windows.Forms.TextBox()
        Me.Cmb_donner = New System.Windows.Forms.ComboBox()
        Me.txtdonner_ID = New System.Windows.Forms.TextBox()
        Me.RadioButton15 = New System.Windows.Forms.RadioButton()
        Me.RadioButton16 = New System.Windows.Forms.RadioButton()
        Me.cmbBook = New System.Windows.Forms.ComboBox()
        Me.txtbook = New System.Windows.Forms.TextBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Fg1 = New AxVSFlex8U.AxVSFlexGrid()
        Me.Fg2 = New AxVSFlex8U.AxVSFlexGrid()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(New System.ComponentModel.Container())
        Me.ToolStripMenuItem38 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        CType(Me.Fg1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fg2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.ClientSize = New System.Drawing.Size(1280, 680)
        Me.Label15.Location = New System.Drawing.Point(10, 8)
        Me.Label15.Size = New System.Drawing.Size(500, 26)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "ລາຍການ ລົງບັນຊີທົວໄປ"
        Me.Label15.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Controls.Add(Me.Label15)
        Me.txtFdate.Location = New System.Drawing.Point(10, 40)
        Me.txtFdate.Size = New System.Drawing.Size(120, 24)
        Me.txtFdate.Name = "txtFdate"
        Me.txtFdate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Controls.Add(Me.txtFdate)
        Me.Label2.Location = New System.Drawing.Point(133, 42)
        Me.Label2.Size = New System.Drawing.Size(40, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "ເຖິງ"
        Me.Controls.Add(Me.Label2)
        Me.txtTdate.Location = New System.Drawing.Point(175, 40)
        Me.txtTdate.Size = New System.Drawing.Size(120, 24)
        Me.txtTdate.Name = "txtTdate"
        Me.txtTdate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Controls.Add(Me.txtTdate)
        Me.Button9.Location = New System.Drawing.Point(300, 38)
        Me.Button9.Size = New System.Drawing.Size(90, 28)
        Me.Button9.Name = "Button9"
        Me.Button9.Text = "ຄົ້ນຫາ"
        Me.Controls.Add(Me.Button9)
        Me.Label3.Location = New System.Drawing.Point(395, 42)
        Me.Label3.Size = New System.Drawing.Size(80, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "ໃບຢັ້ງຢືນ:"
        Me.Controls.Add(Me.Label3)
        Me.txtIn_no.Location = New System.Drawing.Point(475, 40)
        Me.txtIn_no.Size = New System.Drawing.Size(150, 24)
        Me.txtIn_no.Name = "txtIn_no"
        Me.Controls.Add(Me.txtIn_no)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 690)
        Me.GroupBox1.Size = New System.Drawing.Size(600, 30)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Visible = False
        Me.Controls.Add(Me.GroupBox1)
        Me.RadioButton1.Location = New System.Drawing.Point(4, 4)
        Me.RadioButton1.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Text = "1"
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.RadioButton2.Location = New System.Drawing.Point(46, 4)
        Me.RadioButton2.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Text = "2"
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.RadioButton3.Location = New System.Drawing.Point(88, 4)
        Me.RadioButton3.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Text = "3"
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.RadioButton4.Location = New System.Drawing.Point(130, 4)
        Me.RadioButton4.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Text = "4"
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.RadioButton5.Location = New System.Drawing.Point(172, 4)
        Me.RadioButton5.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Text = "5"
        Me.GroupBox1.Controls.Add(Me.RadioButton5)
        Me.RadioButton6.Location = New System.Drawing.Point(214, 4)
        Me.RadioButton6.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Text = "6"
        Me.GroupBox1.Controls.Add(Me.RadioButton6)
        Me.RadioButton7.Location = New System.Drawing.Point(256, 4)
        Me.RadioButton7.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Text = "7"
        Me.GroupBox1.Controls.Add(Me.RadioButton7)
        Me.RadioButton8.Location = New System.Drawing.Point(298, 4)
        Me.RadioButton8.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Text = "8"
        Me.GroupBox1.Controls.Add(Me.RadioButton8)
        Me.RadioButton9.Location = New System.Drawing.Point(340, 4)
        Me.RadioButton9.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Text = "9"
        Me.GroupBox1.Controls.Add(Me.RadioButton9)
        Me.RadioButton10.Location = New System.Drawing.Point(382, 4)
        Me.RadioButton10.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Text = "10"
        Me.GroupBox1.Controls.Add(Me.RadioButton10)
        Me.RadioButton11.Location = New System.Drawing.Point(424, 4)
        Me.RadioButton11.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Text = "11"
        Me.GroupBox1.Controls.Add(Me.RadioButton11)
        Me.RadioButton12.Location = New System.Drawing.Point(466, 4)
        Me.RadioButton12.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Text = "12"
        Me.GroupBox1.Controls.Add(Me.RadioButton12)
        Me.RadioButton13.Location = New System.Drawing.Point(508, 4)
        Me.RadioButton13.Size = New System.Drawing.Size(44, 22)
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.Text = "ປີ"
        Me.GroupBox1.Controls.Add(Me.RadioButton13)
        Me.RadioButton14.Location = New System.Drawing.Point(554, 4)
        Me.RadioButton14.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.Text = "..."
        Me.GroupBox1.Controls.Add(Me.RadioButton14)
        Me.DateTimePicker1.Location = New System.Drawing.Point(0, 0)
        Me.DateTimePicker1.Size = New System.Drawing.Size(10, 10)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Visible = False
        Me.GroupBox1.Controls.Add(Me.DateTimePicker1)
        Me.TextBox1.Location = New System.Drawing.Point(0, 0)
        Me.TextBox1.Size = New System.Drawing.Size(10, 10)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Visible = False
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.ComboBox1.Location = New System.Drawing.Point(0, 0)
        Me.ComboBox1.Size = New System.Drawing.Size(10, 10)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Visible = False
        Me.ComboBox1.Items.Add("ທັງໝົດ")
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.txt_Hder.Location = New System.Drawing.Point(560, 8)
        Me.txt_Hder.Size = New System.Drawing.Size(240, 24)
        Me.txt_Hder.Name = "txt_Hder"
        Me.txt_Hder.ReadOnly = True
        Me.Controls.Add(Me.txt_Hder)
        Me.BtnAddNew.Location = New System.Drawing.Point(10, 640)
        Me.BtnAddNew.Size = New System.Drawing.Size(80, 32)
        Me.BtnAddNew.Name = "BtnAddNew"
        Me.BtnAddNew.Text = "ເພີ່ມໃໝ່"
        Me.BtnAddNew.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.BtnAddNew)
        Me.BtnEdit.Location = New System.Drawing.Point(95, 640)
        Me.BtnEdit.Size = New System.Drawing.Size(80, 32)
        Me.BtnEdit.Name = "BtnEdit"
        Me.BtnEdit.Text = "ແກ້ໄຂ"
        Me.BtnEdit.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.BtnEdit)
        Me.BtnDel.Location = New System.Drawing.Point(180, 640)
        Me.BtnDel.Size = New System.Drawing.Size(80, 32)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Text = "ລຶບ"
        Me.BtnDel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.BtnDel)
        Me.Button2.Location = New System.Drawing.Point(265, 640)
        Me.Button2.Size = New System.Drawing.Size(80, 32)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "ເອີ້ນຄືນ"
        Me.Button2.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button2)
        Me.Button3.Location = New System.Drawing.Point(350, 640)
        Me.Button3.Size = New System.Drawing.Size(80, 32)
        Me.Button3.Name = "Button3"
        Me.Button3.Text = "ເບິ່ງຂໍ້ມູນ"
        Me.Button3.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button3)
        Me.Button4.Location = New System.Drawing.Point(435, 640)
        Me.Button4.Size = New System.Drawing.Size(36, 32)
        Me.Button4.Name = "Button4"
        Me.Button4.Text = "<<"
        Me.Button4.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button4)
        Me.Button6.Location = New System.Drawing.Point(473, 640)
        Me.Button6.Size = New System.Drawing.Size(36, 32)
        Me.Button6.Name = "Button6"
        Me.Button6.Text = "<"
        Me.Button6.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button6)
        Me.lblpage_total.Location = New System.Drawing.Point(569, 644)
        Me.lblpage_total.Size = New System.Drawing.Size(60, 24)
        Me.lblpage_total.Name = "lblpage_total"
        Me.lblpage_total.ReadOnly = True
        Me.lblpage_total.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.lblpage_total)
        Me.Button7.Location = New System.Drawing.Point(569, 640)
        Me.Button7.Size = New System.Drawing.Size(36, 32)
        Me.Button7.Name = "Button7"
        Me.Button7.Text = ">"
        Me.Button7.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button7)
        Me.Button8.Location = New System.Drawing.Point(607, 640)
        Me.Button8.Size = New System.Drawing.Size(36, 32)
        Me.Button8.Name = "Button8"
        Me.Button8.Text = ">>"
        Me.Button8.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button8)
        Me.LbTotal.Location = New System.Drawing.Point(1020, 8)
        Me.LbTotal.Size = New System.Drawing.Size(160, 22)
        Me.LbTotal.Name = "LbTotal"
        Me.LbTotal.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.LbTotal)
        Me.Button5.Location = New System.Drawing.Point(0, 0)
        Me.Button5.Size = New System.Drawing.Size(10, 10)
        Me.Button5.Name = "Button5"
        Me.Button5.Visible = False
        Me.Controls.Add(Me.Button5)
        Me.Button10.Location = New System.Drawing.Point(0, 0)
        Me.Button10.Size = New System.Drawing.Size(10, 10)
        Me.Button10.Name = "Button10"
        Me.Button10.Visible = False
        Me.Controls.Add(Me.Button10)
        Me.Button1.Location = New System.Drawing.Point(1190, 4)
        Me.Button1.Size = New System.Drawing.Size(80, 28)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "ອອກ"
        Me.Button1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button1)
        Me.Label6.Location = New System.Drawing.Point(630, 42)
        Me.Label6.Size = New System.Drawing.Size(110, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "ເອກະສານອ້າງອີງ:"
        Me.Controls.Add(Me.Label6)
        Me.txtrefer_no.Location = New System.Drawing.Point(740, 40)
        Me.txtrefer_no.Size = New System.Drawing.Size(130, 24)
        Me.txtrefer_no.Name = "txtrefer_no"
        Me.Controls.Add(Me.txtrefer_no)
        Me.Label7.Location = New System.Drawing.Point(875, 42)
        Me.Label7.Size = New System.Drawing.Size(70, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "ເລກແຊັກ:"
        Me.Controls.Add(Me.Label7)
        Me.txtC.Location = New System.Drawing.Point(945, 40)
        Me.txtC.Size = New System.Drawing.Size(120, 24)
        Me.txtC.Name = "txtC"
        Me.Controls.Add(Me.txtC)
        Me.Label8.Location = New System.Drawing.Point(10, 72)
        Me.Label8.Size = New System.Drawing.Size(60, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "ຜູ້ໃຊ້:"
        Me.Controls.Add(Me.Label8)
        Me.txtSUER.Location = New System.Drawing.Point(70, 70)
        Me.txtSUER.Size = New System.Drawing.Size(110, 24)
        Me.txtSUER.Name = "txtSUER"
        Me.Controls.Add(Me.txtSUER)
        Me.Button12.Location = New System.Drawing.Point(182, 69)
        Me.Button12.Size = New System.Drawing.Size(26, 26)
        Me.Button12.Name = "Button12"
        Me.Button12.Text = "..."
        Me.Controls.Add(Me.Button12)
        Me.Label9.Location = New System.Drawing.Point(215, 72)
        Me.Label9.Size = New System.Drawing.Size(80, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "ຈໍານວນເງິນ:"
        Me.Controls.Add(Me.Label9)
        Me.txtSamt.Location = New System.Drawing.Point(295, 70)
        Me.txtSamt.Size = New System.Drawing.Size(110, 24)
        Me.txtSamt.Name = "txtSamt"
        Me.Controls.Add(Me.txtSamt)
        Me.Button13.Location = New System.Drawing.Point(407, 69)
        Me.Button13.Size = New System.Drawing.Size(26, 26)
        Me.Button13.Name = "Button13"
        Me.Button13.Text = "..."
        Me.Controls.Add(Me.Button13)
        Me.Cmb_Component.Location = New System.Drawing.Point(440, 70)
        Me.Cmb_Component.Size = New System.Drawing.Size(260, 24)
        Me.Cmb_Component.Name = "Cmb_Component"
        Me.Controls.Add(Me.Cmb_Component)
        Me.txt_Component_id.Location = New System.Drawing.Point(705, 70)
        Me.txt_Component_id.Size = New System.Drawing.Size(90, 24)
        Me.txt_Component_id.Name = "txt_Component_id"
        Me.Controls.Add(Me.txt_Component_id)
        Me.Cmb_donner.Location = New System.Drawing.Point(800, 70)
        Me.Cmb_donner.Size = New System.Drawing.Size(150, 24)
        Me.Cmb_donner.Name = "Cmb_donner"
        Me.Cmb_donner.Visible = False
        Me.Controls.Add(Me.Cmb_donner)
        Me.txtdonner_ID.Location = New System.Drawing.Point(800, 70)
        Me.txtdonner_ID.Size = New System.Drawing.Size(50, 24)
        Me.txtdonner_ID.Name = "txtdonner_ID"
        Me.txtdonner_ID.Visible = False
        Me.Controls.Add(Me.txtdonner_ID)
        Me.RadioButton15.Location = New System.Drawing.Point(800, 70)
        Me.RadioButton15.Size = New System.Drawing.Size(90, 24)
        Me.RadioButton15.Name = "RadioButton15"
        Me.RadioButton15.Text = "ທຸກປຶ້ມ"
        Me.Controls.Add(Me.RadioButton15)
        Me.RadioButton16.Location = New System.Drawing.Point(890, 70)
        Me.RadioButton16.Size = New System.Drawing.Size(90, 24)
        Me.RadioButton16.Name = "RadioButton16"
        Me.RadioButton16.Text = "ຕາມປຶ້ມ"
        Me.Controls.Add(Me.RadioButton16)
        Me.cmbBook.Location = New System.Drawing.Point(980, 70)
        Me.cmbBook.Size = New System.Drawing.Size(200, 24)
        Me.cmbBook.Name = "cmbBook"
        Me.Controls.Add(Me.cmbBook)
        Me.txtbook.Location = New System.Drawing.Point(1185, 70)
        Me.txtbook.Size = New System.Drawing.Size(80, 24)
        Me.txtbook.Name = "txtbook"
        Me.Controls.Add(Me.txtbook)
        Me.ComboBox2.Location = New System.Drawing.Point(0, 0)
        Me.ComboBox2.Size = New System.Drawing.Size(10, 10)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Visible = False
        Me.ComboBox2.Items.Add("ທັງໝົດ")
        Me.GroupBox1.Controls.Add(Me.ComboBox2)
        Me.Fg1.Location = New System.Drawing.Point(10, 100)
        Me.Fg1.Size = New System.Drawing.Size(1260, 330)
        Me.Fg1.Name = "Fg1"
        Me.Fg1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Fg1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Fg1)
        Me.Fg2.Location = New System.Drawing.Point(10, 435)
        Me.Fg2.Size = New System.Drawing.Size(1260, 200)
        Me.Fg2.Name = "Fg2"
        Me.Fg2.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Fg2)
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ToolStripMenuItem38.Name = "ToolStripMenuItem38"
        Me.ToolStripMenuItem38.Text = "ປົດລັອກ"
        Me.ContextMenuStrip1.Items.Add(Me.ToolStripMenuItem38)
        Me.Button11.Location = New System.Drawing.Point(650, 640)
        Me.Button11.Size = New System.Drawing.Size(70, 32)
        Me.Button11.Name = "Button11"
        Me.Button11.Text = "ລັອກ"
        Me.Button11.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button11)
        Me.Button14.Location = New System.Drawing.Point(725, 640)
        Me.Button14.Size = New System.Drawing.Size(70, 32)
        Me.Button14.Name = "Button14"
        Me.Button14.Text = "Excel"
        Me.Button14.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button14)
        Me.Button15.Location = New System.Drawing.Point(800, 640)
        Me.Button15.Size = New System.Drawing.Size(100, 32)
        Me.Button15.Name = "Button15"
        Me.Button15.Text = "ປ່ຽນໃບຢັ້ງຢືນ"
        Me.Button15.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button15)
        Me.Button16.Location = New System.Drawing.Point(905, 640)
        Me.Button16.Size = New System.Drawing.Size(100, 32)
        Me.Button16.Name = "Button16"
        Me.Button16.Text = "ປ່ຽນຂໍ່ມູນໜ່ວຍງານ"
        Me.Button16.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button16)
        Me.Button17.Location = New System.Drawing.Point(1070, 38)
        Me.Button17.Size = New System.Drawing.Size(90, 28)
        Me.Button17.Name = "Button17"
        Me.Button17.Text = "ມູນຄ່າເດີມ"
        Me.Controls.Add(Me.Button17)
        Me.Button18.Location = New System.Drawing.Point(1165, 38)
        Me.Button18.Size = New System.Drawing.Size(90, 28)
        Me.Button18.Name = "Button18"
        Me.Button18.Text = "ມູນຄ່າກີບ"
        Me.Controls.Add(Me.Button18)
        Me.CheckBox1.Location = New System.Drawing.Point(0, 0)
        Me.CheckBox1.Size = New System.Drawing.Size(10, 10)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Visible = False
        Me.Controls.Add(Me.CheckBox1)
        Me.Name = "Frm_Acc_Gen_List"
        Me.Text = "ລາຍການ ລົງບັນຊີທົວໄປ"
        CType(Me.Fg1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Fg2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
End Class
