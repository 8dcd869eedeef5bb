' Lists general journal entries in a grid, with filter lists for donor and office and a date
' range. On load the form picks English or Lao headers and name columns, fills the combos, builds
' the company/section filter, and sets the range to one month. It also enables the add, edit and
' delete buttons from the user's rights and sets up paging. LoadData builds its WHERE clause from
' the shared filter strings (Sql, sql2, shr_cuntry, shr_Department, shr_section) and fills Fg1 row
' by row. A mouse-up on the grid stores the selected row's certify number in shared variables.
Imports System.Resources
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class Frm_General_Jurnal_List
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filter controls for department, donor, account type and office; Cmb_donner and Cmb_Component
    ''' are filled in Load.
    ''' </summary>
    Friend WithEvents Cmb_Depart As System.Windows.Forms.ComboBox
    Friend WithEvents chk_department As System.Windows.Forms.CheckBox
    Friend WithEvents txt_Depart_sub_id As System.Windows.Forms.TextBox
    Friend WithEvents txtdepart_ID As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Cmb_donner As System.Windows.Forms.ComboBox
    Friend WithEvents txtdonner_ID As System.Windows.Forms.TextBox
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmb_acc_type As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Component As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Component_id As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtac_code As System.Windows.Forms.TextBox
    Friend WithEvents Button16 As System.Windows.Forms.Button

    ''' <summary>
    ''' CloseFrom runs before the form closes itself.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub

    Private Sub Frm_General_Jurnal_List_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Loadlang()
        SetControlText(Me)
        ChgChildForm()
        ' The filter strings are cleared so a reopened form does not reuse criteria left in these
        ' shared variables.
        Sql = ""
        sql2 = ""
        shr_Department = ""
        shr_section = ""
        shr_cuntry = ""
        ' Lang True selects English headers and the English name columns (Don_NM_E, off_nmE);
        ' otherwise the Lao headers and Lao name columns are used.
        If Lang = True Then
            ' Seventeen columns whose order matches the tab-separated fields LoadData writes, so a
            ' change here must also change the AddItem line.
            Fg1.FormatString = "^No. |^Date      |<Certify No.    |<Reference No. |<Cheque No.   |<Account Name                   |>Amount Dr.     |>Amount Cr.   |^Cerrency|^Rate       |<Donnor    |<         |<Activity  |< |<Category     |>Reference No. |<Offoce      "

            Cmb_donner.Items.Clear()
            Cmb_donner.Items.Add("ALL")
            load_Cmb("select Don_NM_E from AP_Donnor    ", "Don_NM_E", Cmb_donner)
            If Cmb_donner.Items.Count > 0 Then
                Cmb_donner.SelectedIndex = 0
            End If
            ' Office "00" sees every office, with an "ALL" entry at index 0. Any other office gets
            ' no "ALL" entry, so index 0 is its first matching office.
            If Off_Id = "00" Then
                Cmb_Component.Items.Clear()
                Cmb_Component.Items.Add("ALL")
                load_Cmb("select off_nmE from AP_Office order by off_id  ", "off_nmE", Cmb_Component)
                If Cmb_Component.Items.Count > 0 Then
                    Cmb_Component.SelectedIndex = 0
                End If
            Else
                Cmb_Component.Items.Clear()
                ' Both bounds compare the first Len(Off_Id) characters with Off_Id, so only
                ' offices whose id starts with Off_Id pass; for "02", an id like "0201" matches
                ' and "0301" does not.
                S_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Replace(Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Replace(Off_Id, "'", "''") & "'    "
                load_Cmb("select off_nmE from AP_Office  where  1=1 " & S_code & " order by off_id  ", "off_nmE", Cmb_Component)
                If Cmb_Component.Items.Count > 0 Then
                    Cmb_Component.SelectedIndex = 0
                End If
            End If
        Else
            Fg1.FormatString = "^ລ/ດ |^ວັນທີ       |<ໃບຢັ້ງຢືນ      |<ເລກບັນຊີໜີ້     |<ເລກບັນຊີມີ     |<ຊື່ບັນຊີ                          |>ຈໍານວນເງິນຈົດໜີ້  |>ຈໍານວນເງິນຈົດມີ  |^ສະກຸນເງີນ|^ອັດຕາແລກປ່ຽນ|<ແຫລ່ງທຶນ   |<         |<ກິດຈະກຳ |< |<ປະເພດລາຍຈ່າຍ|<ເອກກະສານອ້າງອິງ|<ໜ່ວຍງານ "

            Cmb_donner.Items.Clear()
            Cmb_donner.Items.Add("ທັງໝົດ")
            load_Cmb("select Don_NM_L from AP_Donnor    ", "Don_NM_L", Cmb_donner)
            If Cmb_donner.Items.Count > 0 Then
                Cmb_donner.SelectedIndex = 0
            End If
            If Off_Id = "00" Then
                Cmb_Component.Items.Clear()
                Cmb_Component.Items.Add("ທັງໝົດ")
                load_Cmb("select off_nm from AP_Office order by off_id  ", "off_nm", Cmb_Component)
                If Cmb_Component.Items.Count > 0 Then
                    Cmb_Component.SelectedIndex = 0
                End If
            Else
                Cmb_Component.Items.Clear()
                S_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Replace(Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Replace(Off_Id, "'", "''") & "'    "
                load_Cmb("select off_nm from AP_Office  where   1=1 " & S_code & " order by off_id  ", "off_nm", Cmb_Component)
                If Cmb_Component.Items.Count > 0 Then
                    Cmb_Component.SelectedIndex = 0
                End If
            End If
        End If

        ' Company "00" applies no company filter. Otherwise the filter is on company, plus section
        ' when MS_SECTION is set, with single quotes doubled in both.
        If MS_COMPANY = "00" Then
            MS_ALL = ""
            shr_section = ""
        Else
            If MS_SECTION = "" Then
                MS_ALL = " AND AP_Gen_Account.Company = '" & Replace(MS_COMPANY, "'", "''") & "' "
            Else
                MS_ALL = " AND AP_Gen_Account.Company='" & Replace(MS_COMPANY, "'", "''") & "' AND section ='" & Replace(MS_SECTION, "'", "''") & "'  "
            End If
        End If
        ' cmb_acc_type must already hold at least one item, or setting index 0 throws.
        cmb_acc_type.SelectedIndex = 0
        ' An empty MWorkSetting means today; any other value must parse with CDate.
        If MWorkSetting = "" Then
            txtFdate.Value = Date.Today
            txtTdate.Value = Date.Today
        Else
            txtFdate.Value = CDate(MWorkSetting)
            txtTdate.Value = CDate(MWorkSetting)
        End If
        ' A zero right disables the matching button; any other value enables it.
        If MDWrite = 0 Then
            BtnAddNew.Enabled = False
        Else
            BtnAddNew.Enabled = True
        End If
        If MDEdit = 0 Then
            BtnEdit.Enabled = False
        Else
            BtnEdit.Enabled = True
        End If
        If MDDelete = 0 Then
            BtnDel.Enabled = False
        Else
            BtnDel.Enabled = True
        End If

        ' Moves the start date to day 1 by rebuilding it from the text "1/" plus month and year,
        ' so the result relies on CDate reading day first.
        txtFdate.Value = CDate("1/" & Format(txtFdate.Value, "MM/yyyy"))
        ' DateDiff of the start date with itself is 0, so one month is added to the date built
        ' from its month and year, then one day is taken off; from 1 March this yields 31 March.
        txtTdate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", txtFdate.Value, txtFdate.Value) + 1, CDate(Month(txtFdate.Value) & "/" & Year(txtFdate.Value))))
        ' Date filter that LoadData appends to its WHERE clause.
        Sql = " AND gen_jn.date_work between '" & Format(txtFdate.Value, "yyyy-MM-dd") & "'AND '" & Format(txtTdate.Value, "yyyy-MM-dd") & "'   "

        P = 1
        ' Asks for page 1 with a page size of 500; Last_page, read right after the call, gives the
        ' total shown as "1/n".
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page

        Me.Enabled = True
        ' Columns 10 to 14 are Donnor, two blank columns, Activity and Category in the Load
        ' header, so these values stay in the rows but are not shown.
        Fg1.ColHidden(10) = True
        Fg1.ColHidden(11) = True
        Fg1.ColHidden(12) = True
        Fg1.ColHidden(13) = True
        Fg1.ColHidden(14) = True


    End Sub
    ''' <summary>
    ''' English captions. The Fg1 header here has a different column layout from the one set in
    ''' Load, so calling this after Load replaces that header.
    ''' </summary>
    Sub Lngs()
        BtnAddNew.Text = "AddNew"
        BtnEdit.Text = "Edit"
        BtnDel.Text = "Delete"
        Button2.Text = "Refresh"
        Button3.Text = "Peview"
        Button4.Text = "Search"
        Label2.Text = "to"
        Fg1.FormatString = "NO |<Bill       |<In no       |<date       |<Refer no  |<SuppliersID |< Suppliers name    |<Items|<Amount    |<Donor                    |<Receipt"
        Fg2.FormatString = "NO |<CategoryID    |<ProductID                  |<Category name (Lao)       |<Category name (Eng)      |<Unit    |<Model    |<Cost     |<Quantity |<Lost date     |<Amount"

    End Sub

    Private Sub brimetro2()

    End Sub
    ''' <summary>
    ''' Lao counterpart of Lngs, with the same buttons, label and grid headers.
    ''' </summary>
    Sub LngLao()
        BtnAddNew.Text = "ເພີ່ມໃໝ່"
        BtnEdit.Text = "ແກ້ໄຂ"
        BtnDel.Text = "ລຶບ"
        Button2.Text = "ເອີ້ນຄືນ"
        Button3.Text = "ເບິ່ງຂໍ້ມູນ"
        Button4.Text = "ຄົ້ນຫາ"
        Label2.Text = "ເຖິງ"
        Fg1.FormatString = "ລ/ດ |<ເລກບິນ       |<ເລກບິນ       |<ວັນທີ່       |<Refer no  |<ລະຫັດຜູ້ສະໜອງ |< ຊື່ ຜູ້ສະໜອງ    |>ຈໍານວນລ/ກ|>ເປັນເງິນ    |<ຜູ້ສົ່ງ             |<ຜູ້ຮັບ             |<  "
        Fg2.FormatString = "ລ/ດ |<ລະຫັດວັດຖຸ    |<ລະຫັດວັດຖຸ           |<ຊື່ ວັດຖຸ            |<ເລກປະຈໍາຕົງເຄື່ອງ     |<ຫົວໜ່ວຍ    |<ລຸ້ນ    |>ລາຄາຕົ້ນທຶນ    |>ຈໍານວນ |<Lost ວັນທີ່     |>ເປັນເງິນ"


    End Sub


    ''' <summary>
    ''' Fills Fg1 from gen_jn joined to donor and component. The inner joins drop entries with no
    ''' matching donor or component row.
    ''' </summary>
    Private Sub LoadData()
        Dim RsCs As ADODB.Recordset
        Dim SqlStr As String
        RsCs = RSC
        ' One row is kept for the header; every data row is removed.
        Fg1.Rows = 1
        ' The shared filter strings are pasted in as they are, so each must be empty or start with
        ' AND.
        SqlStr = "SELECT    gen_jn.date_work, gen_jn.book, gen_jn.certify, gen_jn.Referno, gen_jn.cheque_no, gen_jn.descrip, gen_jn.descripe, gen_jn.amount, gen_jn.curr, gen_jn.rate, gen_jn.net_amt, " & _
                   "   gen_jn.code_dr, gen_jn.code_cr, gen_jn.ac_code, gen_jn.ac_name, gen_jn.Curr_i, gen_jn.Rate_i, gen_jn.ac_namee, gen_jn.ac_typee, gen_jn.amount_dr, gen_jn.amount_cr, gen_jn.amt_dr,  " & _
                   " gen_jn.amt_cr, gen_jn.certis, gen_jn.my_lock, gen_jn.rec_lock, gen_jn.last_update, gen_jn.last_user, gen_jn.pc_nm, gen_jn.descflag, gen_jn.cnt, gen_jn.Cat_ID, gen_jn.Cat_Nm, gen_jn.company,  " & _
                   "  gen_jn.comp_name, gen_jn.direct, gen_jn.bank_no, gen_jn.don_id, gen_jn.Com_id, gen_jn.cate_id, AP_Donnor.Don_Sym, AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E, " & _
                   "   AP_List_of_component.com_Sym, AP_List_of_component.com_Nm_L, AP_List_of_component.com_Nm_E,gen_jn.Activity_id,gen_jn.cat_id " & _
                   "  FROM         gen_jn INNER JOIN " & _
                   "   AP_Donnor ON gen_jn.don_id = AP_Donnor.Don_ID INNER JOIN " & _
                   "   AP_List_of_component ON gen_jn.Com_id = AP_List_of_component.com_ID where 1=1 " & Sql & " " & sql2 & " " & shr_cuntry & " " & shr_Department & "" & shr_section & " ORDER BY  gen_jn.date_work , dbo.gen_jn.certify "
        Call LoadRs(SqlStr, RSC)
        ' A RecordCount of zero or -1 adds no rows.
        If RsCs.RecordCount > 0 Then
            While Not RsCs.EOF
                ' Position, date, certify, code_dr, code_cr, ac_name, amounts, currency, rate,
                ' donor symbol, "0", activity, "0", category, reference and component id, in that
                ' order. CDbl is applied directly to amt_dr, amt_cr and Rate, so those fields must
                ' be non-null numbers.
                Fg1.AddItem(RsCs.AbsolutePosition & Chr(9) & Format(CDate(RSC.Fields("date_work").Value), "dd/MM/yyyy") & Chr(9) & Trim(RSC.Fields("certify").Value.ToString) & Chr(9) & Trim(RSC.Fields("code_dr").Value.ToString) & Chr(9) & Trim(RSC.Fields("code_cr").Value.ToString) & Chr(9) & Trim(RSC.Fields("ac_name").Value.ToString) & Chr(9) & Format(CDbl(RsCs.Fields("amt_dr").Value), "#,##0.00") & Chr(9) & Format(CDbl(RsCs.Fields("amt_cr").Value), "#,##0.00") & Chr(9) & Trim(RSC.Fields("Curr").Value.ToString) & Chr(9) & Format(CDbl(RsCs.Fields("Rate").Value), "#,##0.00") & Chr(9) & Trim(RSC.Fields("Don_Sym").Value.ToString) & Chr(9) & "0" & Chr(9) & Trim(RSC.Fields("Activity_id").Value.ToString) & Chr(9) & "0" & Chr(9) & RsCs.Fields("Cat_ID").Value.ToString & Chr(9) & RsCs.Fields("Referno").Value.ToString & Chr(9) & RsCs.Fields("Com_id").Value.ToString)
                RsCs.MoveNext()
            End While
        End If
        RsCs = Nothing
    End Sub

    Private Sub Fg1_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fg1.DblClick

    End Sub

    Private Sub Fg1_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles Fg1.MouseUpEvent
        ' Column 2 holds the certify number; it is copied to both shared variables for the row
        ' under the cursor.
        ChStockin = Me.Fg1.TextMatrix(Me.Fg1.Row, 2)
        SaleID = Fg1.TextMatrix(Me.Fg1.Row, 2)
    End Sub

    Private Sub Fg1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fg1.SelChange

    End Sub


End Class
