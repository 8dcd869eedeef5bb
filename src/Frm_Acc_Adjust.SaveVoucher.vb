' Lets a user build and save an adjustment voucher: a header in AP_ACC_Adjust and item lines in
' AP_ACC_Adjust_Item, keyed by the certify number shown in txtBill_no. Addnew clears the form and
' fills defaults from the first matching office, the newest saved header and the first donor, then
' AutoNumber proposes the next number for the year of txt_dt. The four currency buttons each put a
' rate from a shared value into txtRate, set the currency code, repaint the buttons through
' sakhone and call Calculate. BtnSave_Click checks that debit and credit totals match and that the
' required fields are set, then inside one transaction calls save for the header and Load_Delete
' and SaveItems_E for the items.
Partial Class Frm_Acc_Adjust
    Inherits System.Windows.Forms.Form

    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents txt_cheque As System.Windows.Forms.TextBox
    Friend WithEvents txt_dt As System.Windows.Forms.DateTimePicker
    Friend WithEvents txt_descripE As System.Windows.Forms.TextBox


    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click

        ' MD_FROM and MD_KH are written before the dialog opens, and MD_ACCODE is read after it
        ' closes; an empty MD_ACCODE leaves the current row untouched.
        MD_FROM = Me.Name
        MD_KH = ""

        Frm_Acccode_items.ShowDialog()
        ' A picked code fills its row (amounts, currency, rate) as a typed one does.
        If MD_ACCODE <> "" Then
            ' R and L take the current cell; column 1 goes to load_Ac and any other column goes to
            ' load_Ac2.
            R = FG.Row : L = FG.Col
            If L = "1" Then load_Ac() Else load_Ac2()
        End If

        Button3_Click(sender, e)

        FG.Focus()

        R = FG.Row
        L = FG.Col

        If Label2.Text = 1 Then
        Else

        End If

        ' Defaults fill only empty targets, so text already typed is kept: the header description
        ' copies cell (1,3) of FG, and column 14 of the current row gets Txt_Referno.
        If txt_descrip.Text = "" Then txt_descrip.Text = FG.get_TextMatrix(1, 3)
        If FG.get_TextMatrix(FG.Row, 14) = "" Then FG.set_TextMatrix(FG.Row, 14, Txt_Referno.Text)

    End Sub

    ''' <summary>
    ''' Numbers rows 1 to FG.Rows - 2 in column 0 and leaves the last row unnumbered; with 5 rows,
    ''' rows 1 to 3 get 1 to 3 and row 4 stays blank. With 2 rows or fewer the loop does not run.
    ''' </summary>
    Sub Load_fg()
        For i = 1 To FG.Rows - 2
            FG.set_TextMatrix(i, 0, i)
        Next
    End Sub

    ''' <summary>
    ''' The handler does not test Checked, so it also runs when this button is cleared by checking
    ''' another one. It puts MDLAK into txtRate with two decimals, sets the code LAK, repaints and
    ''' recalculates.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        RateSetting()
        txtRate.Text = Format(MDLAK, "#,##0.00")
        txt_Curr.Text = "LAK"

        sakhone()
        Calculate()
    End Sub

    ''' <summary>
    ''' Paints the checked button PaleGreen and the other three White; when none is checked, no
    ''' colour changes.
    ''' </summary>
    Sub sakhone()
        If RadioButton1.Checked Then
            RadioButton1.BackColor = Color.PaleGreen
            RadioButton2.BackColor = Color.White
            RadioButton3.BackColor = Color.White
            RadioButton4.BackColor = Color.White
        ElseIf RadioButton2.Checked Then
            RadioButton2.BackColor = Color.PaleGreen
            RadioButton1.BackColor = Color.White
            RadioButton3.BackColor = Color.White
            RadioButton4.BackColor = Color.White
        ElseIf RadioButton3.Checked Then
            RadioButton3.BackColor = Color.PaleGreen
            RadioButton1.BackColor = Color.White
            RadioButton2.BackColor = Color.White
            RadioButton4.BackColor = Color.White
        ElseIf RadioButton4.Checked Then
            RadioButton4.BackColor = Color.PaleGreen
            RadioButton1.BackColor = Color.White
            RadioButton2.BackColor = Color.White
            RadioButton3.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Same steps as RadioButton1, with MDTHB_LAK and THB.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        RateSetting()
        txtRate.Text = Format(MDTHB_LAK, "#,##0.00")
        txt_Curr.Text = "THB"
        sakhone()
        Calculate()
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged

        RateSetting()
        txtRate.Text = Format(MDUSD_LAK, "#,##0.00")
        txt_Curr.Text = "USD"
        sakhone()
        Calculate()
    End Sub

    ''' <summary>
    ''' Unlike the other three handlers, this one also calls Add_Rate before repainting, so the
    ''' current FG row gets EUR and the new rate at once.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        RateSetting()
        txtRate.Text = Format(MDEUR_LAK, "#,##0.00")
        txt_Curr.Text = "EUR"
        Add_Rate()
        sakhone()
        Calculate()
    End Sub

    ''' <summary>
    ''' Writes the chosen currency and rate into an FG row and recomputes its converted amounts. It
    ''' does nothing when FG.Row is 0 or cell (1,1) is empty.
    ''' </summary>
    Private Sub Add_Rate()
        If FG.Row = "0" Or FG.get_TextMatrix(1, 1) = "" Then Exit Sub
        If RadioButton1.Checked = True Then
            CurrNm = "LAK"
        ElseIf RadioButton2.Checked = True Then
            CurrNm = "THB"
        ElseIf RadioButton3.Checked = True Then
            CurrNm = "USD"
        Else
            CurrNm = "EUR"
        End If
        MD_Curr = txt_Curr.Text
        MD_Rate = txtRate.Text
        ' Currency and rate go to row R, while the amount cells below use FG.Row.
        FG.set_TextMatrix(R, 8, CurrNm)
        FG.set_TextMatrix(R, 9, MD_Rate)
        FG.set_TextMatrix(FG.Row, 4, Format(CDbl(FG.get_TextMatrix(FG.Row, 4)), "#,##0.00"))
        FG.set_TextMatrix(FG.Row, 5, Format(CDbl(FG.get_TextMatrix(FG.Row, 5)), "#,##0.00"))
        ' Columns 10 and 11 are columns 4 and 5 times the rate in column 9, with Visual Basic
        ' converting the formatted text to numbers: 1,000.00 at a rate of 25.50 gives 25,500.00.
        FG.set_TextMatrix(FG.Row, 10, Format(FG.get_TextMatrix(FG.Row, 4) * FG.get_TextMatrix(FG.Row, 9), "#,##0.00"))
        FG.set_TextMatrix(FG.Row, 11, Format(FG.get_TextMatrix(FG.Row, 5) * FG.get_TextMatrix(FG.Row, 9), "#,##0.00"))
    End Sub

    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Addnew()
        Load_fg()
    End Sub

    ''' <summary>
    ''' Resets the form for a new voucher. txt_dt is set before AutoNumber runs at the end, because
    ''' the number's year comes from it.
    ''' </summary>
    Private Sub Addnew()
        RadioButton1.Checked = True
        ' FG.Rows = 1 followed by one AddItem resets the item lines; BtnSave_Click treats FG.Rows
        ' = 1 as having no items.
        FG.Rows = 1
        FG.AddItem(FG.Row)
        ' An empty MWorkSetting means today's date; otherwise that value becomes the voucher date.
        If MWorkSetting = "" Then
            txt_dt.Value = Date.Today
        Else

            txt_dt.Value = MWorkSetting
        End If
        Txt_Referno.Text = ""
        txtBill_no.Text = ""
        txt_cheque.Text = ""
        txt_descrip.Text = ""
        txt_descripE.Text = ""
        txtAmount.Text = "0.00"
        txtAmount_Later.Text = "ກີບ"
        txtSumAmountDr.Text = "0.00"
        txtSumAmountCr.Text = "0.00"
        txtSumTotalAmountDr.Text = "0.00"
        txtSumTotalAmountCr.Text = "0.00"
        txtdonnor_id.Text = ""
        txtdonnor_nm.Text = ""
        txt_Component_id.Text = ""
        txt_Component_nm.Text = ""
        CMBBK_ID.Text = "GL"
        txtAmount_USD.Text = "0.00"

        Dim PathComp, SQLpath As String
        ' Off_Id 00 lists every office whose id is 6, 8 or 10 characters long. Any other Off_Id
        ' keeps only those whose first Len(Off_Id) characters equal it, since the >= and <= bounds
        ' are the same value: Off_Id 0102 keeps 010203 but not 010303.
        If Off_Id = "00" Then
            PathComp = "and LEN(off_id)=6  or LEN(off_id)=8  or LEN(off_id)=10  "
        Else
            PathComp = "  and  left(off_id,'" & Len(Off_Id) & "')>='" & Off_Id & "' and  left(off_id,'" & Len(Off_Id) & "')<='" & Off_Id & "'  and (LEN(off_id)=6  or LEN(off_id)=8  or LEN(off_id)=10)   "
        End If

        Dim rs As ADODB.Recordset
        rs = RSC
        LoadRs("SELECT     off_id,off_nm   from AP_Office  where  1=1 " & PathComp & "    order by off_id  ", RSC)
        ' The first office by off_id becomes the default component.
        If rs.RecordCount > 0 Then
            txt_Component_id.Text = rs.Fields("off_id").Value.ToString
            txt_Component_nm.Text = rs.Fields("off_nm").Value.ToString
        End If
        rs = Nothing

        CMB_Curr.SelectedIndex = 0
        Amount_Later()
        Dim rs1 As New ADODB.Recordset
        SQLpath = ""

        Dim rs3 As ADODB.Recordset
        rs3 = rs1
        ' The newest header by Date_work supplies Hder_no, the four signatures, the place and the
        ' rate for the new voucher.
        SQLpath = " SELECT  top 1 *  from    AP_ACC_Adjust order by Date_work DESC "


        LoadRs(SQLpath, rs1)
        If rs3.RecordCount <> 0 Then
            txt_Hder_no.Text = rs3.Fields("Hder_no").Value.ToString
            txtSig1.Text = rs3.Fields("Sig1").Value.ToString
            txtSig2.Text = rs3.Fields("Sig2").Value.ToString
            txtSig3.Text = Format(rs3.Fields("Sig3").Value.ToString, "")
            txtSig4.Text = rs3.Fields("Sig4").Value.ToString
            txtplace.Text = Format(rs3.Fields("Loacation").Value.ToString, "")
            txtRate.Text = Format(CDbl(rs3.Fields("Rate").Value), "#,##0.00")
        End If
        rs3 = Nothing

        Dim rs2 As ADODB.Recordset

        rs2 = rs1
        ' The first donor row returned becomes the default donor.
        SQLpath = "  select top 1(Don_ID) ,don_nm_L from AP_Donnor  "

        LoadRs(SQLpath, rs1)
        If rs2.RecordCount <> 0 Then
            txtdonnor_id.Text = rs2.Fields("Don_ID").Value.ToString
            txtdonnor_nm.Text = rs2.Fields("don_nm_L").Value.ToString

        End If
        rs2 = Nothing

        AutoNumber()
        Txt_Referno.Focus()
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click

        ' Totals are compared as numbers parsed from the text boxes, so 1,000.00 and 1000 count as
        ' equal; any difference stops the save with a message.
        If CDbl(txtSumTotalAmountDr.Text) <> CDbl(txtSumTotalAmountCr.Text) Then
            MsgBox("ບັນຊີນີ້ບໍ່ທັນບໍ່ທັນດູນດ່ຽງ ບໍ່ສາມາດບັນທຶກໄດ້!")
            Exit Sub
        End If

        If txtdonnor_id.Text = "" Then
            MsgBox("ກະລຸນາເລືອກ ແຫລ່ງທຶນ ກ່ອນ!")
            Exit Sub
        End If
        If txt_Component_id.Text = "" Then
            MsgBox("ກະລຸນາເລືອກ ໜ່ວຍງານ ກ່ອນ!")
            Exit Sub
        End If
        If FG.Rows = 1 Then
            MsgBox("ທ່ານຍັງບໍ່ທັນໄດ້ເລືອກລາຍການສິນຄ້າ")
            Exit Sub
        End If

        ' An empty number gets a fresh one. A filled number in an enabled box stops the save with
        ' a message, so an existing number is saved over only while txtBill_no is disabled.
        If txtBill_no.Text = "" Then
            AutoNumber()
        Else
            If txtBill_no.Text <> "" And txtBill_no.Enabled = True Then
                MsgBox("ເລກບີນນີ້ມີແລ້ວ")
                Exit Sub
            End If
        End If
        ' Header first, then every item row for this number is deleted, then the items are
        ' rewritten. The grid replaces the stored lines rather than merging with them. All of it
        ' is one transaction, so an item that cannot be read keeps the old items.
        Conn.BeginTrans()
        Try
        save()

        Load_Delete()
        SaveItems_E()
        Conn.CommitTrans()
        Catch
            ' The error is rethrown after the rollback, so the success message below is shown only
            ' when the commit succeeds.
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("ບັນທຶກສຳເລັດ")

    End Sub


    ''' <summary>
    ''' Removes every item row whose certify equals txtBill_no, with quotes doubled; it runs between
    ''' save and SaveItems_E inside the caller's transaction.
    ''' </summary>
    Private Sub Load_Delete()

        Conn.Execute("DELETE FROM AP_ACC_Adjust_Item WHERE certify=N'" & Replace(txtBill_no.Text, "'", "''") & "' ")
    End Sub

    ''' <summary>
    ''' Builds the next number from the highest certify in the year of txt_dt: its last five
    ''' characters plus one, padded to five digits and prefixed AJ-&lt;year&gt;-. A last number
    ''' ending 00041 gives 00042; a year with no rows starts at 00001.
    ''' </summary>
    Private Sub AutoNumber()
        Dim rs As New ADODB.Recordset
        ' Sorting certify as text gives the highest counter because the prefix is fixed for the
        ' year and the counter is zero padded.
        LoadRs("SELECT top 1 right(certify,5) As Bill_no from AP_ACC_Adjust WHERE 1=1 and year(date_work)='" & Year(txt_dt.Value) & "'   Order by certify DESC", rs)
        If rs.RecordCount <> 0 Then
            txtBill_no.Text = Format(CDbl(rs.Fields("Bill_no").Value) + 1, "00000")
        Else
            txtBill_no.Text = Format(1, "00000")
        End If
        txtBill_no.Text = "AJ-" & Year(txt_dt.Value) & "-" & txtBill_no.Text


    End Sub

    ''' <summary>
    ''' Writes the header: a new row when no row has this certify in the year of txt_dt, otherwise
    ''' an update of that row.
    ''' </summary>
    Private Sub save()
        Dim rs As New ADODB.Recordset
        Dim rs1 As ADODB.Recordset
        rs1 = rs
        LoadRs(("SELECT certify FROM AP_ACC_Adjust WHERE certify = '" & Replace(txtBill_no.Text, "'", "''") & "'  and year(AP_ACC_Adjust.date_work)='" & Format(CDate(txt_dt.Text), "yyyy") & "'   "), rs)

        Dim sql As String
        If rs1.RecordCount = 0 Then


            ' Text values go in as N'...' with quotes doubled; numbers are read from the boxes
            ' with CDbl and joined as literals. Create_user is set only here, so an update keeps
            ' the original creator.
            sql = "INSERT INTO AP_ACC_Adjust (certify,don_id,Com_id,Hder_no,Sig1,Sig2,Sig3,Sig4,Loacation,Referno, cheque_no, date_work, Book, descrip, descripE, amount, Curr, Rate, net_amt,net_USD, Amount_Later, AmountDr, AmountCr, TotalAmountDr, TotalAmountCr,office_id, last_update,   Create_user,last_user, pc_nm) " & _
                 " VALUES('" & Replace(txtBill_no.Text, "'", "''") & "', N'" & Apostrophe(txtdonnor_id.Text) & "', N'" & Apostrophe(txt_Component_id.Text) & "', " & _
                               "N'" & Apostrophe(txt_Hder_no.Text) & "', " & _
                               "N'" & Apostrophe(txtSig1.Text) & "', " & _
                               "N'" & Apostrophe(txtSig2.Text) & "', " & _
                               "N'" & Apostrophe(txtSig3.Text) & "', " & _
                               "N'" & Apostrophe(txtSig4.Text) & "', " & _
                               "N'" & Apostrophe(txtplace.Text) & "', " & _
                               "N'" & Apostrophe(Txt_Referno.Text) & "', " & _
                               "N'" & Apostrophe(txt_cheque.Text) & "', " & _
                               "'" & Format(txt_dt.Value, "yyyy-MM-dd") & "', " & _
                               "N'" & Apostrophe(CMBBK_ID.Text) & "', " & _
                               "N'" & Apostrophe(txt_descrip.Text) & "', N'" & Apostrophe(txt_descripE.Text) & "', " & CDbl(txtAmount.Text) & ", N'" & Replace(txt_Curr.Text, "'", "''") & "', " & CDbl(txtRate.Text) & ", " & CDbl(txtAmount_Lak.Text) & ", " & CDbl(txtAmount_USD.Text) & ", N'" & Apostrophe(txtAmount_Later.Text) & "', " & CDbl(txtSumAmountDr.Text) & ", " & CDbl(txtSumAmountCr.Text) & ", " & CDbl(txtSumTotalAmountDr.Text) & ", " & CDbl(txtSumTotalAmountCr.Text) & ",  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Replace(MUserName, "'", "''") & "', N'" & Replace(MUserName, "'", "''") & "', '" & Replace(COMPUTER_NM, "'", "''") & "')"
            Conn.Execute(sql)
        Else
            ' The update matches on both certify and year, the same keys as the check above, and
            ' sets last_update from the server clock.
            Conn.Execute("UPDATE AP_ACC_Adjust SET  don_id=N'" & Apostrophe(txtdonnor_id.Text) & "', " & _
                 "Com_id=N'" & Apostrophe(txt_Component_id.Text) & "', " & _
                 "Hder_no=N'" & Apostrophe(txt_Hder_no.Text) & "', " & _
                 "Sig1=N'" & Apostrophe(txtSig1.Text) & "', " & _
                 "Sig2=N'" & Apostrophe(txtSig2.Text) & "', " & _
                 "Sig3=N'" & Apostrophe(txtSig3.Text) & "', " & _
                 "Sig4=N'" & Apostrophe(txtSig4.Text) & "', " & _
                 "Loacation=N'" & Apostrophe(txtplace.Text) & "', " & _
                 "Referno=N'" & Apostrophe(Txt_Referno.Text) & "', " & _
                 "cheque_no=N'" & Apostrophe(txt_cheque.Text) & "', " & _
                 "date_work='" & Format(txt_dt.Value, "yyyy-MM-dd") & "', " & _
                 "Book=N'" & Apostrophe(CMBBK_ID.Text) & "', " & _
                 "descrip=N'" & Apostrophe(txt_descrip.Text) & "', descripE=N'" & Apostrophe(txt_descripE.Text) & "', amount=" & CDbl(txtAmount.Text) & ", Curr=N'" & Replace(txt_Curr.Text, "'", "''") & "', Rate=" & CDbl(txtRate.Text) & ", net_amt=" & CDbl(txtAmount_Lak.Text) & ", net_USD=" & CDbl(txtAmount_USD.Text) & ", " & _
                 "Amount_Later=N'" & Apostrophe(txtAmount_Later.Text) & "', " & _
                 "AmountDr=" & CDbl(txtSumAmountDr.Text) & ", " & _
                 "AmountCr=" & CDbl(txtSumAmountCr.Text) & ", " & _
                 "TotalAmountDr=" & CDbl(txtSumTotalAmountDr.Text) & ", " & _
                 "TotalAmountCr=" & CDbl(txtSumTotalAmountCr.Text) & ", " & _
                 "office_id=N'" & Apostrophe(Off_Id) & "', " & _
                 "last_update=Getdate(), " & _
                 "last_user=N'" & Replace(MUserName, "'", "''") & "', " & _
             "pc_nm='" & Replace(COMPUTER_NM, "'", "''") & "' WHERE certify= '" & Replace(txtBill_no.Text, "'", "''") & "'  and year(AP_ACC_Adjust.date_work)='" & Format(CDate(txt_dt.Text), "yyyy") & "'  ")
        End If
        rs1 = Nothing
    End Sub

End Class
