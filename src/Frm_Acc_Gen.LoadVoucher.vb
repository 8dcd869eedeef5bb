' Loads an accounting voucher into the form and lets the user edit its journal grid. Loaddata
' finds the voucher by the shared SaleID and the year of OPDate, then reads its header row, its
' journal lines and the office's signature row. LoadCMB fills the book list and the office list,
' filtering offices by the length and prefix of Off_Id. When a grid cell is edited, FG_AfterEdit
' turns the account code into a name, opening the account picker when it cannot, and load_Ac then
' fills the line's amounts from the header totals. R and L carry the edited row and column from
' FG_AfterEdit into load_Ac, so they must be set before load_Ac runs.
Imports System
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Math
Imports System.Object
Imports System.Int32
Imports Microsoft.Office.Interop
Partial Public Class Frm_Acc_Gen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The four sum boxes hold the voucher's debit and credit totals; load_Ac subtracts credit from
    ''' debit to size a balancing credit line.
    ''' </summary>
    Friend WithEvents txtSumTotalAmountCr As System.Windows.Forms.TextBox
    Friend WithEvents txtSumAmountDr As System.Windows.Forms.TextBox
    Friend WithEvents txtSumAmountCr As System.Windows.Forms.TextBox
    Friend WithEvents txtSumTotalAmountDr As System.Windows.Forms.TextBox
    Friend WithEvents txt_Curr As System.Windows.Forms.TextBox
    Friend WithEvents txtRate As System.Windows.Forms.TextBox
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    Friend WithEvents txt_cheque As System.Windows.Forms.TextBox
    Friend WithEvents txtBill_no As System.Windows.Forms.TextBox
    Friend WithEvents txtBook_nm As System.Windows.Forms.TextBox
    Friend WithEvents CMB_Curr As System.Windows.Forms.ComboBox
    Friend WithEvents txtAmount_Later As System.Windows.Forms.TextBox
    Friend WithEvents txtAmount_Lak As System.Windows.Forms.TextBox
    Friend WithEvents txt_descrip As System.Windows.Forms.TextBox
    Friend WithEvents txt_descripE As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Read by load_Ac after it calls amt(): a debit that differs from this value is reduced by it.
    ''' </summary>
    Dim amt1 As Double
    Private Sub Loaddata()
        Dim rs As New ADODB.Recordset
        Dim strSQl As String = ""
        txtBill_no.Enabled = False
        ' Setting Rows to 1 leaves only the header row, so journal lines are not appended to an
        ' earlier voucher's lines.
        FG.Rows = 1
        ' Doubling the quotes in SaleID keeps it inside the N'' literal. The year filter matters
        ' because the same certify number can occur in different years.
        strSQl = " SELECT     AP_ACC_Gen.*," & _
               "         AP_Office.off_id, AP_Office.off_nm, " & _
               "      books.bookname   " & _
        "FROM         AP_ACC_Gen INNER JOIN     books ON AP_ACC_Gen.Book = books.bookid  " & _
                 " INNER JOIN     AP_Office ON AP_ACC_Gen.Com_id = AP_Office.off_id " & _
                    " WHERE 1=1 AND  AP_ACC_Gen.certify=N'" & Replace(SaleID, "'", "''") & "' and year(AP_ACC_Gen.date_work)='" & Format(CDate(OPDate), "yyyy") & "'  "
        MDConnection.LoadRs(strSQl, rs)
        With rs
            ' When no header row matches, every control keeps whatever it showed before.
            If .RecordCount <> 0 Then
                MD_Curr = (.Fields("Curr").Value()).ToString
                CMB_Curr.Text = (.Fields("Curr").Value()).ToString
                txtBill_no.Text = (.Fields("certify").Value()).ToString
                Txt_Referno.Text = (.Fields("Referno").Value()).ToString
                txt_cheque.Text = (.Fields("cheque_no").Value()).ToString
                ' Format with an empty pattern returns the text unchanged, so CDate parses the
                ' stored date text under the current culture.
                txt_dt.Value = CDate(Format((.Fields("date_work").Value()).ToString, ""))
                CMBBK_ID.Text = Format((.Fields("Book").Value.ToString), "")
                txtBook_nm.Text = Format((.Fields("bookname").Value.ToString), "")
                txt_descrip.Text = Trim((.Fields("descrip").Value()).ToString)
                txt_descripE.Text = Trim((.Fields("descripE").Value()).ToString)
                txtAmount.Text = Format(CDbl((.Fields("amount").Value())), "#,##0.00")
                txt_Curr.Text = Format((.Fields("Curr").Value.ToString), "")
                txtAmount_Lak.Text = Format(CDbl((.Fields("net_amt").Value())), "#,##0.00")
                txtAmount_USD.Text = Format(CDbl((.Fields("net_usd").Value())), "#,##0.00")
                txtAmount_Later.Text = Format((.Fields("Amount_Later").Value.ToString), "")
                txtSumAmountDr.Text = Format(CDbl((.Fields("AmountDr").Value())), "#,##0.00")
                txtSumAmountCr.Text = Format(CDbl((.Fields("AmountCr").Value())), "#,##0.00")
                txtSumTotalAmountDr.Text = Format(CDbl((.Fields("TotalAmountDr").Value())), "#,##0.00")
                txtSumTotalAmountCr.Text = Format(CDbl((.Fields("TotalAmountCr").Value())), "#,##0.00")
                ' The donor id is always set to 01, whatever the row holds.
                txtdonnor_id.Text = "01"
                txt_Component_nm.Text = (.Fields("off_nm").Value()).ToString
                Cmb_Component.Text = (.Fields("off_nm").Value()).ToString
                txt_Component_id2.Text = Format((.Fields("Com_id").Value).ToString(), "")
                txt_Component_id.Text = Format((.Fields("Com_id").Value).ToString(), "")
                Cmb_Component.Text = (.Fields("off_nm").Value()).ToString
                txt_Hder_no.Text = (.Fields("Hder_no").Value()).ToString
                txtSig1.Text = (.Fields("Sig1").Value()).ToString
                txtSig2.Text = (.Fields("Sig2").Value()).ToString
                txtSig3.Text = Format((.Fields("Sig3").Value.ToString), "")
                txtSig4.Text = (.Fields("Sig4").Value()).ToString
                txtplace.Text = Format((.Fields("Loacation").Value.ToString), "")
                txtRate.Text = Format(CDbl((.Fields("Rate").Value())), "#,##0.00")
                ' This last assignment replaces the plain names set above with the same padded
                ' form LoadCMB adds to the list. For example, id 010203 (6 chars) gets 5 spaces to
                ' reach 11, then a space and the name, so names start at character 13.
                Cmb_Component.Text = Trim(rs.Fields("off_id").Value.ToString()) + Space(11 - Len(Trim(rs.Fields("off_id").Value.ToString()))) + " " + Trim(rs.Fields("off_nm").Value.ToString())
                txt_Component_id2.Text = Format((.Fields("Com_id").Value).ToString(), "")
                txt_Component_id.Text = Format((.Fields("Com_id").Value).ToString(), "")
            End If
        End With
        ' The recordset is closed only when it is open (State 1) and is then reused for the
        ' journal query.
        If rs.State = 1 Then rs.Close()

        FG.Rows = 1
        ' Ordering by cnt keeps the lines in their stored sequence, and the grid numbers them in
        ' that order.
        strSQl = "  SELECT * from gen_jn WHERE gen_jn.certify='" & Replace(SaleID, "'", "''") & "' and year(gen_jn.date_work)='" & Format(CDate(OPDate), "yyyy") & "'  order by  gen_jn.cnt   "
        MDConnection.LoadRs(strSQl, rs)
        With rs
            If rs.RecordCount > 0 Then
                Do While Not .EOF
                    ' Grid columns: 0 position, 1 debit code, 2 credit code, 3 account name, 4 and
                    ' 5 debit and credit, 6 activity, 7 category, 8 currency, 9 rate, 10 and 11
                    ' converted debit and credit, 12 and 13 USD debit and credit, 14 item
                    ' reference. AbsolutePosition numbers the rows 1, 2, 3 in cnt order.
                    FG.AddItem(rs.AbsolutePosition & vbTab & _
                              rs.Fields("code_dr").Value.ToString & vbTab & _
                              Format((.Fields("code_cr").Value.ToString()), "") & vbTab & _
                              Format((.Fields("ac_name").Value.ToString()), "") & vbTab & _
                              Format(CDbl((.Fields("amount_dr").Value())), "#,##0.00") & vbTab & _
                              Format(CDbl((.Fields("amount_Cr").Value())), "#,##0.00") & vbTab & _
                              Format((.Fields("Activity_id").Value.ToString()), "") & vbTab & _
                              Format((.Fields("cat_id").Value.ToString()), "") & vbTab & _
                              Format((.Fields("Curr_i").Value.ToString()), "") & vbTab & _
                              Format(CDbl((.Fields("Rate_i").Value())), "#,##0.00") & vbTab & _
                              Format(CDbl((.Fields("amt_dr").Value())), "#,##0.00") & vbTab & _
                              Format(CDbl((.Fields("amt_cr").Value())), "#,##0.00") & vbTab & _
                              Format(CDbl((.Fields("amt_USD_dr").Value())), "#,##0.00") & vbTab & _
                              Format(CDbl((.Fields("amt_USD_cr").Value())), "#,##0.00") & vbTab & _
                              Format((.Fields("Referno_Item").Value.ToString()), ""))
                    .MoveNext()
                Loop
            End If
        End With
        ' The signature fields loaded from the voucher row are replaced either way: by the
        ' office's gen_sig row when there is one, otherwise by blanks. The office id comes from
        ' txt_Component_id2, which was filled above.
        strSQl = " SELECT     *  from gen_sig  where off_id=N'" & Replace(txt_Component_id2.Text, "'", "''") & "'  "
        MDConnection.LoadRs(strSQl, rs)
        With rs
            If .RecordCount <> 0 Then
                txt_Hder_no.Text = (.Fields("Hder_no").Value()).ToString
                txtSig1.Text = (.Fields("Sig1").Value()).ToString
                txtSig2.Text = (.Fields("Sig2").Value()).ToString
                txtSig3.Text = Format((.Fields("Sig3").Value.ToString), "")
                txtSig4.Text = (.Fields("Sig4").Value()).ToString
                txtplace.Text = Format((.Fields("Loacation").Value.ToString), "")
            Else
                txt_Hder_no.Text = ""
                txtSig1.Text = ""
                txtSig2.Text = ""
                txtSig3.Text = ""
                txtSig4.Text = ""
                txtplace.Text = ""
            End If
        End With
    End Sub

    Private Sub LoadCMB()
        CMBBK_ID.Items.Clear()
        load_Cmb(" SELECT bookid  FROM books  ORDER BY bookid ", "bookid", CMBBK_ID)
        ' Selecting index 0 only when items exist avoids an out-of-range selection on an empty
        ' books table.
        If CMBBK_ID.Items.Count > 0 Then CMBBK_ID.SelectedIndex = 0

        Dim strSQl As String
        ' Office_code is a WHERE fragment appended after "1=1". For 00 it keeps offices whose id
        ' has 6, 8 or 10 characters. For a 6, 8 or 10 character Off_Id, the two prefix bounds are
        ' equal, so only that exact prefix matches. For any other length the same prefix test
        ' applies, and ids must also be longer than 4, so with Off_Id 0102 it lists 0102xx but not
        ' 0102 itself.
        If Off_Id = "00" Then
            Office_code = "  and  len(AP_Office.off_id)=6 or  len(AP_Office.off_id)=8  or len(AP_Office.off_id)=10 and  AP_Office.off_id <>'" & Replace(Off_Id, "'", "''") & "'  "
        ElseIf Len(Off_Id) = 6 Or Len(Off_Id) = 8 Or Len(Off_Id) = 10 Then
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Replace(Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Replace(Off_Id, "'", "''") & "'       "
        Else
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Replace(Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Replace(Off_Id, "'", "''") & "'    and  len(AP_Office.off_id)>4       "
        End If

        Dim rs As New ADODB.Recordset
        strSQl = "select off_id,off_nm from AP_Office  where 1=1  " & Office_code & "      order by off_id "
        MDConnection.LoadRs(strSQl, rs)
        If rs.RecordCount > 0 Then
            Cmb_Component.Items.Clear()
            Do While Not rs.EOF
                ' Uses the same 11-character padding as Loaddata, so the combo text set there
                ' matches a list entry. Space needs a non-negative count, so this holds only for
                ' ids up to 11 characters.
                Cmb_Component.Items.Add(Trim(rs.Fields("off_id").Value.ToString()) + Space(11 - Len(Trim(rs.Fields("off_id").Value.ToString()))) + " " + Trim(rs.Fields("off_nm").Value.ToString()))
                rs.MoveNext()
            Loop
            Cmb_Component.SelectedIndex = 0
        End If
    End Sub


    Private Sub FG_AfterEdit(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_AfterEditEvent) Handles FG.AfterEdit
        AccId = "" : AccName = ""
        Dim rs As ADODB.Recordset
        ' Once the last row has an account name, the edit only adds an empty row for the next
        ' line, and nothing is looked up or recalculated.
        If FG.TextMatrix(FG.Rows - 1, 3) <> "" Then
            FG.Rows = FG.Rows + 1
        Else
            If FG.Col = 1 Then
                ' R and L record where the edit happened; load_Ac writes to that row and decides
                ' between debit and credit from L.
                R = FG.Row : L = FG.Col
                If FG.TextMatrix(FG.Row, 1) <> "" Then
                    AccId = FG.TextMatrix(FG.Row, 1)
                    LoadText()
                    FG.TextMatrix(FG.Row, 3) = (AccName)
                    load_Ac()
                End If
                ' An empty name means the code was blank or LoadText found no match. The bad code
                ' is cleared and the picker opens, seeded with the typed code through MD_KH.
                If FG.TextMatrix(FG.Row, 3) = "" Then
                    FG.TextMatrix(FG.Row, 1) = ""
                    MD_FROM = Me.Name
                    If AccId <> "" Then MD_KH = AccId
                    Frm_Acccode_items.ShowDialog()
                    ' The code picked there fills the row as a typed one does.
                    If MD_ACCODE <> "" Then load_Ac()
                End If
            End If
            If FG.Col = 2 Then
                R = FG.Row : L = FG.Col
                If FG.TextMatrix(FG.Row, 2) <> "" Then
                    AccId = FG.TextMatrix(FG.Row, 2)
                    LoadText()
                    FG.TextMatrix(FG.Row, 3) = (AccName)
                    If L = "1" Then
                        load_Ac()
                    Else
                        load_Ac2()
                    End If
                End If
                If FG.TextMatrix(FG.Row, 3) = "" Then
                    FG.TextMatrix(FG.Row, 2) = ""
                    MD_FROM = Me.Name
                    If AccId <> "" Then MD_KH = AccId
                    Frm_Acccode_items.ShowDialog()
                    If MD_ACCODE <> "" Then load_Ac2()
                End If
            End If
            ' Recalculation runs after any code change but before the activity and category cells
            ' below are checked.
            Call Load_Calculate()
            If FG.Col = 6 Then
                If FG.TextMatrix(FG.Row, 6) <> "" Then
                    Cat_id = ""
                    ' The cell keeps the trimmed Act_id when AP_Activity has a match; when there
                    ' is none, Cat_id stays empty and the cell is cleared. The Cat_id variable is
                    ' reused here for an activity id.
                    MDConnection.LoadRs("SELECT * FROM AP_Activity WHERE Act_id = N'" & Replace(Me.FG.TextMatrix(FG.Row, 6), "'", "''") & "'", RSC)
                    rs = RSC
                    If rs.RecordCount > 0 Then
                        Do While Not rs.EOF
                            Cat_id = Trim(rs.Fields("Act_id").Value)
                            rs.MoveNext()
                        Loop
                    Else
                    End If
                    rs = Nothing
                    FG.TextMatrix(FG.Row, 6) = Cat_id
                End If
            End If
            If FG.Col = 7 Then
                If FG.TextMatrix(FG.Row, 7) <> "" Then
                    Cat_id = ""
                    ' Checks the category cell the same way against AP_List_of_Category, clearing
                    ' it when no category matches.
                    MDConnection.LoadRs("SELECT * FROM AP_List_of_Category WHERE cat_id = N'" & Replace(Me.FG.TextMatrix(FG.Row, 7), "'", "''") & "'", RSC)
                    rs = RSC
                    If rs.RecordCount > 0 Then
                        Do While Not rs.EOF
                            Cat_id = Trim(rs.Fields("cat_id").Value)
                            rs.MoveNext()
                        Loop
                    Else
                    End If
                    rs = Nothing
                    FG.TextMatrix(FG.Row, 7) = Cat_id
                End If
            End If
        End If
    End Sub
    Private Sub load_Ac()
        ' A debit-column edit (L = 1) takes the voucher amount as the debit whatever the row. In
        ' the credit column, row 1 takes the voucher amount, and any later row takes the balancing
        ' difference.
        If L = "1" Then
            If R = "1" Then
                MD_AMTDR = Format(CDbl(txtAmount.Text), "#,##0.00")
                MD_AMTCR = 0
                MD_AMTDR_LAK = Format(CDbl(txtAmount_Lak.Text), "#,##0.00")
                MD_AMTCR_LAK = 0
            Else
                MD_AMTDR = Format(CDbl(txtAmount.Text), "#,##0.00")
                MD_AMTCR = 0
                MD_AMTDR_LAK = Format(CDbl(txtAmount_Lak.Text), "#,##0.00")
                MD_AMTCR_LAK = 0
            End If
        Else
            If R = "1" Then
                MD_AMTCR = Format(CDbl(txtAmount.Text), "#,##0.00")
                MD_AMTDR = 0
                MD_AMTCR_LAK = Format(CDbl(txtAmount_Lak.Text), "#,##0.00")
                MD_AMTDR_LAK = 0
            Else
                ' For example, sums of 1,500.00 debit and 1,000.00 credit give a 500.00 credit.
                ' The converted credit uses the total fields in the same way.
                MD_AMTCR = (CDbl(txtSumAmountDr.Text) - CDbl(txtSumAmountCr.Text))
                MD_AMTDR = 0
                MD_AMTCR_LAK = Format(CDbl(txtSumTotalAmountDr.Text) - CDbl(txtSumTotalAmountCr.Text), "#,##0.00")
                MD_AMTDR_LAK = 0
            End If
        End If
        ' Only the voucher-currency amounts are made positive; the converted amounts keep their
        ' sign.
        If MD_AMTDR < 0 Then MD_AMTDR = MD_AMTDR * -1
        If MD_AMTCR < 0 Then MD_AMTCR = MD_AMTCR * -1
        amt()
        ' For example, a 1,000.00 debit with amt1 at 400.00 becomes 600.00. When the two are
        ' equal, the full amount is kept.
        If MD_AMTDR <> amt1 Then
            MD_AMTDR = MD_AMTDR - amt1
        End If
        ' A nonzero debit already typed in the row wins over the computed one.
        If CDbl(FG.TextMatrix(R, 4)) <> 0 Then
            MD_AMTDR = FG.TextMatrix(R, 4)
        End If
        FG.TextMatrix(R, L) = FG.TextMatrix(FG.Row, 1)
        FG.TextMatrix(R, 4) = FG.TextMatrix(FG.Row, 3)
        ' Column 4 ends up holding the formatted debit; the name written on the line above is
        ' overwritten here.
        FG.TextMatrix(R, 4) = Format(CDbl(MD_AMTDR), "#,##0.00")
        FG.TextMatrix(R, 5) = Format(CDbl(MD_AMTCR), "#,##0.00")
        FG.TextMatrix(R, 8) = MD_Curr
        ' Currency and rate come from the header, so each line takes the voucher's currency and
        ' rate.
        FG.TextMatrix(R, 9) = Format(CDbl(txtRate.Text), "#,##0.00")
        FG.TextMatrix(R, 10) = Format(CDbl(MD_AMTDR_LAK), "#,##0.00")
        FG.TextMatrix(R, 11) = Format(CDbl(MD_AMTCR_LAK), "#,##0.00")
        ' Adds a blank row once the last row is named, matching the growth rule in FG_AfterEdit.
        If FG.TextMatrix(FG.Rows - 1, 3) <> "" Then FG.Rows = FG.Rows + 1
    End Sub
End Class
