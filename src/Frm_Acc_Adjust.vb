' Shows an accounting adjustment voucher in the form: a header in text boxes and its debit and
' credit lines in the grid FG. On load the form sets up language, control text, grid headings and
' exchange rates. Then the shared flag EditActive picks the path. When it is True, LoadCMB runs
' and then Loaddata reads an existing voucher. Otherwise Addnew starts a blank voucher, and
' LoadCMB runs after it. Loaddata picks both the header and the lines by the certify number in
' SaleID and the year of OPDate.
Imports ADODB
Partial Public Class Frm_Acc_Adjust
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txtdonnor_id As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txt_Component_id As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents txtdonnor_nm As System.Windows.Forms.TextBox
    Friend WithEvents txt_Component_nm As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Hder_no As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtplace As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtSig1 As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtSig2 As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtSig3 As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtSig4 As System.Windows.Forms.TextBox
    Friend WithEvents txtUSD_Rate As System.Windows.Forms.TextBox
    Friend WithEvents txtAmount_USD As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Chk_Print As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Preview As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb_Component As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Only closes the form; this handler saves nothing.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The steps run in order: language and control text first, then the grid headings, the rate
    ''' settings, and loading or starting a voucher. Hiding columns comes last, once the grid
    ''' already holds its rows.
    ''' </summary>
    Private Sub Frm_Acc_Adjust_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Txt_Referno.Focus()
        Call Loadlang()
        Call SetControlText(Me)
        Call ChgChildForm()
        ' A user whose MD_STUSER is "Visitor" can view the voucher but has Button5 and Button9
        ' disabled.
        If MD_STUSER = "Visitor" Then
            Button5.Enabled = False
            Button9.Enabled = False
        End If
        ' Each heading's first character sets that column's alignment: ^ centres, < left-aligns
        ' and > right-aligns. The fifteen columns match, in order, the fifteen tab-separated
        ' values Loaddata adds for each line.
        FG.FormatString = "^ລ/ດ|<ເລກບັນຊີໜີ້         |<ເລກບັນຊີມີ         |ຊື່ບັນຊີພາສາລາວ                                |>ຈໍານວນເງິນຈົດໜີ້       |>ຈໍານວນເງິນຈົດມີ      |<ກິດຈະກຳ|<ປະເພດລາຍຈ່າຍ|^ສະກຸນເງິນ|^ອັດຕາແລກປ່ຽນ |>ມູນຄ່າເປັນກີບ ໜີ້   |>ມູນຄ່າເປັນກີບ ມີ   |>ມູນຄ່າເປັນ(USD) ໜີ້   |>ມູນຄ່າເປັນ(USD) ມີ  |>ເອກກະສານອ້າງອິງ"

        If Off_Id = "00" Then
            Button4.Enabled = True
        Else
            Button4.Enabled = True
        End If
        Call MDRateSetting.RateSetting()
        ' LoadCMB runs before Loaddata here, so the combo lists are filled before Loaddata sets
        ' CMB_Curr and CMBBK_ID from the record.
        If EditActive = True Then
            Call LoadCMB()
            Call Loaddata()
        Else
            Call Addnew()
            ' Edit_Pro is reset to 0 only for a new voucher. The edit path leaves it unchanged.
            Edit_Pro = 0
            Call LoadCMB()
            ' A new voucher starts in book "GL"; this is set after LoadCMB has filled the combo.
            CMBBK_ID.Text = "GL"
        End If
        ' Column 6 holds Activity_id and column 7 holds cat_id. Hiding them keeps their values in
        ' each row without showing them.
        FG.ColHidden(6) = True
        FG.ColHidden(7) = True
    End Sub
    Private Sub Loaddata()
        Dim rssearch As New Recordset
        Dim SQLSearch As String = ""
        ' The certify number identifies the loaded voucher, so its box is locked while editing.
        txtBill_no.Enabled = False
        ' Clears the grid down to its heading row before any lines are added.
        FG.Rows = 1
        ' Both joins are inner joins, so the header row is returned only if its Book matches a
        ' books row and its Com_id matches an AP_Office row. Replace doubles every single quote in
        ' SaleID so it stays inside the quoted literal. The year test limits the match to the year
        ' of OPDate.
        SQLSearch = " SELECT     AP_ACC_Adjust.*, " & _
                    "        AP_Office.off_id, AP_Office.off_nm, " & _
                    "      books.bookname  " & _
                     " FROM         AP_ACC_Adjust INNER JOIN     books ON AP_ACC_Adjust.Book = books.bookid  " & _
                     " INNER JOIN     AP_Office ON AP_ACC_Adjust.Com_id = AP_Office.off_id " & _
                     " WHERE 1=1 AND  AP_ACC_Adjust.certify=N'" & Replace(SaleID, "'", "''") & _
                     "' and year(AP_ACC_Adjust.date_work)='" & Format(CType(OPDate, Date), "yyyy") & "'  "

        MDConnection.LoadRs(SQLSearch, rssearch)
        With rssearch
            ' If no header matches, every header box keeps whatever it held before.
            If .RecordCount <> 0 Then
                ' MD_Curr is shared state, so the voucher's currency stays available outside this
                ' form after loading.
                MD_Curr = .Fields("Curr").Value.ToString
                CMB_Curr.Text = .Fields("Curr").Value.ToString
                txtBill_no.Text = .Fields("certify").Value.ToString
                Txt_Referno.Text = .Fields("Referno").Value.ToString
                txt_cheque.Text = .Fields("cheque_no").Value.ToString
                txt_dt.Value = Format(.Fields("date_work").Value.ToString)
                CMBBK_ID.Text = Format(.Fields("Book").Value.ToString)
                txtBook_nm.Text = Format(.Fields("bookname").Value.ToString)
                txt_descrip.Text = Format(.Fields("descrip").Value.ToString)
                txt_descripE.Text = Format(.Fields("descripE").Value.ToString)
                ' Amounts are shown with thousands separators and two decimals; for example,
                ' 1234.5 shows as "1,234.50".
                txtAmount.Text = Format(CDbl(.Fields("amount").Value), "#,##0.00")
                txt_Curr.Text = Format(.Fields("Curr").Value.ToString)
                txtAmount_Lak.Text = Format(CDbl(.Fields("net_amt").Value), "#,##0.00")
                txtAmount_USD.Text = Format(CDbl(.Fields("net_usd").Value), "#,##0.00")
                ' Amount_Later is copied as plain text, without the number format used for the
                ' other amounts.
                txtAmount_Later.Text = Format(.Fields("Amount_Later").Value.ToString)
                txtSumAmountDr.Text = Format(CDbl(.Fields("AmountDr").Value), "#,##0.00")
                txtSumAmountCr.Text = Format(CDbl(.Fields("AmountCr").Value), "#,##0.00")
                txtSumTotalAmountDr.Text = Format(CDbl(.Fields("TotalAmountDr").Value), "#,##0.00")
                txtSumTotalAmountCr.Text = Format(CDbl(.Fields("TotalAmountCr").Value), "#,##0.00")

                txt_Component_id.Text = Format(.Fields("Com_id").Value.ToString)
                txt_Component_nm.Text = .Fields("off_nm").Value.ToString
                txtdonnor_id.Text = .Fields("don_id").Value.ToString

                txt_Hder_no.Text = .Fields("Hder_no").Value.ToString
                txtSig1.Text = .Fields("Sig1").Value.ToString
                txtSig2.Text = .Fields("Sig2").Value.ToString
                txtSig3.Text = Format(.Fields("Sig3").Value.ToString)
                txtSig4.Text = .Fields("Sig4").Value.ToString
                ' The column name Loacation is used exactly as spelled in the table.
                txtplace.Text = Format(.Fields("Loacation").Value.ToString)
                txtRate.Text = Format(CDbl(.Fields("Rate").Value), "#,##0.00")
            End If
        End With
        ' State 1 means the recordset is open. Closing it lets the same rssearch object be reused
        ' for the line query.
        If rssearch.State = 1 Then rssearch.Close()
        FG.Rows = 1
        ' The voucher's lines are picked by the same certify number and year as the header.
        MDConnection.LoadRs("  SELECT * from AP_ACC_Adjust_Item WHERE AP_ACC_Adjust_Item.certify='" & Replace(SaleID, "'", "''") & _
                     "' and year(AP_ACC_Adjust_Item.date_work)='" & Format(CType(OPDate, Date), "yyyy") & "'  ", rssearch)
        With rssearch
            ' With no matching lines, the grid keeps only its heading row.
            If .RecordCount > 0 Then
                While Not .EOF
                    ' AbsolutePosition is the record's 1-based place in the result, so the first
                    ' line is numbered 1 in column 0. The remaining fourteen values follow the
                    ' heading order set in the Load handler.
                    FG.AddItem(CStr(.AbsolutePosition) & vbTab & _
                    .Fields("code_dr").Value.ToString & vbTab & _
                    Format(.Fields("code_cr").Value.ToString) & vbTab & _
                    Format(.Fields("ac_name").Value.ToString) & vbTab & _
                    Format(CDbl(.Fields("amount_dr").Value), "#,##0.00") & vbTab & _
                    Format(CDbl(.Fields("amount_Cr").Value), "#,##0.00") & vbTab & _
                    Format(.Fields("Activity_id").Value.ToString) & vbTab & _
                    Format(.Fields("cat_id").Value.ToString) & vbTab & _
                    Format(.Fields("Curr_i").Value.ToString) & vbTab & _
                    Format(CDbl(.Fields("Rate_i").Value), "#,##0.00") & vbTab & _
                    Format(CDbl(.Fields("amt_dr").Value), "#,##0.00") & vbTab & _
                    Format(CDbl(.Fields("amt_cr").Value), "#,##0.00") & vbTab & _
                    Format(CDbl(.Fields("amt_USD_dr").Value), "#,##0.00") & vbTab & _
                    Format(CDbl(.Fields("amt_USD_cr").Value), "#,##0.00") & vbTab & _
                    Format(.Fields("Referno_Item").Value.ToString) _
                    )
                    ' Without MoveNext the loop would never reach EOF and would keep adding the
                    ' same row.
                    .MoveNext()
                End While
            End If
        End With
        ' Closes the line recordset once every row has been copied into the grid.
        If rssearch.State = 1 Then rssearch.Close()
    End Sub

#Region "Component--------------------------------------"

#End Region

End Class
