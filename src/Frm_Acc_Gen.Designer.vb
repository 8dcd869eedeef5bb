' Designer part of Frm_Acc_Gen: the controls its code uses.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_Acc_Gen
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtBill_no = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txt_dt = New System.Windows.Forms.DateTimePicker()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.CMBBK_ID = New System.Windows.Forms.ComboBox()
        Me.txtBook_nm = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Txt_Referno = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_cheque = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtdonnor_id = New System.Windows.Forms.TextBox()
        Me.txtdonnor_nm = New System.Windows.Forms.TextBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txt_Component_id = New System.Windows.Forms.TextBox()
        Me.txt_Component_nm = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Cmb_Component = New System.Windows.Forms.ComboBox()
        Me.txt_Component_id2 = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txt_descrip = New System.Windows.Forms.TextBox()
        Me.txt_descripE = New System.Windows.Forms.TextBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.CMB_Curr = New System.Windows.Forms.ComboBox()
        Me.txt_Curr = New System.Windows.Forms.TextBox()
        Me.txtRate = New System.Windows.Forms.TextBox()
        Me.txtAmount_Lak = New System.Windows.Forms.TextBox()
        Me.txtUSD_Rate = New System.Windows.Forms.TextBox()
        Me.txtAmount_USD = New System.Windows.Forms.TextBox()
        Me.txtAmount_Later = New System.Windows.Forms.TextBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.Chk_Print = New System.Windows.Forms.CheckBox()
        Me.Chk_Preview = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FG = New AxVSFlex8U.AxVSFlexGrid()
        Me.BtnSearch = New System.Windows.Forms.Button()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtSumAmountDr = New System.Windows.Forms.TextBox()
        Me.txtSumAmountCr = New System.Windows.Forms.TextBox()
        Me.txtSumTotalAmountDr = New System.Windows.Forms.TextBox()
        Me.txtSumTotalAmountCr = New System.Windows.Forms.TextBox()
        Me.Dr = New System.Windows.Forms.TextBox()
        Me.Cr = New System.Windows.Forms.TextBox()
        Me.DDR = New System.Windows.Forms.TextBox()
        Me.CCR = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txt_Hder_no = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtplace = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtSig1 = New System.Windows.Forms.TextBox()
        Me.txtSig2 = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtSig3 = New System.Windows.Forms.TextBox()
        Me.txtSig4 = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        CType(Me.FG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.ClientSize = New System.Drawing.Size(1280, 690)
        Me.Label20.Location = New System.Drawing.Point(10, 12)
        Me.Label20.Size = New System.Drawing.Size(80, 22)
        Me.Label20.Name = "Label20"
        Me.Label20.Text = "ເລກທີ:"
        Me.Controls.Add(Me.Label20)
        Me.txtBill_no.Location = New System.Drawing.Point(90, 10)
        Me.txtBill_no.Size = New System.Drawing.Size(230, 24)
        Me.txtBill_no.Name = "txtBill_no"
        Me.Controls.Add(Me.txtBill_no)
        Me.Label21.Location = New System.Drawing.Point(330, 12)
        Me.Label21.Size = New System.Drawing.Size(50, 22)
        Me.Label21.Name = "Label21"
        Me.Label21.Text = "ວັນທີ:"
        Me.Controls.Add(Me.Label21)
        Me.txt_dt.Location = New System.Drawing.Point(380, 10)
        Me.txt_dt.Size = New System.Drawing.Size(130, 24)
        Me.txt_dt.Name = "txt_dt"
        Me.txt_dt.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Controls.Add(Me.txt_dt)
        Me.Label22.Location = New System.Drawing.Point(520, 12)
        Me.Label22.Size = New System.Drawing.Size(50, 22)
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "ປຶ້ມ:"
        Me.Controls.Add(Me.Label22)
        Me.CMBBK_ID.Location = New System.Drawing.Point(570, 10)
        Me.CMBBK_ID.Size = New System.Drawing.Size(70, 24)
        Me.CMBBK_ID.Name = "CMBBK_ID"
        Me.Controls.Add(Me.CMBBK_ID)
        Me.txtBook_nm.Location = New System.Drawing.Point(645, 10)
        Me.txtBook_nm.Size = New System.Drawing.Size(180, 24)
        Me.txtBook_nm.Name = "txtBook_nm"
        Me.txtBook_nm.ReadOnly = True
        Me.Controls.Add(Me.txtBook_nm)
        Me.Label3.Location = New System.Drawing.Point(835, 12)
        Me.Label3.Size = New System.Drawing.Size(100, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "ເລກທີອ້າງອີງ:"
        Me.Controls.Add(Me.Label3)
        Me.Txt_Referno.Location = New System.Drawing.Point(935, 10)
        Me.Txt_Referno.Size = New System.Drawing.Size(150, 24)
        Me.Txt_Referno.Name = "Txt_Referno"
        Me.Controls.Add(Me.Txt_Referno)
        Me.Label5.Location = New System.Drawing.Point(1090, 12)
        Me.Label5.Size = New System.Drawing.Size(70, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "ເລກແຊັກ:"
        Me.Controls.Add(Me.Label5)
        Me.txt_cheque.Location = New System.Drawing.Point(1160, 10)
        Me.txt_cheque.Size = New System.Drawing.Size(110, 24)
        Me.txt_cheque.Name = "txt_cheque"
        Me.Controls.Add(Me.txt_cheque)
        Me.Label23.Location = New System.Drawing.Point(10, 42)
        Me.Label23.Size = New System.Drawing.Size(80, 22)
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "ແຫລ່ງທຶນ:"
        Me.Controls.Add(Me.Label23)
        Me.txtdonnor_id.Location = New System.Drawing.Point(90, 40)
        Me.txtdonnor_id.Size = New System.Drawing.Size(60, 24)
        Me.txtdonnor_id.Name = "txtdonnor_id"
        Me.Controls.Add(Me.txtdonnor_id)
        Me.txtdonnor_nm.Location = New System.Drawing.Point(155, 40)
        Me.txtdonnor_nm.Size = New System.Drawing.Size(140, 24)
        Me.txtdonnor_nm.Name = "txtdonnor_nm"
        Me.txtdonnor_nm.ReadOnly = True
        Me.Controls.Add(Me.txtdonnor_nm)
        Me.Button7.Location = New System.Drawing.Point(298, 40)
        Me.Button7.Size = New System.Drawing.Size(24, 24)
        Me.Button7.Name = "Button7"
        Me.Button7.Text = "..."
        Me.Controls.Add(Me.Button7)
        Me.Label25.Location = New System.Drawing.Point(330, 42)
        Me.Label25.Size = New System.Drawing.Size(70, 22)
        Me.Label25.Name = "Label25"
        Me.Label25.Text = "ໜ່ວຍງານ:"
        Me.Controls.Add(Me.Label25)
        Me.txt_Component_id.Location = New System.Drawing.Point(400, 40)
        Me.txt_Component_id.Size = New System.Drawing.Size(90, 24)
        Me.txt_Component_id.Name = "txt_Component_id"
        Me.Controls.Add(Me.txt_Component_id)
        Me.txt_Component_nm.Location = New System.Drawing.Point(495, 40)
        Me.txt_Component_nm.Size = New System.Drawing.Size(180, 24)
        Me.txt_Component_nm.Name = "txt_Component_nm"
        Me.txt_Component_nm.ReadOnly = True
        Me.Controls.Add(Me.txt_Component_nm)
        Me.Button4.Location = New System.Drawing.Point(678, 40)
        Me.Button4.Size = New System.Drawing.Size(24, 24)
        Me.Button4.Name = "Button4"
        Me.Button4.Text = "..."
        Me.Controls.Add(Me.Button4)
        Me.Label26.Location = New System.Drawing.Point(710, 42)
        Me.Label26.Size = New System.Drawing.Size(70, 22)
        Me.Label26.Name = "Label26"
        Me.Label26.Text = "ໜ່ວຍງານ:"
        Me.Controls.Add(Me.Label26)
        Me.Cmb_Component.Location = New System.Drawing.Point(780, 40)
        Me.Cmb_Component.Size = New System.Drawing.Size(300, 24)
        Me.Cmb_Component.Name = "Cmb_Component"
        Me.Controls.Add(Me.Cmb_Component)
        Me.txt_Component_id2.Location = New System.Drawing.Point(1085, 40)
        Me.txt_Component_id2.Size = New System.Drawing.Size(110, 24)
        Me.txt_Component_id2.Name = "txt_Component_id2"
        Me.Controls.Add(Me.txt_Component_id2)
        Me.Label35.Location = New System.Drawing.Point(10, 72)
        Me.Label35.Size = New System.Drawing.Size(80, 22)
        Me.Label35.Name = "Label35"
        Me.Label35.Text = "ເນື້ອໃນ:"
        Me.Controls.Add(Me.Label35)
        Me.txt_descrip.Location = New System.Drawing.Point(90, 70)
        Me.txt_descrip.Size = New System.Drawing.Size(580, 24)
        Me.txt_descrip.Name = "txt_descrip"
        Me.Controls.Add(Me.txt_descrip)
        Me.txt_descripE.Location = New System.Drawing.Point(675, 70)
        Me.txt_descripE.Size = New System.Drawing.Size(570, 24)
        Me.txt_descripE.Name = "txt_descripE"
        Me.Controls.Add(Me.txt_descripE)
        Me.Button8.Location = New System.Drawing.Point(1248, 70)
        Me.Button8.Size = New System.Drawing.Size(24, 24)
        Me.Button8.Name = "Button8"
        Me.Button8.Text = "..."
        Me.Controls.Add(Me.Button8)
        Me.Label24.Location = New System.Drawing.Point(10, 102)
        Me.Label24.Size = New System.Drawing.Size(80, 22)
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "ຈໍານວນເງິນ:"
        Me.Controls.Add(Me.Label24)
        Me.txtAmount.Location = New System.Drawing.Point(90, 100)
        Me.txtAmount.Size = New System.Drawing.Size(130, 24)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Controls.Add(Me.txtAmount)
        Me.CMB_Curr.Location = New System.Drawing.Point(225, 100)
        Me.CMB_Curr.Size = New System.Drawing.Size(70, 24)
        Me.CMB_Curr.Name = "CMB_Curr"
        Me.CMB_Curr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Curr.Items.AddRange(New Object() {"LAK", "THB", "USD"})
        Me.Controls.Add(Me.CMB_Curr)
        Me.txt_Curr.Location = New System.Drawing.Point(300, 100)
        Me.txt_Curr.Size = New System.Drawing.Size(50, 24)
        Me.txt_Curr.Name = "txt_Curr"
        Me.txt_Curr.ReadOnly = True
        Me.Controls.Add(Me.txt_Curr)
        Me.txtRate.Location = New System.Drawing.Point(355, 100)
        Me.txtRate.Size = New System.Drawing.Size(90, 24)
        Me.txtRate.Name = "txtRate"
        Me.txtRate.Text = "1.00"
        Me.txtRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Controls.Add(Me.txtRate)
        Me.txtAmount_Lak.Location = New System.Drawing.Point(450, 100)
        Me.txtAmount_Lak.Size = New System.Drawing.Size(130, 24)
        Me.txtAmount_Lak.Name = "txtAmount_Lak"
        Me.txtAmount_Lak.Text = "0.00"
        Me.txtAmount_Lak.ReadOnly = True
        Me.txtAmount_Lak.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Controls.Add(Me.txtAmount_Lak)
        Me.txtUSD_Rate.Location = New System.Drawing.Point(585, 100)
        Me.txtUSD_Rate.Size = New System.Drawing.Size(70, 24)
        Me.txtUSD_Rate.Name = "txtUSD_Rate"
        Me.txtUSD_Rate.Visible = False
        Me.Controls.Add(Me.txtUSD_Rate)
        Me.txtAmount_USD.Location = New System.Drawing.Point(585, 100)
        Me.txtAmount_USD.Size = New System.Drawing.Size(110, 24)
        Me.txtAmount_USD.Name = "txtAmount_USD"
        Me.txtAmount_USD.Text = "0.00"
        Me.txtAmount_USD.ReadOnly = True
        Me.txtAmount_USD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Controls.Add(Me.txtAmount_USD)
        Me.txtAmount_Later.Location = New System.Drawing.Point(700, 100)
        Me.txtAmount_Later.Size = New System.Drawing.Size(545, 24)
        Me.txtAmount_Later.Name = "txtAmount_Later"
        Me.txtAmount_Later.ReadOnly = True
        Me.Controls.Add(Me.txtAmount_Later)
        Me.RadioButton1.Location = New System.Drawing.Point(90, 130)
        Me.RadioButton1.Size = New System.Drawing.Size(70, 24)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Text = "LAK"
        Me.Controls.Add(Me.RadioButton1)
        Me.RadioButton2.Location = New System.Drawing.Point(165, 130)
        Me.RadioButton2.Size = New System.Drawing.Size(70, 24)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Text = "THB"
        Me.Controls.Add(Me.RadioButton2)
        Me.RadioButton3.Location = New System.Drawing.Point(240, 130)
        Me.RadioButton3.Size = New System.Drawing.Size(70, 24)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Text = "USD"
        Me.Controls.Add(Me.RadioButton3)
        Me.RadioButton4.Location = New System.Drawing.Point(315, 130)
        Me.RadioButton4.Size = New System.Drawing.Size(70, 24)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Text = "EUR"
        Me.Controls.Add(Me.RadioButton4)
        Me.Chk_Print.Location = New System.Drawing.Point(420, 130)
        Me.Chk_Print.Size = New System.Drawing.Size(80, 24)
        Me.Chk_Print.Name = "Chk_Print"
        Me.Chk_Print.Text = "ພິມ"
        Me.Controls.Add(Me.Chk_Print)
        Me.Chk_Preview.Location = New System.Drawing.Point(505, 130)
        Me.Chk_Preview.Size = New System.Drawing.Size(100, 24)
        Me.Chk_Preview.Name = "Chk_Preview"
        Me.Chk_Preview.Text = "ເບິ່ງກ່ອນພິມ"
        Me.Chk_Preview.Enabled = False
        Me.Controls.Add(Me.Chk_Preview)
        Me.Label1.Location = New System.Drawing.Point(620, 132)
        Me.Label1.Size = New System.Drawing.Size(40, 22)
        Me.Label1.Name = "Label1"
        Me.Controls.Add(Me.Label1)
        Me.Label2.Location = New System.Drawing.Point(665, 132)
        Me.Label2.Size = New System.Drawing.Size(40, 22)
        Me.Label2.Name = "Label2"
        Me.Controls.Add(Me.Label2)
        Me.FG.Location = New System.Drawing.Point(10, 160)
        Me.FG.Size = New System.Drawing.Size(1260, 400)
        Me.FG.Name = "FG"
        Me.FG.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.FG)
        Me.BtnSearch.Location = New System.Drawing.Point(10, 160)
        Me.BtnSearch.Size = New System.Drawing.Size(22, 22)
        Me.BtnSearch.Name = "BtnSearch"
        Me.BtnSearch.Text = "..."
        Me.BtnSearch.Visible = False
        Me.Controls.Add(Me.BtnSearch)
        Me.BtnSearch.BringToFront()
        Me.Label30.Location = New System.Drawing.Point(10, 567)
        Me.Label30.Size = New System.Drawing.Size(80, 22)
        Me.Label30.Name = "Label30"
        Me.Label30.Text = "ລວມ:"
        Me.Label30.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Label30)
        Me.txtSumAmountDr.Location = New System.Drawing.Point(690, 565)
        Me.txtSumAmountDr.Size = New System.Drawing.Size(130, 24)
        Me.txtSumAmountDr.Name = "txtSumAmountDr"
        Me.txtSumAmountDr.Text = "0.00"
        Me.txtSumAmountDr.ReadOnly = True
        Me.txtSumAmountDr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSumAmountDr.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.txtSumAmountDr)
        Me.txtSumAmountCr.Location = New System.Drawing.Point(825, 565)
        Me.txtSumAmountCr.Size = New System.Drawing.Size(130, 24)
        Me.txtSumAmountCr.Name = "txtSumAmountCr"
        Me.txtSumAmountCr.Text = "0.00"
        Me.txtSumAmountCr.ReadOnly = True
        Me.txtSumAmountCr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSumAmountCr.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.txtSumAmountCr)
        Me.txtSumTotalAmountDr.Location = New System.Drawing.Point(960, 565)
        Me.txtSumTotalAmountDr.Size = New System.Drawing.Size(150, 24)
        Me.txtSumTotalAmountDr.Name = "txtSumTotalAmountDr"
        Me.txtSumTotalAmountDr.Text = "0.00"
        Me.txtSumTotalAmountDr.ReadOnly = True
        Me.txtSumTotalAmountDr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSumTotalAmountDr.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.txtSumTotalAmountDr)
        Me.txtSumTotalAmountCr.Location = New System.Drawing.Point(1115, 565)
        Me.txtSumTotalAmountCr.Size = New System.Drawing.Size(150, 24)
        Me.txtSumTotalAmountCr.Name = "txtSumTotalAmountCr"
        Me.txtSumTotalAmountCr.Text = "0.00"
        Me.txtSumTotalAmountCr.ReadOnly = True
        Me.txtSumTotalAmountCr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSumTotalAmountCr.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.txtSumTotalAmountCr)
        Me.Dr.Location = New System.Drawing.Point(690, 593)
        Me.Dr.Size = New System.Drawing.Size(130, 24)
        Me.Dr.Name = "Dr"
        Me.Dr.Text = "0.00"
        Me.Dr.ReadOnly = True
        Me.Dr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Dr.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Dr)
        Me.Cr.Location = New System.Drawing.Point(825, 593)
        Me.Cr.Size = New System.Drawing.Size(130, 24)
        Me.Cr.Name = "Cr"
        Me.Cr.Text = "0.00"
        Me.Cr.ReadOnly = True
        Me.Cr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Cr.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Cr)
        Me.DDR.Location = New System.Drawing.Point(960, 593)
        Me.DDR.Size = New System.Drawing.Size(150, 24)
        Me.DDR.Name = "DDR"
        Me.DDR.Text = "0.00"
        Me.DDR.ReadOnly = True
        Me.DDR.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.DDR.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.DDR)
        Me.CCR.Location = New System.Drawing.Point(1115, 593)
        Me.CCR.Size = New System.Drawing.Size(150, 24)
        Me.CCR.Name = "CCR"
        Me.CCR.Text = "0.00"
        Me.CCR.ReadOnly = True
        Me.CCR.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.CCR.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.CCR)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 595)
        Me.GroupBox2.Size = New System.Drawing.Size(480, 90)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Text = "ຜູ້ເຊັນ"
        Me.GroupBox2.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.GroupBox2)
        Me.Label31.Location = New System.Drawing.Point(8, 20)
        Me.Label31.Size = New System.Drawing.Size(40, 22)
        Me.Label31.Name = "Label31"
        Me.Label31.Text = "ຫົວ:"
        Me.GroupBox2.Controls.Add(Me.Label31)
        Me.txt_Hder_no.Location = New System.Drawing.Point(50, 18)
        Me.txt_Hder_no.Size = New System.Drawing.Size(180, 24)
        Me.txt_Hder_no.Name = "txt_Hder_no"
        Me.GroupBox2.Controls.Add(Me.txt_Hder_no)
        Me.Label32.Location = New System.Drawing.Point(235, 20)
        Me.Label32.Size = New System.Drawing.Size(65, 22)
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "ສະຖານທີ່:"
        Me.GroupBox2.Controls.Add(Me.Label32)
        Me.txtplace.Location = New System.Drawing.Point(300, 18)
        Me.txtplace.Size = New System.Drawing.Size(170, 24)
        Me.txtplace.Name = "txtplace"
        Me.GroupBox2.Controls.Add(Me.txtplace)
        Me.Label33.Location = New System.Drawing.Point(8, 52)
        Me.Label33.Size = New System.Drawing.Size(20, 22)
        Me.Label33.Name = "Label33"
        Me.Label33.Text = "1"
        Me.GroupBox2.Controls.Add(Me.Label33)
        Me.txtSig1.Location = New System.Drawing.Point(30, 50)
        Me.txtSig1.Size = New System.Drawing.Size(95, 24)
        Me.txtSig1.Name = "txtSig1"
        Me.GroupBox2.Controls.Add(Me.txtSig1)
        Me.txtSig2.Location = New System.Drawing.Point(145, 50)
        Me.txtSig2.Size = New System.Drawing.Size(100, 24)
        Me.txtSig2.Name = "txtSig2"
        Me.GroupBox2.Controls.Add(Me.txtSig2)
        Me.Label34.Location = New System.Drawing.Point(127, 52)
        Me.Label34.Size = New System.Drawing.Size(16, 22)
        Me.Label34.Name = "Label34"
        Me.Label34.Text = "2"
        Me.GroupBox2.Controls.Add(Me.Label34)
        Me.txtSig3.Location = New System.Drawing.Point(255, 50)
        Me.txtSig3.Size = New System.Drawing.Size(100, 24)
        Me.txtSig3.Name = "txtSig3"
        Me.GroupBox2.Controls.Add(Me.txtSig3)
        Me.txtSig4.Location = New System.Drawing.Point(365, 50)
        Me.txtSig4.Size = New System.Drawing.Size(105, 24)
        Me.txtSig4.Name = "txtSig4"
        Me.GroupBox2.Controls.Add(Me.txtSig4)
        Me.Button5.Location = New System.Drawing.Point(690, 630)
        Me.Button5.Size = New System.Drawing.Size(110, 36)
        Me.Button5.Name = "Button5"
        Me.Button5.Text = "ເພີ່ມໃໝ່"
        Me.Button5.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button5)
        Me.Button9.Location = New System.Drawing.Point(805, 630)
        Me.Button9.Size = New System.Drawing.Size(110, 36)
        Me.Button9.Name = "Button9"
        Me.Button9.Text = "ບັນທຶກ"
        Me.Button9.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button9)
        Me.BtnSave.Location = New System.Drawing.Point(805, 630)
        Me.BtnSave.Size = New System.Drawing.Size(110, 36)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Text = "ບັນທຶກ"
        Me.BtnSave.Visible = False
        Me.BtnSave.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.BtnSave)
        Me.Button10.Location = New System.Drawing.Point(920, 630)
        Me.Button10.Size = New System.Drawing.Size(110, 36)
        Me.Button10.Name = "Button10"
        Me.Button10.Text = "ເບິ່ງຂໍ້ມູນ"
        Me.Button10.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button10)
        Me.Button3.Location = New System.Drawing.Point(1035, 630)
        Me.Button3.Size = New System.Drawing.Size(110, 36)
        Me.Button3.Name = "Button3"
        Me.Button3.Text = "ຄິດໄລ່"
        Me.Button3.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button3)
        Me.Button6.Location = New System.Drawing.Point(1150, 630)
        Me.Button6.Size = New System.Drawing.Size(110, 36)
        Me.Button6.Name = "Button6"
        Me.Button6.Text = "ອອກ"
        Me.Button6.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button6)
        Me.Name = "Frm_Acc_Gen"
        Me.Text = "ລົງບັນຊີທົ່ວໄປ"
        CType(Me.FG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
End Class
