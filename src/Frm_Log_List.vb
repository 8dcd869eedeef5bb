Imports ADODB
Imports System.Data.SqlClient
''' <summary>
''' Activity log viewer over AP_History. It filters by user, action text, machine, amount and date
''' range, sorts, shows 500 rows a page, and prints the filtered list.
''' </summary>
Public Class Frm_Log_List

    Private itemfgacc As Boolean
    ''' <summary>
    ''' Form-level recordset. LoadData and sa read it through a local copy of the reference, and
    ''' Button15 loads its lock check straight into it. The paging and report methods use RSC
    ''' instead.
    ''' </summary>
    Dim rs As New ADODB.Recordset

    ''' <summary>
    ''' Date fragment placed after "where 1=1". PageCnt, Button3 and Button9 build it from txtFdate
    ''' and txtTdate as a BETWEEN on AP_History.ActDate. Other handlers set other forms of it, and
    ''' LoadData, PageCnt2 and the journal reports use whatever it holds.
    ''' </summary>
    Dim Sql As String
    Private RemainQty As Double
    Dim rsPro As New ADODB.Recordset
    ''' <summary>
    ''' Page count from the latest fetch that found rows. A fetch with no matches leaves it
    ''' unchanged.
    ''' </summary>
    Dim Last_page As Integer
    Dim StrSQL, ConString As String
    Dim SUPP As String
    ''' <summary>
    ''' Current page, counted from 1. Callers set it before calling PageCnt, which reads it to size
    ''' the last page.
    ''' </summary>
    Dim P As Integer
    Private SQl1 As String
    ''' <summary>
    ''' Journal fragment read by LoadData, sa and the journal reports of Button12 and Button13, and
    ''' never by PageCnt. Button11_Click_1 sets it to a contains-match on certify or Referno, and
    ''' the load handler clears it.
    ''' </summary>
    Dim sql2 As String
    ''' <summary>
    ''' User-id fragment. PageCnt and Button3 set it from txtIn_no, as an exact match when CheckBox1
    ''' is ticked and as a contains-match otherwise.
    ''' </summary>
    Dim user As String
    ''' <summary>
    ''' Each filter fragment starts with " AND", so it can follow "where 1=1". An empty fragment
    ''' adds nothing.
    ''' </summary>
    Dim Action As String
    ''' <summary>
    ''' Machine-name fragment, a contains-match on AP_History.pcName built from TextBox2 by PageCnt,
    ''' Button3 and the TextBox2 Enter handler.
    ''' </summary>
    Dim com_name As String
    ''' <summary>
    ''' Amount fragment. It is empty when txtamt is empty and otherwise an exact match, so a box
    ''' holding 250 gives " AND (AP_History.amt = 250  ) ".
    ''' </summary>
    Dim S_amt As String
    ''' <summary>
    ''' ORDER BY clause set by ComboBox3. It is appended last to the log query.
    ''' </summary>
    Dim order As String

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Sets the default range to the working month, builds the office and company filters and sets
    ''' button rights. The grid is filled by the last step.
    ''' </summary>
    Private Sub Frm_Log_List_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' LOADLANG and SetControlText set captions first, so any caption this handler assigns
        ' afterwards is the one shown.
        LOADLANG()
        Call SetControlText(Me)

        Call ChgChildForm()
        ' Runs after SetControlText, so this caption is the one shown.
        Label9.Text = "ມູນຄ່າ:"

        ' Starts both fragments empty for this load, so no value from an earlier filter reaches
        ' the first fetch through them.
        Sql = ""
        sql2 = ""
        ' These fragments are not fields of this form. Clearing them keeps earlier values out of
        ' this form's queries.
        shr_Department = ""
        shr_section = ""
        shr_cuntry = ""
        ' An empty MWorkSetting falls back to today. Otherwise its date picks the month shown.
        If MWorkSetting = "" Then
            txtFdate.Value = Date.Today
            txtTdate.Value = Date.Today
        Else
            txtFdate.Value = MWorkSetting
            txtTdate.Value = MWorkSetting
        End If
        ' Moves From to the first of its month, e.g. 15/03/2024 becomes 01/03/2024.
        txtFdate.Value = CDate("1" & "/" & Format(txtFdate.Value, "MM/yyyy"))
        ' DateDiff of a date with itself is 0, so this is one month after the start of that month,
        ' less one day. March 2024 gives 31/03/2024.
        txtTdate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", txtFdate.Value, txtFdate.Value) + 1, CDate(Month(txtFdate.Value) & "/" & Year(txtFdate.Value))))

        ' PageCnt rebuilds this range on every fetch. It only holds the range until then.
        Sql = " AND AP_History.ActDate between '" & Format(txtFdate.Value, "yyyy-MM-dd") & "'AND '" & Format(txtTdate.Value, "yyyy-MM-dd") & "'   "

        ' Both branches give Fg1 and Fg2 the same nine-column header. Only the Lang branch fills
        ' the office list in Cmb_Component.
        If Lang = True Then

            ' In a FormatString, | separates columns and a leading ^, < or > centres, left-aligns
            ' or right-aligns that column. The amount column is right-aligned and the first two
            ' are centred, and the trailing spaces in each caption widen the starting column.
            Fg1.FormatString = "^ລ/ດ           |^ວັນທີ       |<ເວລາ     |<ລະ​ຫັດ ຜູ້ໃຊ້   |<ຊື່ ຜູ້ໃຊ້                |<ເລກທີ                        |<ລາຍລະອຽດ                                                          |>ຈຳ​ນວນ​ເງິນ             |<ເຄື່ອງ "
            Fg2.FormatString = "^ລ/ດ           |^ວັນທີ       |<ເວລາ     |<ລະ​ຫັດ ຜູ້ໃຊ້   |<ຊື່ ຜູ້ໃຊ້                |<ເລກທີ                        |<ລາຍລະອຽດ                                                          |>ຈຳ​ນວນ​ເງິນ             |<ເຄື່ອງ "

            ' Off_Id "00" lists every office after an "ALL" entry. Any other id lists only offices
            ' whose id starts with it.
            If Off_Id = "00" Then
                Cmb_Component.Items.Clear()
                Cmb_Component.Items.Add("ALL")
                load_Cmb("select off_nmE from AP_Office order by off_id  ", "off_nmE", Cmb_Component)

                ' Setting SelectedIndex raises Cmb_Component_SelectedIndexChanged. With office
                ' "00" and index 0 that handler clears shr_section, so the ALL entry means no
                ' office filter.
                If Cmb_Component.Items.Count > 0 Then
                    Cmb_Component.SelectedIndex = 0
                End If
            Else
                Cmb_Component.Items.Clear()
                ' left(off_id, n) being both >= and <= Off_Id means equal to it. With Off_Id "01",
                ' ids "01" and "0105" pass and "02" does not.
                S_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Off_Id & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id & "'    "
                load_Cmb("select off_nmE from AP_Office  where  1=1 " & S_code & " order by off_id  ", "off_nmE", Cmb_Component)
                ' Here index 0 is the first matching office, so the handler sets shr_section to a
                ' gen_jn.com_ID match on that office's id.
                If Cmb_Component.Items.Count > 0 Then
                    Cmb_Component.SelectedIndex = 0
                End If
            End If
        Else
            Fg1.FormatString = "^ລ/ດ           |^ວັນທີ       |<ເວລາ     |<ລະ​ຫັດ ຜູ້ໃຊ້   |<ຊື່ ຜູ້ໃຊ້                |<ເລກທີ                        |<ລາຍລະອຽດ                                                          |>ຈຳ​ນວນ​ເງິນ             |<ເຄື່ອງ "
            Fg2.FormatString = "^ລ/ດ           |^ວັນທີ       |<ເວລາ     |<ລະ​ຫັດ ຜູ້ໃຊ້   |<ຊື່ ຜູ້ໃຊ້                |<ເລກທີ                        |<ລາຍລະອຽດ                                                          |>ຈຳ​ນວນ​ເງິນ             |<ເຄື່ອງ "
            If Off_Id = "00" Then

            End If

        End If

        ' Company "00" adds no company restriction. Otherwise the company narrows the query, and
        ' the section too when one is set.
        If MS_COMPANY = "00" Then
            MS_ALL = ""
            ' Also clears shr_section, replacing any office fragment the Cmb_Component handler set
            ' above.
            shr_section = ""
        Else
            If MS_SECTION = "" Then
                MS_ALL = " AND AP_Gen_Account.Company = '" & MS_COMPANY & "' "
            Else
                MS_ALL = " AND AP_Gen_Account.Company='" & MS_COMPANY & "' AND section ='" & MS_SECTION & "'  "
            End If
        End If
        ' Raises the handler that clears shr_Department, since index 0 is All.
        cmb_acc_type.SelectedIndex = 0
        ' A right flag of 0 disables the matching button.
        If MDWrite = 0 Then BtnAddNew.Enabled = False Else BtnAddNew.Enabled = True
        If MDEdit = 0 Then BtnEdit.Enabled = False Else BtnEdit.Enabled = True
        If MDDelete = 0 Then BtnDel.Enabled = False Else BtnDel.Enabled = True

        ' Setting the index raises ComboBox3_SelectedIndexChanged, which sets the sort and loads
        ' page 1. It must stay after the dates are set, or the first fetch uses the designer's
        ' dates.
        ComboBox3.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Sets English captions on the three edit buttons, on Button2 to Button4 and on Label2. It
    ''' also gives both grids English headers of eleven columns, a layout different from the
    ''' nine-column header the load handler sets.
    ''' </summary>
    Public Sub Lngs()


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
    Private Sub sakhone2()

    End Sub
    ''' <summary>
    ''' Lao counterpart of Lngs. The same buttons and Label2 get Lao captions, and the grids get Lao
    ''' headers of twelve columns for Fg1 and eleven for Fg2.
    ''' </summary>
    Public Sub LngLao()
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
    ''' Refills Fg1, unpaged, from a gen_jn query joined to AP_Donnor and AP_List_of_component. The
    ''' query is filtered by Sql, sql2 and the shared shr_ fragments and ordered by ActDate then
    ''' certify. Button11_Click calls it after deleting a bill, and each row is numbered by its
    ''' recordset position.
    ''' </summary>
    Private Sub LoadData()
        ' One row keeps only the fixed header row, so the AddItem calls below append after it.
        Fg1.Rows = 1
        Dim rs As ADODB.Recordset = Me.rs
        LoadRs("SELECT    AP_History.ActDate, gen_jn.book, gen_jn.certify, gen_jn.Referno, gen_jn.cheque_no, gen_jn.descrip, " & _
                                  "gen_jn.descripe, gen_jn.amount, gen_jn.curr, gen_jn.rate, gen_jn.net_amt,  " & _
                                  "  gen_jn.code_dr, gen_jn.code_cr, gen_jn.ac_code, gen_jn.ac_name, gen_jn.Curr_i, gen_jn.Rate_i, gen_jn.ac_namee, " & _
                                  "gen_jn.ac_typee, gen_jn.amount_dr, gen_jn.amount_cr, gen_jn.amt_dr,   gen_jn.amt_cr, gen_jn.certis, gen_jn.my_lock, " & _
                                  "gen_jn.rec_lock, gen_jn.last_update, gen_jn.last_user, gen_jn.pc_nm, gen_jn.descflag, gen_jn.cnt, gen_jn.Cat_ID, " & _
                                  "gen_jn.Cat_Nm, gen_jn.company,   " & _
                                  " gen_jn.comp_name, gen_jn.direct, gen_jn.bank_no, gen_jn.don_id, gen_jn.Com_id, gen_jn.cate_id, AP_Donnor.Don_Sym," & _
                                  " AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E,  " & _
                                  "  AP_List_of_component.com_Sym, AP_List_of_component.com_Nm_L, AP_List_of_component.com_Nm_E,gen_jn.Activity_id,gen_jn.cat_id  " & _
                                  " FROM         gen_jn INNER JOIN   " & _
                                  " AP_Donnor ON gen_jn.don_id = AP_Donnor.Don_ID INNER JOIN   " & _
                                  " AP_List_of_component ON gen_jn.Com_id = AP_List_of_component.com_ID where 1=1 " & Sql & " " & sql2 & " " & shr_cuntry & " " & shr_Department & "" & shr_section & " ORDER BY  AP_History.ActDate , dbo.gen_jn.certify ", RSC)
        ' With no matching records the grid keeps just its header row.
        If rs.RecordCount > 0 Then
            While Not rs.EOF
                With Me.Fg1

                    ' CDbl on amt_dr, amt_cr or Rate raises when that field holds a null, and
                    ' CDate raises on a null date. Two columns are filled with a fixed 0.
                    .AddItem(rs.AbsolutePosition & vbTab & Format(CDate(RSC.Fields("date_work").Value), "dd/MM/yyyy") & vbTab & Trim(RSC.Fields("certify").Value.ToString) & vbTab & Trim(RSC.Fields("code_dr").Value.ToString) & vbTab & _
                            Trim(RSC.Fields("code_cr").Value.ToString) & vbTab & Trim(RSC.Fields("ac_name").Value.ToString) & vbTab & Format(CDbl(rs.Fields("amt_dr").Value), "#,##0.00") & vbTab & Format(CDbl(rs.Fields("amt_cr").Value), "#,##0.00") & vbTab & Trim(RSC.Fields("Curr").Value.ToString) & vbTab & Format(CDbl(rs.Fields("Rate").Value), "#,##0.00") & vbTab _
                            & Trim(RSC.Fields("Don_Sym").Value.ToString) & vbTab & 0 & vbTab & Trim(RSC.Fields("Activity_id").Value.ToString) & vbTab & 0 & vbTab & rs.Fields("Cat_ID").Value.ToString _
                         & vbTab & rs.Fields("Referno").Value.ToString & vbTab & rs.Fields("Com_id").Value.ToString)



                    rs.MoveNext()
                End With

            End While
        End If
        rs = Nothing
    End Sub

    Private Sub Fg1_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fg1.DblClick

    End Sub

    ''' <summary>
    ''' Runs on every mouse release over Fg1, so ChStockin and SaleID follow whichever row is
    ''' current at that moment.
    ''' </summary>
    Private Sub Fg1_MouseUpEvent(ByVal sender As Object, _
                             ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) _
                             Handles Fg1.MouseUpEvent


        ChStockin = Fg1.TextMatrix(Fg1.Row, 2)

        SaleID = Fg1.TextMatrix(Fg1.Row, 2)
    End Sub
    Private Sub Fg1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fg1.SelChange

    End Sub

    ''' <summary>
    ''' Fills Fg2 with every gen_jn line whose certify equals column 1 of the current Fg1 row,
    ''' numbered by recordset position. With no such lines, Fg2 is left with one blank row.
    ''' </summary>
    Private Sub Load_item()
        ' Leaves Fg2 as it is on the header row or when column 1 is empty. Both tests are always
        ' evaluated, since Or does not short-circuit.
        If Fg1.TextMatrix(Fg1.Row, 1) = "" Or Fg1.Row = 0 Then Exit Sub

        Dim rs As ADODB.Recordset
        rs = RSC
        LoadRs("select * FROM gen_jn WHERE certify=N'" & Replace(Fg1.TextMatrix(Fg1.Row, 1), "'", "''") & "' ", RSC)
        If rs.RecordCount <> 0 Then
            Fg2.Rows = 1


            While Not rs.EOF
                ' Format with an empty pattern returns ac_name and Curr_i as text unchanged. The
                ' money columns use two decimals with thousands separators, so 1234.5 shows as
                ' 1,234.50.
                Me.Fg2.AddItem(rs.AbsolutePosition & vbTab & rs.Fields("code_dr").Value.ToString & vbTab & rs.Fields("code_cr").Value.ToString & vbTab & Format(rs.Fields("ac_name").Value.ToString, "") & vbTab & _
                                 Format(rs.Fields("amount_dr").Value, "#,##0.00") & vbTab & Format(rs.Fields("amount_cr").Value, "#,##0.00") & vbTab & Format(rs.Fields("Curr_i").Value.ToString, "") & vbTab & Format(rs.Fields("Rate_i").Value, "#,##0.00") & vbTab & Format(CDbl(rs.Fields("amt_dr").Value), "#,##0.00") & vbTab & Format(CDbl(rs.Fields("amt_cr").Value), "#,##0.00"))
                rs.MoveNext()
            End While
        Else
            Fg2.Rows = 1
            Fg2.Rows = 2
        End If
        rs = Nothing

    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Refresh goes back to page 1 with the filters currently in the controls.
        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub
    ''' <summary>
    ''' Walks the data rows from 1, skipping the header, and looks for rows whose column 8 reads as
    ''' a number above zero. It paints cells of each such row red. CellForeColor acts on the cell at
    ''' the current Row and Col, so both are moved before each assignment. CDbl raises if column 8
    ''' holds text that is not a number.
    ''' </summary>
    Private Sub Col()
        Dim i As Integer
        For i = 1 To Fg1.Rows - 1
            If CDbl(Fg1.TextMatrix(i, 8)) > 0 Then
                Fg1.Col = 1
                Fg1.Row = i
                Fg1.CellForeColor = Color.Red
                Fg1.Col = 2
                Fg1.CellForeColor = Color.Red
                Fg1.Col = 3
                Fg1.CellForeColor = Color.Red
                Fg1.Col = 4
                Fg1.CellForeColor = Color.Red
                Fg1.CellForeColor = Color.Red
                Fg1.Col = 5
                Fg1.CellForeColor = Color.Red
                Fg1.Col = 6
                Fg1.CellForeColor = Color.Red
                Fg1.Col = 7
                Fg1.CellForeColor = Color.Red
                Fg1.Col = 8
                Fg1.Col = 6
                Fg1.CellForeColor = Color.Red

            End If

        Next

    End Sub
    Private Sub txtIn_no_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIn_no.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter

                ' PageCnt rebuilds this fragment from the controls, so the Exactly box still
                ' decides how the user id matches.
                user = " AND (AP_History.Usr_id LIKE N'%" + Replace(txtIn_no.Text, "'", "''") + "%'  ) "

                P = 1

                PageCnt(StrSQL, ConString, P, 500)
                lblpage_total.Text = "1/" & Last_page
                Me.Enabled = True
        End Select
    End Sub

    Private Sub txtIn_no_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIn_no.KeyPress

    End Sub
    ''' <summary>
    ''' Fills Fg1, unpaged, with AP_Gen_Account bills and the supplier and staff names found by left
    ''' joins, ordered by Bill_ID. sql2 is appended after the joins. A bill with no matching
    ''' supplier or staff still appears, with those names empty.
    ''' </summary>
    Private Sub sa()
        Fg1.Rows = 1

        Dim rs As ADODB.Recordset = Me.rs
        LoadRs("SELECT dbo.AP_Gen_Account.Bill_ID, dbo.AP_Gen_Account.date_work, " & _
                                "dbo.AP_Gen_Account.date_to, dbo.AP_Gen_Account.date_m, dbo.AP_Gen_Account.Supp, dbo.AP_Suppliers.Supp_nmL, " & _
                                "dbo.AP_Gen_Account.Stff, dbo.AP_Staffs.Stff_nmL, dbo.AP_Gen_Account.EO, dbo.AP_Gen_Account.RO, " & _
                                "dbo.AP_Gen_Account.PO,dbo.AP_Gen_Account.RF  " & _
                                " FROM dbo.AP_Gen_Account LEFT OUTER JOIN " & _
                                " dbo.AP_Suppliers ON dbo.AP_Gen_Account.Supp = dbo.AP_Suppliers.Supp_id LEFT OUTER JOIN " & _
                                " dbo.AP_Staffs ON dbo.AP_Gen_Account.Stff = dbo.AP_Staffs.Stff_Id  " & sql2 & " ORDER BY dbo.AP_Gen_Account.Bill_ID ", rs)
        If rs.RecordCount > 0 Then
            While Not rs.EOF
                With Me.Fg1

                    ' The last Format call receives date_m, Supp_nmL and Stff_nmL already joined
                    ' by tabs. With an empty pattern it returns that text, so the three still fill
                    ' separate columns. CDate raises on a null date_work or Date_to.
                    .AddItem(rs.AbsolutePosition & vbTab & Trim(rs.Fields("Bill_ID").Value) & vbTab & Trim(rs.Fields("PO").Value.ToString) & vbTab & Trim(rs.Fields("RO").Value.ToString) & vbTab & Trim(rs.Fields("EO").Value.ToString) & vbTab & _
                            Trim(rs.Fields("RF").Value.ToString) & vbTab & Format(CDate(rs.Fields("date_work").Value), "dd/MM/yyyy") & vbTab & Format(CDate(rs.Fields("Date_to").Value), "dd/MM/yyyy") & vbTab & Format(rs.Fields("date_m").Value.ToString & vbTab & rs.Fields("Supp_nmL").Value & vbTab & rs.Fields("Stff_nmL").Value.ToString(), ""))


                    rs.MoveNext()
                End With

            End While
        End If
        rs = Nothing
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' Same filters and sort as the grid, but the report gets every match, not one page. The
        ' null-amount update that PageCnt runs is not done here.
        com_name = " AND (AP_History.pcName LIKE N'%" & Replace(TextBox2.Text, "'", "''") + "%'  ) "
        Action = " AND (AP_History.Action LIKE N'%" & Replace(txtac_code.Text, "'", "''") + "%'  ) "

        If CheckBox1.Checked = True Then
            user = " AND (AP_History.Usr_id = N'" + Replace(txtIn_no.Text, "'", "''") + "'  ) "
        Else
            user = " AND (AP_History.Usr_id LIKE N'%" + Replace(txtIn_no.Text, "'", "''") + "%'  ) "
        End If
        Sql = " AND AP_History.ActDate between '" & Format(txtFdate.Value, "yyyy-MM-dd") & "'AND '" & Format(txtTdate.Value, "yyyy-MM-dd") & "'   "

        If txtamt.Text <> "" Then
            ' CDbl raises on text that is not a number, which ends the report with an error.
            S_amt = " AND (AP_History.amt = " & CDbl(txtamt.Text) & "  ) "
        Else
            S_amt = ""
        End If
        Dim chk As String


        Dim rs As ADODB.Recordset
        rs = RSC
        chk = " select * from AP_History  where 1=1 " & Sql & " " & user & " " & Action & " " & com_name & "  " & S_amt & " " & order & " "
        LoadRs(chk, RSC)
        ' When nothing matches, a message is shown and no report opens.
        If rs.RecordCount = 0 Then
            MsgBox("Data empty", vbInformation, "Check")
        Else
            ' Each click builds a new preview form and a new report object, so several previews
            ' can be open at once.
            Dim FrmViewReport As New FrmPreview
            Dim CryRpt As New CrystalReport_Log_List
            Dim txtBox As CrystalDecisions.CrystalReports.Engine.TextObject


            ' Text14 is looked up by name in the report design, so the name must match it. The
            ' field holds the date range caption.
            txtBox = CryRpt.ReportDefinition.ReportObjects("Text14")
            txtBox.Text = "ແຕ່ວັນທີ: " & (Format(txtFdate.Value, "dd/MM/yyyy")) & " ເຖິງ " & (Format(txtTdate.Value, "dd/MM/yyyy"))

            ' The report binds to the recordset just loaded, the same one the empty check above
            ' read.
            CryRpt.SetDataSource(RSC)
            CryRpt.Refresh()
            FrmViewReport.ReportViewer.ReportSource = CryRpt
            FrmViewReport.ReportViewer.Zoom(100)
            FrmViewReport.ReportViewer.DisplayGroupTree = False
            FrmViewReport.WindowState = FormWindowState.Maximized
            ' Show is modeless, so this handler returns while the preview stays open.
            FrmViewReport.Show()
            rs = Nothing
        End If

    End Sub

    Private Sub txtIn_no_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIn_no.TextChanged

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

    End Sub

    ''' <summary>
    ''' Puts the picker range in txt_Hder, sets Sql to the current calendar year and reloads page 1.
    ''' PageCnt then rebuilds Sql from the pickers before it queries. The header text uses the
    ''' default date-to-text conversion.
    ''' </summary>
    Private Sub RadioButton14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        txt_Hder.Text = "ແຕ່ວັນທີ " & txtFdate.Value & " - " & txtTdate.Value
        Sql = " AND YEAR(AP_History.ActDate)='" & Year(Date.Today) & "'"

        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub
    ''' <summary>
    ''' Fetches one page of AP_History rows matching the form's filters into Fg1 and Fg2, then
    ''' updates the page label and row count.
    ''' </summary>
    Sub PageCnt(ByVal StrSQL As String, ByVal ConStr As String, ByVal PageNum As Long, ByVal RowPerPage As Integer)
        ' Fects page of recordset

        Dim I As Integer


        ' Every filter fragment and the date range are rebuilt from the controls on each call.
        ' Values the Enter-key handlers assign are overwritten here, so the controls' current text
        ' is what counts.
        com_name = " AND (AP_History.pcName LIKE N'%" & Replace(TextBox2.Text, "'", "''") + "%'  ) "
        Action = " AND (AP_History.Action LIKE N'%" & Replace(txtac_code.Text, "'", "''") + "%'  ) "

        If CheckBox1.Checked = True Then
            ' With Exactly ticked the user id must equal the text, so an empty box matches only
            ' empty ids.
            user = " AND (AP_History.Usr_id = N'" + Replace(txtIn_no.Text, "'", "''") + "'  ) "
        Else
            ' Contains-match. An empty box gives LIKE '%%', which matches every non-null Usr_id
            ' but drops rows where it is null; the same holds for Action and pcName. Doubling
            ' single quotes keeps an apostrophe inside the N'...' literal. A % or _ typed by the
            ' user still acts as a wildcard.
            user = " AND (AP_History.Usr_id LIKE N'%" + Replace(txtIn_no.Text, "'", "''") + "%'  ) "
        End If

        If txtamt.Text <> "" Then
            ' CDbl raises on text that is not a number. The match is exact equality, so 100 does
            ' not find 100.5.
            S_amt = " AND (AP_History.amt = " & CDbl(txtamt.Text) & "  ) "
        Else
            S_amt = ""
        End If
        ' Runs before every page fetch and writes to AP_History itself. Null amounts become 0, so
        ' CDbl on amt below never meets a null, and an amount filter of 0 also finds those rows.
        Conn.Execute(" update AP_History set amt =0 where amt is null ")

        ' The bounds carry no time of day, so the upper bound is 00:00 on the To date. A later
        ' time on that date lies past it.
        Sql = " AND AP_History.ActDate between '" & Format(txtFdate.Value, "yyyy-MM-dd") & "'AND '" & Format(txtTdate.Value, "yyyy-MM-dd") & "'   "

        ' Both grids drop to the header row before the query. If the query or a conversion raises,
        ' they are left empty rather than still showing the previous page.
        Fg1.Rows = 1
        Fg2.Rows = 1

        ' Callers count pages from 1; here the count starts at 0, so page 3 skips 2 × 500 = 1000
        ' records.
        PageNum = PageNum - 1
        Dim rs As ADODB.Recordset
        Dim chk As String
        ' rs and RSC are read interchangeably below. This relies on both naming the recordset
        ' LoadRs fills.
        rs = RSC

        ' order comes last, so the sort chosen in ComboBox3 applies to every page.
        chk = " select * from AP_History  where 1=1 " & Sql & " " & user & " " & Action & " " & com_name & " " & S_amt & "  " & order & " "
        LoadRs(chk, RSC)
        If rs.RecordCount <> 0 Then
            ' Starts from the first record, so the skip count alone decides which page is shown.
            rs.MoveFirst()
            rs.Move(RowPerPage * PageNum)

            ' Page count from the total match count. For 1234 rows, 1234 Mod 500 = 234, so
            ' Last_page = 2 + 1 = 3 and page 3 shows 234 rows. 1000 rows give exactly 2 pages. The
            ' literal 500 assumes RowPerPage is 500, which every caller passes.
            If Int(rs.RecordCount Mod RowPerPage) = 0 Then
                ' Int truncates, and in this branch the quotient is already whole: 1000 rows give
                ' 1000 / 500 = 2.
                Last_page = Int(rs.RecordCount / 500)
            Else
                Last_page = Int(rs.RecordCount / 500) + 1
                ' Compares the field P, not PageNum, so P must hold the requested page. On the
                ' last page the loop below runs only for the remainder, so it stops at the final
                ' record.
                If P = Last_page Then
                    RowPerPage = rs.RecordCount Mod RowPerPage
                End If
            End If
            ' Fg1 redraw is turned off before the row loop and turned back on inside it after each
            ' MoveNext. Fg2 redraw is never switched.
            Fg1.Redraw = False
            Fg1.Rows = 1
            ' The loop has no EOF test, so it must run no more times than records remain after the
            ' Move. When P is the last page and the total is not a multiple of 500, the trim above
            ' keeps that true.
            For I = 0 To RowPerPage - 1
                ' Lang only picks between two identical row layouts, since both branches write the
                ' same fields to both grids. Fg1 gets eight fields, without LastUser.
                If Lang = True Then
                    ' AbsolutePosition counts from 1 across the whole result, so numbering
                    ' continues between pages: page 2 starts at 501.
                    Fg1.AddItem(rs.AbsolutePosition & vbTab & Format(CDate(RSC.Fields("ActDate").Value), "dd/MM/yyyy") & vbTab & Format(CDate(RSC.Fields("ActDate").Value), "HH:mm") & vbTab & rs.Fields("Usr_id").Value.ToString & vbTab & _
                        rs.Fields("certify").Value.ToString & vbTab & Trim(RSC.Fields("Action").Value.ToString) & vbTab & Format(CDbl(rs.Fields("amt").Value), "#,##0.00") & vbTab & rs.Fields("pcName").Value.ToString)

                    ' Fg2 is the grid on screen. Its nine fields follow its header: number, date,
                    ' time, user id, LastUser, certify, action, amount, machine. Fg1 sits inside
                    ' the hidden Panel1.
                    Fg2.AddItem(rs.AbsolutePosition & vbTab & Format(CDate(RSC.Fields("ActDate").Value), "dd/MM/yyyy") & vbTab & Format(CDate(RSC.Fields("ActDate").Value), "HH:mm") & vbTab & rs.Fields("Usr_id").Value.ToString & vbTab & _
                        rs.Fields("LastUser").Value.ToString & vbTab & rs.Fields("certify").Value.ToString & vbTab & Trim(RSC.Fields("Action").Value.ToString) & vbTab & Format(CDbl(rs.Fields("amt").Value), "#,##0.00") & vbTab & rs.Fields("pcName").Value.ToString)

                Else
                    Fg1.AddItem(rs.AbsolutePosition & vbTab & Format(CDate(RSC.Fields("ActDate").Value), "dd/MM/yyyy") & vbTab & Format(CDate(RSC.Fields("ActDate").Value), "HH:mm") & vbTab & rs.Fields("Usr_id").Value.ToString & vbTab & _
                        rs.Fields("certify").Value.ToString & vbTab & Trim(RSC.Fields("Action").Value.ToString) & vbTab & Format(CDbl(rs.Fields("amt").Value), "#,##0.00") & vbTab & rs.Fields("pcName").Value.ToString)

                    Fg2.AddItem(rs.AbsolutePosition & vbTab & Format(CDate(RSC.Fields("ActDate").Value), "dd/MM/yyyy") & vbTab & Format(CDate(RSC.Fields("ActDate").Value), "HH:mm") & vbTab & rs.Fields("Usr_id").Value.ToString & vbTab & _
                        rs.Fields("LastUser").Value.ToString & vbTab & rs.Fields("certify").Value.ToString & vbTab & Trim(RSC.Fields("Action").Value.ToString) & vbTab & Format(CDbl(rs.Fields("amt").Value), "#,##0.00") & vbTab & rs.Fields("pcName").Value.ToString)
                End If

                ' On the final record MoveNext reaches EOF, and the loop bound ends the loop
                ' before that position is read.
                rs.MoveNext()
                Fg1.Redraw = True

                ' Counts rows on the current page, at most 500, not the total of matches.
                LbTotal.Text = " ທັງໝົດ" & Fg1.Rows - 1 & " ລາຍການ"

            Next I
            ' Leaves the last row added as the current row.
            Fg1.Row = Fg1.Rows - 1
            ' Shows P over the page count, for example 2/3. Every caller then writes the label
            ' again.
            lblpage_total.Text = P & "/" & Int(Last_page)
        Else
            ' Setting 1 then 2 rows drops the old data and leaves one blank row.
            Fg1.Rows = 1
            Fg1.Rows = 2
            Fg2.Rows = 1
            Fg2.Rows = 2
            ' A Last_page of 0 makes the Next button refuse to move, because any P it holds is at
            ' least 0.
            Last_page = 0
            lblpage_total.Text = "0/0"
            LbTotal.Text = " ທັງໝົດ" & 0 & " ລາຍການ"
        End If
        ' Only this local reference is cleared. RSC still refers to the loaded recordset.
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Pages AP_Gen_Account bills with supplier and staff names into Fg1, ordered by date_work. It
    ''' uses Sql as it stands rather than rebuilding it from the pickers. The skip, last-page trim
    ''' and labels work as in PageCnt, and Fg2 is not touched.
    ''' </summary>
    Sub PageCnt2(ByVal StrSQL As String, ByVal ConStr As String, ByVal PageNum As Long, ByVal RowPerPage As Integer)
        ' Fects page of recordset

        Dim I As Integer

        Fg1.Rows = 1


        PageNum = PageNum - 1
        Dim rs As ADODB.Recordset
        Dim chk As String
        rs = RSC

        chk = "SELECT dbo.AP_Gen_Account.Bill_ID, dbo.AP_Gen_Account.date_work," & _
                   "dbo.AP_Gen_Account.RF, dbo.AP_Gen_Account.date_to, dbo.AP_Gen_Account.date_m, dbo.AP_Gen_Account.Supp, " & _
                   "dbo.AP_Suppliers.Supp_nmL, dbo.AP_Gen_Account.Stff, dbo.AP_Staffs.Stff_nmL, dbo.AP_Gen_Account.EO, dbo.AP_Gen_Account.RO, " & _
                   "dbo.AP_Gen_Account.PO, dbo.AP_Suppliers.Chk1 " & _
                   " FROM dbo.AP_Gen_Account LEFT OUTER JOIN " & _
                   " dbo.AP_Suppliers ON dbo.AP_Gen_Account.Supp = dbo.AP_Suppliers.Supp_id LEFT OUTER JOIN " & _
                   " dbo.AP_Staffs ON dbo.AP_Gen_Account.Stff = dbo.AP_Staffs.Stff_Id where 1=1 " & Sql & "  ORDER BY dbo.AP_Gen_Account.date_work "
        LoadRs(chk, RSC)
        If rs.RecordCount <> 0 Then
            rs.MoveFirst()
            rs.Move(RowPerPage * PageNum)

            If Int(rs.RecordCount Mod RowPerPage) = 0 Then
                Last_page = Int(rs.RecordCount / 500)
            Else
                Last_page = Int(rs.RecordCount / 500) + 1
                If P = Last_page Then
                    RowPerPage = rs.RecordCount Mod RowPerPage
                End If
            End If
            Fg1.Redraw = False
            Fg1.Rows = 1
            For I = 0 To RowPerPage - 1
                With Me.Fg1

                    ' CDate raises on a null date_work or Date_to, which ends the page part-way
                    ' with Fg1 redraw still off.
                    .AddItem(rs.AbsolutePosition & vbTab & Trim(RSC.Fields("Bill_ID").Value) & vbTab & Trim(RSC.Fields("PO").Value.ToString) & vbTab & Trim(RSC.Fields("RO").Value.ToString) & vbTab & Trim(RSC.Fields("EO").Value.ToString) & vbTab & _
                            Trim(RSC.Fields("RF").Value.ToString) & vbTab & Format(CDate(RSC.Fields("date_work").Value), "dd/MM/yyyy") & vbTab & Format(CDate(RSC.Fields("Date_to").Value), "dd/MM/yyyy") & vbTab & Format(RSC.Fields("date_m").Value.ToString & vbTab & RSC.Fields("Supp_nmL").Value & vbTab & RSC.Fields("Stff_nmL").Value.ToString(), ""))

                End With
                rs.MoveNext()
                Fg1.Redraw = True

                LbTotal.Text = " ທັງໝົດ" & Fg1.Rows - 1 & " ລາຍການ"

            Next I
            Fg1.Row = Fg1.Rows - 1
            lblpage_total.Text = P & "/" & Int(Last_page)
        Else
            Fg1.Rows = 1
            Fg1.Rows = 2
            lblpage_total.Text = "0/0"
            LbTotal.Text = " ທັງໝົດ" & Fg1.Rows - 1 & " ລາຍການ"
        End If
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Search button: reloads page 1 from the filters now in the controls.
    ''' </summary>
    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        ' Rewrites the label PageCnt has just set. With matches it reads 1 over the page count.
        lblpage_total.Text = "1/" & Last_page
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Already on page 1, so there is nothing to fetch.
        If P = 1 Then Exit Sub
        P = P - 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = P & "/" & Last_page
    End Sub

    Private Sub Button7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Stops at the last page computed by the previous fetch.
        If P >= Last_page Then Exit Sub
        P = P + 1
        ' From page 2 of 3 this fetches page 3, whose row count PageCnt trims to the remainder,
        ' e.g. 234 of 1234.
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = P & "/" & Last_page
    End Sub

    Private Sub Button8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        ' Last_page is the count from the previous fetch.
        P = Last_page
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = Last_page & "/" & Last_page
    End Sub

    ''' <summary>
    ''' Titles txt_Hder for month 1, sets Sql to that month of the current year on
    ''' AP_Gen_Account.date_work and reloads page 1. PageCnt replaces Sql with the picker range
    ''' before it queries AP_History.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txt_Hder.Text = "ປະຈໍາເດືອນ 1"
        ' The month is compared as the two-digit text '01'. The year always comes from today's
        ' date, not from TextBox1.
        Sql = "AND MONTH (AP_Gen_Account.date_work)='01' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub

    ''' <summary>
    ''' Same steps as the month 1 handler, with month '02'.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txt_Hder.Text = "ປະຈໍາເດືອນ 2"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='02' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Same steps as the month 1 handler, with month '03'.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txt_Hder.Text = "ປະຈໍາເດືອນ 3"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='03' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub

    ''' <summary>
    ''' Same steps as the month 1 handler, with month '04'.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txt_Hder.Text = "ປະຈໍາເດືອນ 4"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='04' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Same steps as the month 1 handler, with month '05'.
    ''' </summary>
    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txt_Hder.Text = "ປະຈໍາເດືອນ 5"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='05' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Same steps as the month 1 handler, with month '06'.
    ''' </summary>
    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txt_Hder.Text = "ປະຈໍາເດືອນ 6"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='06' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Same steps as the month 1 handler, with month '07'.
    ''' </summary>
    Private Sub RadioButton7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txt_Hder.Text = "ປະຈໍາເດືອນ 7"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='07' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Same steps as the month 1 handler, with month '08'.
    ''' </summary>
    Private Sub RadioButton8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txt_Hder.Text = "ປະຈໍາເດືອນ 8"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='08' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Same steps as the month 1 handler, with month '09'.
    ''' </summary>
    Private Sub RadioButton9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txt_Hder.Text = "ປະຈໍາເດືອນ 9"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='09' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Same steps as the month 1 handler, with month '10'.
    ''' </summary>
    Private Sub RadioButton10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txt_Hder.Text = "ປະຈໍາເດືອນ 10"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='10' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Same steps as the month 1 handler, with month '11'.
    ''' </summary>
    Private Sub RadioButton11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txt_Hder.Text = "ປະຈໍາເດືອນ 11"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='11' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Same steps as the month 1 handler, with month '12'.
    ''' </summary>
    Private Sub RadioButton12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txt_Hder.Text = "ປະຈໍາເດືອນ 12"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='12' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Titles txt_Hder with the year shown in TextBox1, while Sql filters on the current calendar
    ''' year. PageCnt then rebuilds Sql from the pickers before querying.
    ''' </summary>
    Private Sub RadioButton13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txt_Hder.Text = "ປະຈໍາປີ " & TextBox1.Text & ""

        Sql = " AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Keeps DateTimePicker1, and through it TextBox1, on the From date's year.
    ''' </summary>
    Private Sub txtFdate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFdate.ValueChanged
        DateTimePicker1.Value = txtFdate.Value
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged

        ' TextBox1 holds the From date's year as four digits.
        TextBox1.Text = Format(DateTimePicker1.Value, "yyyy")

    End Sub


    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' After a Yes, deletes the AP_Gen_Account bill whose Bill_ID equals column 1 of the current
    ''' row. It then refills Fg1 through LoadData rather than PageCnt.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The prompt shows the trimmed column 1 value. Any answer but Yes leaves the data alone.
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການໃບຮຽກເກັບເງິນ : " & Trim(Fg1.TextMatrix(Fg1.Row, 1)) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            Dim delSql As String

            delSql = "Delete From AP_Gen_Account Where  Bill_ID='" & Trim(Replace(Fg1.TextMatrix(Fg1.Row, 1), "'", "''") & "'")


            Conn.Execute(delSql)
            LoadData()

        End If


    End Sub

    Private Sub Button12_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    ''' <summary>
    ''' After a Yes, deletes the rows in AP_Gen_Account, gen_jn_INE and gen_jn whose certify equals
    ''' column 1 of the current Fg1 row, in that order, and then reloads page 1.
    ''' </summary>
    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        ' Exits when column 1 of the current row is empty or when Fg1 has only its header row.
        If Fg1.TextMatrix(Fg1.Row, 1) = "" Or Fg1.Rows = 1 Then Exit Sub
        Dim delSql As String
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການ : " & Trim(Fg1.TextMatrix(Fg1.Row, 1)) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then


            ' Each delete is its own statement. If one raises, the later ones do not run.
            delSql = "Delete From AP_Gen_Account Where  certify='" & Trim(Replace(Fg1.TextMatrix(Fg1.Row, 1), "'", "''") & "'")
            Conn.Execute(delSql)

            delSql = "Delete From gen_jn_INE Where  certify='" & Trim(Replace(Fg1.TextMatrix(Fg1.Row, 1), "'", "''") & "'")
            Conn.Execute(delSql)

            delSql = "Delete From gen_jn Where  certify='" & Trim(Replace(Fg1.TextMatrix(Fg1.Row, 1), "'", "''") & "'")
            Conn.Execute(delSql)


            ' PageCnt rebuilds Sql from the pickers before it queries, so this month-first form on
            ' AP_Gen_Account.date_work does not reach the log query.
            Sql = " AND AP_Gen_Account.date_work between '" & Format(txtFdate.Value, "MM/dd/yyyy") & "'AND '" & Format(txtTdate.Value, "MM/dd/yyyy") & "'   "
            P = 1
            PageCnt(StrSQL, ConString, P, 500)

            lblpage_total.Text = "1/" & Last_page
            Me.Enabled = True
        End If
        ' Runs whatever the answer. It moves to row 1, resets Fg2 to one blank row and fetches
        ' again with the current P.
        Fg1.Row = 1

        Fg2.Rows = 1
        Fg2.Rows = 2
        PageCnt(StrSQL, ConString, P, 500)
    End Sub

    ''' <summary>
    ''' Apply button: rebuilds Sql from the pickers and reloads page 1.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        Sql = " AND AP_History.ActDate between '" & Format(txtFdate.Value, "yyyy-MM-dd") & "'AND '" & Format(txtTdate.Value, "yyyy-MM-dd") & "'   "
        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
    End Sub

    ''' <summary>
    ''' Sets sql2 to a contains-match on gen_jn.certify or Referno from txtIn_no, then reloads page
    ''' 1. PageCnt does not read sql2, but LoadData, sa and the journal reports do.
    ''' </summary>
    Private Sub Button11_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        sql2 = " AND (gen_jn.certify LIKE N'%" & Replace(txtIn_no.Text, "'", "''") & "%' or  gen_jn.Referno LIKE N'%" & Replace(txtIn_no.Text, "'", "''") & "%') "
        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Ticking enables Cmb_Depart, lists every Depart name whose id is not 00 and sets shr_cuntry
    ''' from txtdepart_ID. Unticking empties the list and the fragment. Page 1 reloads either way.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then

                ' Setting the index raises Cmb_Depart_SelectedIndexChanged. When the name is
                ' found, that handler puts its id in txtdepart_ID and fetches page 1, so the next
                ' statement reads the updated id.
                Cmb_Depart.SelectedIndex = 0

                shr_cuntry = " AND Depart.Depart_id = N'" & Replace(txtdepart_ID.Text, "'", "''") & "' "

            End If
        Else
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
            shr_cuntry = ""
        End If
        P = 1
        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Looks up the chosen name in Depart. When it is found, the handler stores Depart_id in
    ''' txtdepart_ID and shr_cuntry, and with chk_department ticked it reloads Cmb_Depart_sub for
    ''' that department. Page 1 reloads even when the name is not found.
    ''' </summary>
    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs1 As New ADODB.Recordset
        MDConnection.LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs1)

        If rs1.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs1.Fields("Depart_id").Value)
            shr_cuntry = " AND Depart.Depart_id = N'" & Replace(txtdepart_ID.Text, "'", "''") & "' "
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    ' Raises Cmb_Depart_sub_SelectedIndexChanged. When the name is found, that
                    ' handler sets shr_Department and fetches page 1 itself.
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    shr_Department = ""
                End If
            End If
        End If
        P = 1
        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Acts only while CheckBox3 is ticked, and unlike the other filter handlers it does not reload
    ''' the page.
    ''' </summary>
    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                End If
                ' Assigned after SelectedIndex = 0 has raised the sub-department handler, so this
                ' value replaces the one that handler set.
                shr_Department = " AND Depart_sub.Depart_sub_id = N'" & Replace(txtdepart_ID.Text, "'", "''") & "' "
            Else
                Cmb_Depart_sub.Items.Clear()
                Cmb_Depart_sub.Text = ""
                shr_Department = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up the chosen sub-department name. Only when it is found are txt_Depart_sub_id and
    ''' shr_Department set and page 1 reloaded.
    ''' </summary>
    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rs1 As New ADODB.Recordset
        MDConnection.LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs1)

        If rs1.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs1.Fields("Depart_sub_id").Value)

            shr_Department = " AND Depart_sub.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            P = 1
            PageCnt(StrSQL, ConString, P, 500)

            lblpage_total.Text = "1/" & Last_page
            Me.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Ticking enables cmb_Houang, lists every AP_K name and sets shr_section from txtHouang_id.
    ''' Unticking empties the list and the fragment. Page 1 reloads either way.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()

            load_Cmb("select K_Nm from AP_K   ", "K_Nm", cmb_Houang)

            If cmb_Houang.Items.Count > 0 Then
                ' Raises cmb_Houang_SelectedIndexChanged. When the name is found, that handler
                ' fills txtHouang_id before the next statement reads it.
                cmb_Houang.SelectedIndex = 0
            End If

            shr_section = " AND AP_K.K_id = N'" & Replace(txtHouang_id.Text, "'", "''") & "' "

        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
            shr_section = ""
        End If
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' When the chosen name is found in AP_K, stores K_id in txtHouang_id and rebuilds shr_section.
    ''' Page 1 reloads whether or not it was found.
    ''' </summary>
    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rs1 As New ADODB.Recordset
        MDConnection.LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'   ", rs1)

        If rs1.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rs1.Fields("K_id").Value)
            shr_section = " AND AP_K.K_id = N'" & Replace(txtHouang_id.Text, "'", "''") & "' "
        End If
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub Fg2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fg2.SelChange


    End Sub

    Private Sub Label15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label15.Click

    End Sub

    Private Sub txtHouang_id_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHouang_id.TextChanged

    End Sub

    Private Sub txtdepart_ID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtdepart_ID.TextChanged

    End Sub

    Private Sub txt_Depart_sub_id_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Depart_sub_id.TextChanged

    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim rs1 As New ADODB.Recordset
        If Lang = True Then

        End If

    End Sub

    Private Sub txtTdate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTdate.ValueChanged

    End Sub

    ''' <summary>
    ''' Journal report. Builds a gen_jn query joined to AP_Donnor and AP_Office, with certify also
    ''' returned as Referno, filtered by Sql, sql2 and the shr_ fragments. The result is shown in
    ''' CrystalReport_General_Jurnal_USD_List with department, sub-department and date captions.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click


        Dim chk As String


        Dim rs As ADODB.Recordset
        rs = RSC
        ' The inner joins drop every gen_jn row whose donor id or office id has no match.
        chk = "SELECT    AP_History.ActDate, gen_jn.book, gen_jn.certify, gen_jn.certify as Referno, gen_jn.cheque_no, gen_jn.descrip, " & _
                                  "gen_jn.descripe, gen_jn.amount, gen_jn.curr, gen_jn.rate, gen_jn.net_amt,  " & _
                                  "  gen_jn.code_dr, gen_jn.code_cr, gen_jn.ac_code, gen_jn.ac_name, gen_jn.Curr_i, gen_jn.Rate_i, gen_jn.ac_namee, " & _
                                  "gen_jn.ac_typee, gen_jn.amount_dr, gen_jn.amount_cr, gen_jn.amt_dr,   gen_jn.amt_cr, gen_jn.certis, gen_jn.my_lock, " & _
                                  "gen_jn.rec_lock, gen_jn.last_update, gen_jn.last_user, gen_jn.pc_nm, gen_jn.descflag, gen_jn.cnt, gen_jn.Cat_ID, " & _
                                  "gen_jn.Cat_Nm, gen_jn.company,   " & _
                                  " gen_jn.comp_name, gen_jn.direct, gen_jn.bank_no, gen_jn.don_id, gen_jn.Com_id, gen_jn.cate_id, AP_Donnor.Don_Sym," & _
                                  " AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E,  " & _
                                  "  gen_jn.Activity_id,gen_jn.cat_id,AP_Office.off_nm  " & _
                                  " FROM         gen_jn INNER JOIN   " & _
                                  " AP_Donnor ON gen_jn.don_id = AP_Donnor.Don_ID INNER JOIN   " & _
                                  " AP_Office ON gen_jn.Com_id = AP_Office.off_id where 1=1 " & Sql & " " & sql2 & " " & shr_cuntry & " " & shr_Department & "" & shr_section & " ORDER BY  AP_History.ActDate , dbo.gen_jn.certify "
        LoadRs(chk, RSC)
        If rs.RecordCount = 0 Then
            MsgBox("Data empty", vbInformation, "Check")
        Else
            Dim FrmViewReport As New FrmPreview
            Dim CryRpt As New CrystalReport_General_Jurnal_USD_List
            Dim txtBox As CrystalDecisions.CrystalReports.Engine.TextObject


            ' ReportObjects is looked up by name, so Text23, Text8 and Text14 must exist in the
            ' report design. Text23 gets the department and Text8 the sub-department shown in the
            ' combos, empty when no department filter is on.
            txtBox = CryRpt.ReportDefinition.ReportObjects("Text23")
            txtBox.Text = Cmb_Depart.Text
            txtBox = CryRpt.ReportDefinition.ReportObjects("Text8")
            txtBox.Text = Cmb_Depart_sub.Text


            txtBox = CryRpt.ReportDefinition.ReportObjects("Text14")
            txtBox.Text = "ລາຍງານແຕ່ວັນທີ: " & (Format(txtFdate.Value, "dd/MM/yyyy")) & " ເຖິງ " & (Format(txtTdate.Value, "dd/MM/yyyy"))


            CryRpt.SetDataSource(RSC)
            CryRpt.Refresh()
            FrmViewReport.ReportViewer.ReportSource = CryRpt
            FrmViewReport.ReportViewer.Zoom(100)
            FrmViewReport.ReportViewer.DisplayGroupTree = False
            FrmViewReport.WindowState = FormWindowState.Maximized
            FrmViewReport.Show()
            rs = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same query and captions as Button12, bound to CrystalReport_General_Jurnal_Curr_List
    ''' instead.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click


        Dim chk As String


        Dim rs As ADODB.Recordset
        rs = RSC
        chk = "SELECT    AP_History.ActDate, gen_jn.book, gen_jn.certify, gen_jn.certify as Referno, gen_jn.cheque_no, gen_jn.descrip, " & _
                                  "gen_jn.descripe, gen_jn.amount, gen_jn.curr, gen_jn.rate, gen_jn.net_amt,  " & _
                                  "  gen_jn.code_dr, gen_jn.code_cr, gen_jn.ac_code, gen_jn.ac_name, gen_jn.Curr_i, gen_jn.Rate_i, gen_jn.ac_namee, " & _
                                  "gen_jn.ac_typee, gen_jn.amount_dr, gen_jn.amount_cr, gen_jn.amt_dr,   gen_jn.amt_cr, gen_jn.certis, gen_jn.my_lock, " & _
                                  "gen_jn.rec_lock, gen_jn.last_update, gen_jn.last_user, gen_jn.pc_nm, gen_jn.descflag, gen_jn.cnt, gen_jn.Cat_ID, " & _
                                  "gen_jn.Cat_Nm, gen_jn.company,   " & _
                                  " gen_jn.comp_name, gen_jn.direct, gen_jn.bank_no, gen_jn.don_id, gen_jn.Com_id, gen_jn.cate_id, AP_Donnor.Don_Sym," & _
                                  " AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E,  " & _
                                  "  gen_jn.Activity_id,gen_jn.cat_id,AP_Office.off_nm  " & _
                                  " FROM         gen_jn INNER JOIN   " & _
                                  " AP_Donnor ON gen_jn.don_id = AP_Donnor.Don_ID INNER JOIN   " & _
                                  " AP_Office ON gen_jn.Com_id = AP_Office.off_id where 1=1 " & Sql & " " & sql2 & " " & shr_cuntry & " " & shr_Department & "" & shr_section & " ORDER BY  AP_History.ActDate , dbo.gen_jn.certify "

        LoadRs(chk, RSC)
        If rs.RecordCount = 0 Then
            MsgBox("Data empty", vbInformation, "Check")
        Else
            Dim FrmViewReport As New FrmPreview
            Dim CryRpt As New CrystalReport_General_Jurnal_Curr_List
            Dim txtBox As CrystalDecisions.CrystalReports.Engine.TextObject


            txtBox = CryRpt.ReportDefinition.ReportObjects("Text23")
            txtBox.Text = Cmb_Depart.Text
            txtBox = CryRpt.ReportDefinition.ReportObjects("Text8")
            txtBox.Text = Cmb_Depart_sub.Text

            txtBox = CryRpt.ReportDefinition.ReportObjects("Text14")
            txtBox.Text = "ລາຍງານແຕ່ວັນທີ: " & (Format(txtFdate.Value, "dd/MM/yyyy")) & " ເຖິງ " & (Format(txtTdate.Value, "dd/MM/yyyy"))


            CryRpt.SetDataSource(RSC)
            CryRpt.Refresh()
            FrmViewReport.ReportViewer.ReportSource = CryRpt
            FrmViewReport.ReportViewer.Zoom(100)
            FrmViewReport.ReportViewer.DisplayGroupTree = False
            FrmViewReport.WindowState = FormWindowState.Maximized
            FrmViewReport.Show()
            rs = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Looks up the selected office by off_nmE when Lang is true, otherwise by off_nm, and copies
    ''' its off_id into txt_Component_id. When no row matches, the box keeps its previous id. The
    ''' handler sets shr_section without reloading.
    ''' </summary>
    Private Sub Cmb_Component_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Component.SelectedIndexChanged
        Dim rs1 As New ADODB.Recordset
        If Lang = True Then
            MDConnection.LoadRs("Select * From AP_Office Where off_nmE=N'" & Replace(Trim(Cmb_Component.Text), "'", "''") & "'   ", rs1)

            If rs1.RecordCount > 0 Then
                txt_Component_id.Text = Trim(rs1.Fields("off_id").Value)
            End If
        Else
            MDConnection.LoadRs("Select * From AP_Office Where off_nm=N'" & Replace(Trim(Cmb_Component.Text), "'", "''") & "'   ", rs1)

            If rs1.RecordCount > 0 Then
                txt_Component_id.Text = Trim(rs1.Fields("off_id").Value)
            End If
        End If


        ' Index 0 clears the office filter only for office "00", whose list starts with the "all"
        ' entry; for any other office it is a real office.
        If Cmb_Component.SelectedIndex = 0 And Off_Id = "00" Then
            shr_section = ""
        Else
            ' With txt_Component_id holding 01 the fragment is " AND gen_jn.com_ID = N'01' ".
            shr_section = " AND gen_jn.com_ID = N'" & Replace(txt_Component_id.Text, "'", "''") & "' "
        End If

    End Sub

    ''' <summary>
    ''' Sets shr_Department without reloading. The fragment is read by LoadData and the two journal
    ''' reports, not by PageCnt.
    ''' </summary>
    Private Sub cmb_acc_type_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_acc_type.SelectedIndexChanged
        ' Index 0 is "All" and clears the book-type filter.
        If cmb_acc_type.SelectedIndex = 0 Then
            shr_Department = ""
        Else
            ' The visible combo text is matched against gen_jn.Ac_Bok_type, so each item caption
            ' must equal a stored value to find rows.
            shr_Department = " and  gen_jn.Ac_Bok_type=N'" & Replace(cmb_acc_type.Text, "'", "''") & "' "
        End If

    End Sub

    ''' <summary>
    ''' Reloads page 1 from the current controls.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        P = 1
        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Edit button. It refuses when the gen_jn entry whose certify equals column 2 of the current
    ''' row is locked. Otherwise it sets EditActive and Edit_Pro and opens Frm_Acc_Gen inside
    ''' FrmAP_Main, maximised.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        If Fg1.TextMatrix(Fg1.Row, 2) = "" Or Fg1.Rows = 1 Then Exit Sub
        ' Any row with my_lock = 1 counts as locked, so a certify with no gen_jn row at all still
        ' opens the editor.
        LoadRs("select certify from gen_jn WHERE my_lock=1 and certify=N'" & Replace(Trim(Fg1.TextMatrix(Fg1.Row, 2)), "'", "''") & "'", rs)
        If rs.RecordCount <> 0 Then
            MsgBox("ທ່ານ ບໍ່ສາມາດແກ້ໄຂລາຍການນີ້ໄດ້ເພາະມີການປິດບັນຊີແລ້ວ.")
            Exit Sub
        Else
            EditActive = True
            Edit_Pro = 1
            ' MdiParent is set before Show, so the form opens as a child window of FrmAP_Main.
            Frm_Acc_Gen.MdiParent = FrmAP_Main
            Frm_Acc_Gen.Show()
            Frm_Acc_Gen.WindowState = FormWindowState.Maximized
        End If
    End Sub

    Private Sub txtac_code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtac_code.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter

                ' As with the user box, PageCnt rebuilds this fragment from txtac_code on the
                ' fetch below.
                Action = " AND (AP_History.Action LIKE N'%" & Replace(txtac_code.Text, "'", "''") + "%'  ) "

                P = 1

                PageCnt(StrSQL, ConString, P, 500)
                lblpage_total.Text = "1/" & Last_page
                Me.Enabled = True
        End Select
    End Sub

    Private Sub txtac_code_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtac_code.KeyPress

    End Sub

    Private Sub txtac_code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtac_code.TextChanged

    End Sub

    ''' <summary>
    ''' Voucher print. Joins AP_ACC_Gen to books, AP_Donnor, AP_Office and its gen_jn lines for the
    ''' certify in column 2 of the current row, and shows them in CrystalReport_ACC_GEN.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click

        Dim chk As String
        Dim rs As ADODB.Recordset
        rs = RSC
        ' All joins are inner joins. A voucher with no gen_jn line, or whose book, donor or office
        ' id has no match, yields no rows and gets the empty message.
        chk = " SELECT     dbo.AP_ACC_Gen.*, AP_Donnor.Don_Sym, AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E, " & _
                           "     dbo.books.bookname, AP_Office.off_id,dbo.AP_Office.off_nm, " & _
                           " dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                           "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo, " & _
                           "     dbo.gen_jn.code_dr, dbo.gen_jn.code_cr, dbo.gen_jn.ac_code, dbo.gen_jn.ac_name,dbo.gen_jn.amount_dr, dbo.gen_jn.amount_cr, " & _
                           "dbo.gen_jn.Curr_i, " & _
                           "    dbo.gen_jn.Rate_i, dbo.gen_jn.amt_dr, dbo.gen_jn.amt_cr , dbo.gen_jn.Activity_id,dbo.gen_jn.cat_id, gen_jn.amt_USD_dr,gen_jn.amt_USD_cr  " & _
                           "                    FROM         dbo.AP_ACC_Gen INNER JOIN " & _
                           "                     books ON AP_ACC_Gen.Book = books.bookid INNER JOIN " & _
                           "     AP_Donnor ON AP_ACC_Gen.don_id = AP_Donnor.Don_ID INNER JOIN " & _
                           "     AP_Office ON AP_ACC_Gen.Com_id = AP_Office.off_id INNER JOIN " & _
                           "    dbo.gen_jn ON dbo.AP_ACC_Gen.certify = dbo.gen_jn.certify " & _
                           "     WHERE  ( AP_ACC_Gen.certify = '" & Replace(Fg1.TextMatrix(Fg1.Row, 2), "'", "''") & "')       "
        LoadRs(chk, RSC)
        If rs.RecordCount = 0 Then
            MsgBox("Data empty", vbInformation, "Check")
        Else
            Dim FrmViewReport As New FrmPreview
            Dim CryRpt As New CrystalReport_ACC_GEN

            ' Unlike the list reports, no caption objects are set here, so the report gets only
            ' the data.
            CryRpt.SetDataSource(RSC)
            CryRpt.Refresh()
            FrmViewReport.ReportViewer.ReportSource = CryRpt
            FrmViewReport.ReportViewer.Zoom(100)
            FrmViewReport.ReportViewer.DisplayGroupTree = False

            FrmViewReport.WindowState = FormWindowState.Maximized
            FrmViewReport.Show()
            rs = Nothing
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter

                ' PageCnt rebuilds this fragment from TextBox2 on the fetch below.
                com_name = " AND (AP_History.pcName LIKE N'%" & Replace(TextBox2.Text, "'", "''") + "%'  ) "
                P = 1

                PageCnt(StrSQL, ConString, P, 500)
                lblpage_total.Text = "1/" & Last_page
                Me.Enabled = True
        End Select
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        ' Indexes follow ComboBox3's items: date, user, action, machine. Each sort ends on ActDate
        ' descending, so the newest entries come first within each group.
        If ComboBox3.SelectedIndex = 0 Then
            order = " order by ActDate DESC "

        ElseIf ComboBox3.SelectedIndex = 1 Then
            order = " order by Usr_id , ActDate  DESC "

        ElseIf ComboBox3.SelectedIndex = 2 Then
            order = " order by Action , ActDate  DESC "

        ElseIf ComboBox3.SelectedIndex = 3 Then
            order = " order by pcName , ActDate  DESC "

        End If
        ' A new sort order reloads from page 1, since the old page number no longer points at the
        ' same rows.
        P = 1

        PageCnt(StrSQL, ConString, P, 500)

        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub txtamt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtamt.KeyPress
        ' Enter searches with the amount as typed. The search runs before the reformat below.
        If e.KeyChar = Chr(13) Then
            P = 1

            PageCnt(StrSQL, ConString, P, 500)

            lblpage_total.Text = "1/" & Last_page
            Me.Enabled = True
            ' Reformats after the search, e.g. 1234.5 becomes 1,234.50. Under a culture that
            ' groups thousands with commas, CDbl reads that form back on the next search.
            If txtamt.Text <> "" Then
                ' Not reached when the text is not a number, since CDbl in PageCnt raises first.
                txtamt.Text = Format(CDbl(txtamt.Text), "#,##0.00")
            End If
        End If
    End Sub

    Private Sub txtamt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtamt.TextChanged

    End Sub
End Class
