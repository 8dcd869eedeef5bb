' Loads and sets up a general journal listing form. On load it sets the date range, captions and
' grid headers in Lao or English, and fills the book and office pickers from the database. It also
' builds SQL condition fragments, each starting with AND, into shared variables (Sql, S_code,
' MS_ALL). The office and company filters depend on the signed-in user's AllUser settings, and the
' add, edit and delete buttons follow the MDWrite, MDEdit and MDDelete flags. Lngs and LngLao are
' separate caption sets whose grid columns describe bills and suppliers rather than journal
' entries.
Imports System.Data.OleDb
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices.Marshal
Imports System.Math

Partial Public Class Frm_Acc_Gen_List
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtrefer_no As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtC As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem38 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtSUER As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents txtSamt As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButton15 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton16 As System.Windows.Forms.RadioButton
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents cmbBook As System.Windows.Forms.ComboBox
    Friend WithEvents txtbook As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Runs CloseFrom before the form closes itself.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call CloseFrom()
        Call Me.Close()
    End Sub
    Private Sub Frm_Acc_Gen_List_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '----Find Month---
        txtFdate.Value = CDate("1/" & Format(txtFdate.Value, "MM/yyyy"))
        ' The start date was moved to day 1 of its month just above. DateDiff of a date with
        ' itself is 0, so this adds one month to a date built from the month and year and steps
        ' back one day, aiming at the month's last day. For example, a March start gives the first
        ' of April minus one day, which is 31 March.
        txtTdate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", txtFdate.Value, txtFdate.Value) + 1, CDate(Month(txtFdate.Value) & "/" & Year(txtFdate.Value))))




        ' Filters date_work between the two pickers as yyyy-MM-dd text. It is rebuilt further down
        ' after the dates are reset.
        Sql = " AND AP_ACC_Gen.date_work between '" & Format(txtFdate.Value, "yyyy-MM-dd") & "'AND '" & Format(txtTdate.Value, "yyyy-MM-dd") & "'   "
        Call Loadlang()
        Call SetControlText(Me)
        Call ChgChildForm()
        ' These two captions are in Lao whatever the language setting.
        Button15.Text = "ປ່ຽນໃບຢັ້ງຢືນ"
        Button16.Text = "ປ່ຽນຂໍ່ມູນໜ່ວຍງານ"
        RadioButton15.Checked = True
        ' Lang False selects Lao headers, and any other value selects English. In each grid format
        ' string, '|' separates the columns, and a leading ^, < or > sets centre, left or right
        ' alignment.
        If Lang = False Then
            Label15.Text = " ລາຍການ ລົງບັນຊີທົວໄປ"
            Fg1.FormatString = "^ລ/ດ |^ວັນທີ        |<ໃບຢັ້ງຢືນ                  |<ເອກະສານອ້າງອີງ          |<ເລກແຊັກ      |<ເນື້ອໃນລາຍການ (ລາວ) |<ເນື້ອໃນລາຍການ  (ອັງກິດ) |<ລະຫັດຜູ້ໃຫ້ທຶນ|<ຜູ້ໃຫ້ທຶນ|<ລະຫັດໜ່ວຍງານ|<ໜ່ວຍງານ                   |>ຈໍານວນເງິນລວມ |^ສະກຸນເງີນ  |^ອັດຕາແລກປ່ຽນ |>ລວມມູນຄ່າເປັນກີບ|<ຜູ້ໃຊ້       "
            Fg2.FormatString = "^ລ/ດ|<ເລກບັນຊີໜີ້    |<ເລກບັນຊີມີ |ຊື່ບັນຊີພາສາລາວ               |>ຈໍານວນເງິນຈົດໜີ້       |>ຈໍານວນເງິນຈົດມີ       |<ກິດຈະກຳ|<ປະເພດລາຍຈ່າຍ|^ສະກຸນເງິນ|^ອັດຕາແລກປ່ຽນ |>ມູນຄ່າເປັນກີບ ໜີ້   |>ມູນຄ່າເປັນກີບ ມີ        |>ເອກກະສານອ້າງອິງ  "
            Button17.Text = "ມູນຄ່າເດີມ"
            Button18.Text = "ມູນຄ່າກີບ"
        Else
            Fg1.FormatString = "^No. |^Date         |<Certify No.         |<Reference No. |<Cheque No.   |<Disciption     |<Collector       |<Donnor Code|<Donnor  |<Offoce Code|<Offoce                 |>Total Amount |^Cerrency|^Rate   |>Total Amount (LAK)|<User       "
            Fg2.FormatString = "^No. |<Code Dr.  |<Code Cr. |<Account Name             |>Amount Dr.     |>Amount Cr.       |<Activity|<Category|^Cerrency|^Rate   |>Amount (LAK) Dr.   |>Amount (LAK) Cr.        |>Reference No.  "
            Label15.Text = "General Journal… "
            Button17.Text = "C"
            Button18.Text = "LAK"
        End If
        Dim rsds As New ADODB.Recordset
        Dim strd As String
        ' WHERE 1=1 lets later AND fragments be appended without a special case for the first
        ' condition.
        strd = "select bookid,bookname from books  where 1=1     order by bookid "
        Call LoadRs(strd, rsds)
        If rsds.RecordCount > 0 Then
            Cmb_Component.Items.Clear()
            Do While Not rsds.EOF
                ' Each item is the trimmed id padded to 11 characters, then a space, then the
                ' name. For example, id "01" gives "01", nine spaces, one space and the book name.
                ' Ids longer than 11 characters would make Space's argument negative.
                cmbBook.Items.Add(Trim(rsds.Fields("bookid").Value.ToString) & Space(11 - Len(Trim(rsds.Fields("bookid").Value.ToString))) & " " & Trim(rsds.Fields("bookname").Value.ToString))
                rsds.MoveNext()
            Loop
            ' Selects the first book. This is reached only when the query returned rows, so an
            ' empty table leaves no selection.
            cmbBook.SelectedIndex = 0
        End If
        shr_section = ""
        ' Office id "00" lists every office. Any other user sees only offices whose id starts with
        ' Off_Id.
        If AllUser.Off_Id = "00" Then
            strd = "select off_id,off_nm from AP_Office  where 1=1       order by off_id "
            Call LoadRs(strd, rsds)
            If rsds.RecordCount > 0 Then
                Cmb_Component.Items.Clear()
                Do While Not rsds.EOF
                    Cmb_Component.Items.Add(Trim(rsds.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(rsds.Fields("off_id").Value.ToString))) & " " & Trim(rsds.Fields("off_nm").Value.ToString))
                    rsds.MoveNext()
                Loop
                Cmb_Component.SelectedIndex = 0
            End If
        Else
            ' The >= and <= bounds are the same value, so this keeps ids whose first Len(Off_Id)
            ' characters equal Off_Id. With "02", the ids "02" and "0201" match but "03" does not.
            ' Quotes in Off_Id are doubled for the SQL literal.
            S_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Replace(Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Replace(Off_Id, "'", "''") & "'    "
            strd = "select off_id,off_nm from AP_Office  where 1=1  " & S_code & "      order by off_id "
            Call LoadRs(strd, rsds)
            If rsds.RecordCount > 0 Then
                Cmb_Component.Items.Clear()
                Do While Not rsds.EOF
                    Cmb_Component.Items.Add(Trim(rsds.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(rsds.Fields("off_id").Value.ToString))) & " " & Trim(rsds.Fields("off_nm").Value.ToString))
                    rsds.MoveNext()
                Loop
                Cmb_Component.SelectedIndex = 0
            End If
        End If
        ' Company "00" means no company restriction. Any other company adds a company filter, plus
        ' a section filter when MS_SECTION is not empty.
        If AllUser.MS_COMPANY = "00" Then
            MS_ALL = ""
        Else
            If AllUser.MS_SECTION = "" Then
                MS_ALL = " AND AP_Gen_Account.Company = '" & Replace(AllUser.MS_COMPANY, "'", "''") & "' "
            Else
                MS_ALL = " AND AP_Gen_Account.Company='" & Replace(AllUser.MS_COMPANY, "'", "''") & "' AND section ='" & Replace(AllUser.MS_SECTION, "'", "''") & "'  "
            End If
        End If

        ComboBox2.SelectedIndex = 0
        ComboBox1.SelectedIndex = 0
        ' These assignments replace the month range set at the top, so both pickers start on the
        ' same day. That day is today, or the MWorkSetting date when one is set.
        If MWorkSetting = "" Then
            txtFdate.Value = Date.Today
            txtTdate.Value = Date.Today
        Else
            txtFdate.Value = CDate(MWorkSetting)
            txtTdate.Value = CDate(MWorkSetting)
        End If
        ' Each button follows its permission flag: 0 disables it and any other value enables it.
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
        ' A Visitor loses add, edit, delete and Button11 whatever the flags above allow.
        If MD_STUSER = "Visitor" Then
            BtnAddNew.Enabled = False
            BtnEdit.Enabled = False
            BtnDel.Enabled = False
            Button11.Enabled = False
        End If
        ' Rebuilt so the date filter matches the dates just assigned.
        Sql = " AND AP_ACC_Gen.date_work between '" & Format(txtFdate.Value, "yyyy-MM-dd") & "'AND '" & Format(txtTdate.Value, "yyyy-MM-dd") & "'   "
        P = 1
        ' Paging starts at page 1 with 500 rows per page. The label then shows page 1 over
        ' Last_page.
        Call PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
        ' Hides Activity and Category in Fg2, and the donor code and donor columns in Fg1,
        ' counting the first (No.) column of each header above as 0.
        Fg2.ColHidden(6) = True
        Fg2.ColHidden(7) = True
        Fg1.ColHidden(8) = True
        Fg1.ColHidden(7) = True
    End Sub
    ''' <summary>
    ''' Sets English captions. Its grid headers describe bills, suppliers and items, so calling it
    ''' after Load replaces the journal columns set there.
    ''' </summary>
    Sub Lngs()
        BtnAddNew.Text = "AddNew"
        BtnEdit.Text = "Edit"
        BtnDel.Text = "Delete"
        Button2.Text = "Refresh"
        Button3.Text = "Peview"
        Button4.Text = "Search"
        Label2.Text = "to"
        Label3.Text = "Bill no:"
        Fg1.FormatString = "NO |<Bill       |<In no       |<date       |<Refer no  |<SuppliersID |< Suppliers name    |<Items|<Amount    |<Donor                    |<Receipt"
        Fg2.FormatString = "NO |<CategoryID    |<ProductID                  |<Category name (Lao)       |<Category name (Eng)      |<Unit    |<Model    |<Cost     |<Quantity |<Lost date     |<Amount"

    End Sub
    Private Sub brimetro2()

    End Sub
    ''' <summary>
    ''' Lao counterpart of Lngs with the same bill and item columns. The last Fg1 column has a blank
    ''' caption.
    ''' </summary>
    Public Sub LngLao()
        BtnAddNew.Text = "ເພີ່ມໃໝ່"
        BtnEdit.Text = "ແກ້ໄຂ"
        BtnDel.Text = "ລຶບ"
        Button2.Text = "ເອີ້ນຄືນ"
        Button3.Text = "ເບິ່ງຂໍ້ມູນ"
        Button4.Text = "ຄົ້ນຫາ"
        Label2.Text = "ເຖິງ"
        Label3.Text = "ເລກບິນ:"
        Fg1.FormatString = "ລ/ດ |<ເລກບິນ       |<ເລກບິນ       |<ວັນທີ່       |<Refer no  |<ລະຫັດຜູ້ສະໜອງ |< ຊື່ ຜູ້ສະໜອງ    |>ຈໍານວນລ/ກ|>ເປັນເງິນ    |<ຜູ້ສົ່ງ             |<ຜູ້ຮັບ             |<  "
        Fg2.FormatString = "ລ/ດ |<ລະຫັດວັດຖຸ    |<ລະຫັດວັດຖຸ           |<ຊື່ ວັດຖຸ            |<ເລກປະຈໍາຕົງເຄື່ອງ     |<ຫົວໜ່ວຍ    |<ລຸ້ນ    |>ລາຄາຕົ້ນທຶນ    |>ຈໍານວນ |<Lost ວັນທີ່     |>ເປັນເງິນ"
    End Sub
End Class
