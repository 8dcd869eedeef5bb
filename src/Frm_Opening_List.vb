' Shows the opening-balance entries of one work year in the Fg1 grid and totals their kip debit
' and credit amounts. On load, the form puts the year from MWorkSetting into the shared Sql
' filter, fills the office combo from AP_Office, builds the company filter MS_ALL and sets the
' add, edit and delete buttons from the user's rights, then totals the grid. Refresh rebuilds the
' year filter, reloads page 1 through PageCnt and totals again. Releasing the mouse on a row
' copies its certify code, account and office into shared variables, and a double-click hands over
' to BtnEdit_Click.
Imports ADODB

Partial Public Class Frm_Opening_List
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents DT_year2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DT_year1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    ''' <summary>
    ''' Receives the debit total minus the credit total computed in sum_amt.
    ''' </summary>
    Friend WithEvents txtbarance As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtCr As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDr As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtacc_nm As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Each item is an office id padded to 11 characters, then a space and the office name, so the
    ''' names line up in one column.
    ''' </summary>
    Friend WithEvents Cmb_Component As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Component_id As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button16 As System.Windows.Forms.Button

    ''' <summary>
    ''' CloseFrom runs before the form closes, while its controls still exist.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub

    Private Sub Frm_Opening_List_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Loadlang()
        SetControlText(Me)
        ChgChildForm()
        Dim y As Integer
        Dim m As Integer
        y = Year(Today)
        y = Format(CDate(MWorkSetting), "yyyy")
        m = Format(CDate(MWorkSetting), "MM")
        ' Sql is shared state: it keeps only the rows whose date_work falls in the picker's year,
        ' and Button2_Click rebuilds it the same way.
        DT_year1.Value = CDate(MWorkSetting)
        Sql = "  and year(Opening.date_work) ='" & Year(DT_year1.Value) & "'    "
        ComboBox3.SelectedIndex = 0
        Button16.Text = "ປ່ຽນຂໍ່ມູນໜ່ວຍງານ"
        Dim Lo_Rs As Recordset
        Dim Lo_SQL As String
        Dim Lo_Rs1 As Recordset
        Dim Lo_SQL1 As String
        ' When Lang is False, the grid headers and labels are Lao; otherwise they are English. In
        ' both branches, Fg1 keeps the kip debit and kip credit amounts in columns 9 and 10.
        If Lang = False Then
            Fg1.FormatString = "^ລ/ດ|>ລະຫັດ  |^ວັນທີ         |<ເລກບັນຊີ      |<ຊື່ບັນຊີ                      |>ມູນຄ່າເດີມໜີ້         |>ມູນຄ່າເດີມມີ          |^ສະກຸນເງີນ|^ອັດຕາແລກປ່ຽນ|>ມູນຄ່າກິບ ໜີ້        |>ມູນຄ່າກິບ ມີ           |<Fund   |< office ID    |< office   "

            ' An Off_Id of "00" lists every office; any other value lists only the offices under
            ' that id.
            If Off_Id = "00" Then
                Lo_Rs = New Recordset
                Lo_SQL = "select off_id,off_nm from AP_Office  where 1=1       order by off_id "
                LoadRs(Lo_SQL, Lo_Rs)
                If Lo_Rs.RecordCount > 0 Then
                    Cmb_Component.Items.Clear()
                    While Not Lo_Rs.EOF
                        ' For id "01", Space(11 - 2) adds 9 spaces before the separating space and
                        ' the name. An id longer than 11 characters gives Space a negative count,
                        ' which it rejects with an exception.
                        Cmb_Component.Items.Add(Trim(Lo_Rs.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(Lo_Rs.Fields("off_id").Value.ToString))) & " " & Trim(Lo_Rs.Fields("off_nm").Value.ToString))
                        Lo_Rs.MoveNext()
                    End While
                    Cmb_Component.SelectedIndex = 0
                End If
            Else
                ' Both bounds compare the same prefix, so the pair works as a prefix match. With
                ' Off_Id "01", the test is left(off_id, 2) between '01' and '01', which keeps
                ' "0105" and drops "0201".
                S_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Replace(Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Replace(Off_Id, "'", "''") & "'    "
                Lo_Rs1 = New Recordset
                Lo_SQL1 = "select off_id,off_nm from AP_Office  where 1=1  " & S_code & "      order by off_id "
                LoadRs(Lo_SQL1, Lo_Rs1)
                ' If no office matches, the combo keeps whatever items it already had and no index
                ' is selected.
                If Lo_Rs1.RecordCount > 0 Then
                    Cmb_Component.Items.Clear()
                    While Not Lo_Rs1.EOF
                        Cmb_Component.Items.Add(Trim(Lo_Rs1.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(Lo_Rs1.Fields("off_id").Value.ToString))) & " " & Trim(Lo_Rs1.Fields("off_nm").Value.ToString))
                        Lo_Rs1.MoveNext()
                    End While
                    Cmb_Component.SelectedIndex = 0
                End If
            End If
            Label15.Text = " ລາຍການຍອດຍົກເບື້ອງຕົ້ນ"
        Else

            Label15.Text = "Opening "

            Fg1.FormatString = "^No. |>Certify |^Date         |<Acct Code   |<Acct Name                 |>Amount Dr.        |>Amount Cr.         |^Currency|^ Rate  |>Amount (Kip) Dr.      |>Amount (Kip) Cr.     |<Fund   ||< office ID    |< office   "


            If Off_Id = "00" Then
                Lo_Rs = New Recordset
                Lo_SQL = "select off_id,off_nm from AP_Office  where 1=1       order by off_id "
                LoadRs(Lo_SQL, Lo_Rs)
                If Lo_Rs.RecordCount > 0 Then
                    Cmb_Component.Items.Clear()
                    ' This branch puts one fixed entry ahead of the offices, so index 0 is that
                    ' entry rather than an office. The Lao branch has no such entry.
                    Cmb_Component.Items.Add("ທັງໝົດ")
                    While Not Lo_Rs.EOF
                        Cmb_Component.Items.Add(Trim(Lo_Rs.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(Lo_Rs.Fields("off_id").Value.ToString))) & " " & Trim(Lo_Rs.Fields("off_nm").Value.ToString))
                        Lo_Rs.MoveNext()
                    End While
                    Cmb_Component.SelectedIndex = 0
                End If
            Else

                S_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Replace(Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Replace(Off_Id, "'", "''") & "'    "

                Lo_Rs1 = New Recordset
                Lo_SQL1 = "select off_id,off_nm from AP_Office  where 1=1  " & S_code & "      order by off_id "
                LoadRs(Lo_SQL1, Lo_Rs1)
                If Lo_Rs1.RecordCount > 0 Then
                    Cmb_Component.Items.Clear()
                    While Not Lo_Rs1.EOF
                        Cmb_Component.Items.Add(Trim(Lo_Rs1.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(Lo_Rs1.Fields("off_id").Value.ToString))) & " " & Trim(Lo_Rs1.Fields("off_nm").Value.ToString))
                        Lo_Rs1.MoveNext()
                    End While
                    Cmb_Component.SelectedIndex = 0
                End If
            End If
        End If

        ' MS_ALL becomes a shared extra filter on AP_Gen_Account. Company "00" adds no condition;
        ' otherwise it restricts to the company, plus the section when one is set. Quotes are
        ' doubled so the values stay inside their SQL literals.
        If MS_COMPANY = "00" Then
            MS_ALL = ""
        Else
            If MS_SECTION = "" Then
                MS_ALL = " AND AP_Gen_Account.Company = '" & Replace(MS_COMPANY, "'", "''") & "' "
            Else
                MS_ALL = " AND AP_Gen_Account.Company='" & Replace(MS_COMPANY, "'", "''") & "' AND section ='" & Replace(MS_SECTION, "'", "''") & "'  "
            End If
        End If

        ' A right value of 0 disables its button and any other value enables it. The Visitor check
        ' runs last, so it overrides all three rights.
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
        If MD_STUSER = "Visitor" Then
            BtnAddNew.Enabled = False
            BtnEdit.Enabled = False
            BtnDel.Enabled = False
        End If
        ' Column 1 holds the certify code. It is hidden from view, but the mouse-up handler and
        ' Load_item still read it.
        Fg1.ColHidden(1) = True
        sum_amt()
    End Sub

    ''' <summary>
    ''' Sets English captions and replaces the Fg1 and Fg2 headers with a bill and supplier layout
    ''' whose columns differ from the ones set on load. Calling it after load changes what the
    ''' indexed columns are labelled.
    ''' </summary>
    Public Sub Lngs()
        BtnAddNew.Text = "AddNew"
        BtnEdit.Text = "Edit"
        BtnDel.Text = "Delete"
        Button2.Text = "Refresh"
        Button3.Text = "Peview"
        Button4.Text = "Search"

        Fg1.FormatString = "NO |<Bill       |<In no       |<date       |<Refer no  |<SuppliersID |< Suppliers name    |<Items|<Amount    |<Donor                    |<Receipt"
        Fg2.FormatString = "NO |<CategoryID    |<ProductID                  |<Category name (Lao)       |<Category name (Eng)      |<Unit    |<Model    |<Cost     |<Quantity |<Lost date     |<Amount"

    End Sub
    Private Sub brimetro2()

    End Sub


    ''' <summary>
    ''' Lao counterpart of Lngs, with the same buttons and the same grid layouts.
    ''' </summary>
    Public Sub LngLao()
        BtnAddNew.Text = "ເພີ່ມໃໝ່"
        BtnEdit.Text = "ແກ້ໄຂ"
        BtnDel.Text = "ລຶບ"
        Button2.Text = "ເອີ້ນຄືນ"
        Button3.Text = "ເບິ່ງຂໍ້ມູນ"
        Button4.Text = "ຄົ້ນຫາ"

        Fg1.FormatString = "ລ/ດ |<ເລກບິນ       |<ເລກບິນ       |<ວັນທີ່       |<Refer no  |<ລະຫັດຜູ້ສະໜອງ |< ຊື່ ຜູ້ສະໜອງ    |>ຈໍານວນລ/ກ|>ເປັນເງິນ    |<ຜູ້ສົ່ງ             |<ຜູ້ຮັບ             |<  "
        Fg2.FormatString = "ລ/ດ |<ລະຫັດວັດຖຸ    |<ລະຫັດວັດຖຸ           |<ຊື່ ວັດຖຸ            |<ເລກປະຈໍາຕົງເຄື່ອງ     |<ຫົວໜ່ວຍ    |<ລຸ້ນ    |>ລາຄາຕົ້ນທຶນ    |>ຈໍານວນ |<Lost ວັນທີ່     |>ເປັນເງິນ"

    End Sub

    Private Sub Fg1_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg1.DblClick
        BtnEdit_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Copies the current row into shared variables. Column 1 gives the certify code, column 2 the
    ''' date (as open_year), columns 3 and 4 the account, and column 12 both the company and office
    ''' id. Clicking the header row copies the header captions instead.
    ''' </summary>
    Private Sub Fg1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles Fg1.MouseUpEvent
        txtacc_nm.Text = Fg1.TextMatrix(Fg1.Row, 4)
        SaleID = Fg1.TextMatrix(Fg1.Row, 1)
        Com_pany = Fg1.TextMatrix(Fg1.Row, 12)
        open_year = Fg1.TextMatrix(Fg1.Row, 2)
        AccCD = Fg1.TextMatrix(Fg1.Row, 3)
        Accnm = Fg1.TextMatrix(Fg1.Row, 4)

        open_com_id = Fg1.TextMatrix(Fg1.Row, 12)

    End Sub

    Private Sub Fg1_SelChange(sender As Object, e As EventArgs) Handles Fg1.SelChange

    End Sub

    Private Sub Load_item()
        ' The method stops on the header row or on a row without a certify code, so Fg2 keeps its
        ' previous contents.
        If Fg1.TextMatrix(Fg1.Row, 1) = "" Or Fg1.Row = 0 Then Exit Sub
        Dim RSC1 As Recordset = RSC
        LoadRs("select * FROM gen_jn WHERE certify=N'" & Replace(Fg1.TextMatrix(Fg1.Row, 1), "'", "''") & "' ", RSC)

        If RSC1.RecordCount <> 0 Then

            ' Fg2 is cut back to its header row before one row is appended for each gen_jn line.
            ' AbsolutePosition numbers the lines from 1 in recordset order.
            Fg2.Rows = 1

            While RSC1.EOF = False

                Fg2.AddItem(CInt(RSC1.AbsolutePosition).ToString & vbTab &
                     (RSC1.Fields("code_dr").Value).ToString & vbTab &
                     (RSC1.Fields("code_cr").Value).ToString & vbTab &
                     Format((RSC1.Fields("ac_name").Value).ToString, "") & vbTab &
                     Format(RSC1.Fields("amount_dr").Value, "#,##0.00") & vbTab &
                     Format(RSC1.Fields("amount_cr").Value, "#,##0.00") & vbTab &
                     Format((RSC1.Fields("Curr_i").Value).ToString, "") & vbTab &
                     Format(RSC1.Fields("Rate_i").Value, "#,##0.00") & vbTab &
                     Format(CDbl(RSC1.Fields("amt_dr").Value), "#,##0.00") & vbTab &
                     Format(CDbl(RSC1.Fields("amt_cr").Value), "#,##0.00") _
                     )
                RSC1.MoveNext()

            End While
        Else
            ' When there are no lines, Fg2 shows its header plus one blank row.
            Fg2.Rows = 1

            Fg2.Rows = 2

        End If

        RSC1 = Nothing
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Sql = "  and year(Opening.date_work) ='" & Year(DT_year1.Value) & "'    "
        sql2 = ""
        ' The list restarts at page 1 with 500 rows per page, and the label shows the current page
        ' over Last_page, for example 1/4.
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        ' sum_amt then totals whatever Fg1 holds after PageCnt has run.
        Me.Enabled = True
        sum_amt()
    End Sub
    ''' <summary>
    ''' Adds up the kip debit in column 9 and the kip credit in column 10 over every data row. Rows
    ''' 100/0 and 0/40 give Dr 100.00, Cr 40.00 and a balance of 60.00. With only the header row,
    ''' all three totals are 0.00. An empty or non-numeric cell makes CDbl throw an exception.
    ''' </summary>
    Private Sub sum_amt()
        Dim s1 As Double = 0
        Dim s2 As Double = 0

        For i = 1 To Fg1.Rows - 1
            s1 = s1 + CDbl(Fg1.TextMatrix(i, 9))
            s2 = s2 + CDbl(Fg1.TextMatrix(i, 10))
        Next
        txtDr.Text = Format(s1, "#,##0.00")
        txtCr.Text = Format(s2, "#,##0.00")
        ' The balance is computed by parsing back the two formatted totals, so the grouping commas
        ' must parse under the current culture.
        txtbarance.Text = Format(CDbl(txtDr.Text) - CDbl(txtCr.Text), "#,##0.00")
    End Sub

    ''' <summary>
    ''' For every data row whose column 8 value is above 0, turns the text in columns 1 to 7 red.
    ''' The colour applies to the cell at the current Row and Col, so each cell is selected before
    ''' it is coloured. This leaves Fg1.Row on the last row checked that matched.
    ''' </summary>
    Private Sub Col()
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

End Class
