Partial Public Class Frm_Acc_Gen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the voucher header row. An existing bill number is looked up only within the year of
    ''' txt_dt, so moving the date into another year makes the same bill number count as a new
    ''' voucher.
    ''' </summary>
    Private Sub save()
        Dim Rs2 As New ADODB.Recordset
        Dim SQLAdd As String
        Dim SQLAdd2 As String
        Dim SQLAdd3 As String


        ' The year comes from txt_dt.Text, but the date that is stored comes from txt_dt.Value, so
        ' both must hold the same date.
        Call LoadRs("SELECT certify FROM AP_ACC_Gen WHERE certify = '" & Apostrophe(txtBill_no.Text) & "'  " & _
                    "and year(AP_ACC_Gen.date_work)='" & Format(CDate(txt_dt.Text), "yyyy") & "'   ", Rs2)

        ' No header for this bill number and year leads to an insert. Otherwise the row is updated
        ' in place, and each branch then appends its own AP_History entry.
        If Rs2.RecordCount = 0 Then
            ' don_id is always written as "01". Each CDbl runs while the string is still being
            ' built, so an empty or non-numeric amount box throws before anything is executed.
            SQLAdd = "INSERT INTO AP_ACC_Gen (certify,don_id,Com_id,Hder_no,Sig1,Sig2,Sig3,Sig4,Loacation,Referno, cheque_no, date_work, Book, descrip, descripE, amount, Curr, Rate, net_amt,net_USD, Amount_Later, AmountDr, AmountCr, TotalAmountDr, TotalAmountCr,office_id, last_update,   Create_user,last_user, pc_nm) " & _
                     " VALUES('" & Apostrophe(txtBill_no.Text) & "', N'" & Apostrophe("01") & "', N'" & Apostrophe(txt_Component_id2.Text) & "', N'" & Apostrophe(txt_Hder_no.Text) & _
                     "', N'" & Apostrophe(txtSig1.Text) & "', N'" & Apostrophe(txtSig2.Text) & "', N'" & Apostrophe(txtSig3.Text) & "', N'" & Apostrophe(txtSig4.Text) & "', N'" & Apostrophe(txtplace.Text) & _
                     "', N'" & Apostrophe(Txt_Referno.Text) & "', N'" & Apostrophe(txt_cheque.Text) & "', '" & Format(txt_dt.Value, "yyyy-MM-dd") & "', N'" & Apostrophe(CMBBK_ID.Text) & "', N'" & Apostrophe(txt_descrip.Text) & "', N'" & Apostrophe(txt_descripE.Text) & _
                     "', " & CDbl(txtAmount.Text) & ", N'" & Apostrophe(txt_Curr.Text) & "', " & CDbl(txtRate.Text) & ", " & CDbl(txtAmount_Lak.Text) & ", " & CDbl(txtAmount_USD.Text) & ", N'" & Apostrophe(txtAmount_Later.Text) & _
                     "', " & CDbl(txtSumAmountDr.Text) & ", " & CDbl(txtSumAmountCr.Text) & ", " & CDbl(txtSumTotalAmountDr.Text) & ", " & CDbl(txtSumTotalAmountCr.Text) & _
                     ",  N'" & Apostrophe(AllUser.Off_Id) & "', Getdate(), N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MUserName) & "', '" & Apostrophe(AllUser.COMPUTER_NM) & "')"
            ' The header is written before the history row. If the history insert fails, the
            ' header has already changed.
            Conn.Execute(SQLAdd)
            ' The history row takes the user id, department and login target from the login form's
            ' boxes, not from AllUser. amt records txtAmount, not the debit or credit totals.
            SQLAdd2 = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to,amt,LastUser, pcName) " & _
                      " VALUES(N'" & Apostrophe(txtBill_no.Text) & "', Getdate(),  N'Insert GENERAL JOURNAL' , N'" & Apostrophe(FrmLogin.txtUserID.Text) & "', N'" & Apostrophe(FrmLogin.txtdp.Text) & "', N'" & Apostrophe(FrmLogin.Cmb_Depart.Text) & "', " & CDbl(txtAmount.Text) & ", N'" & Apostrophe(AllUser.MUserName) & "', '" & Apostrophe(AllUser.COMPUTER_NM) & "')"
            Conn.Execute(SQLAdd2)
        Else

            ' This update leaves Create_user alone, so the original creator is kept. Every other
            ' header column, including Com_id, signatories, date, book and totals, is replaced
            ' with the form's current values.
            Conn.Execute("UPDATE AP_ACC_Gen SET  don_id=N'" & Apostrophe("01") & "', Com_id=N'" & Apostrophe(txt_Component_id2.Text) & "', Hder_no=N'" & Apostrophe(txt_Hder_no.Text) & _
                          "', Sig1=N'" & Apostrophe(txtSig1.Text) & "', Sig2=N'" & Apostrophe(txtSig2.Text) & "', Sig3=N'" & Apostrophe(txtSig3.Text) & "', Sig4=N'" & Apostrophe(txtSig4.Text) & "', Loacation=N'" & Apostrophe(txtplace.Text) & _
                          "', Referno=N'" & Apostrophe(Txt_Referno.Text) & "', cheque_no=N'" & Apostrophe(txt_cheque.Text) & "', date_work='" & Format(txt_dt.Value, "yyyy-MM-dd") & "', Book=N'" & Apostrophe(CMBBK_ID.Text) & "', descrip=N'" & Apostrophe(txt_descrip.Text) & "', descripE=N'" & Apostrophe(txt_descripE.Text) & _
                          "', amount=" & CDbl(txtAmount.Text) & ", Curr=N'" & Apostrophe(txt_Curr.Text) & "', Rate=" & CDbl(txtRate.Text) & ", net_amt=" & CDbl(txtAmount_Lak.Text) & ", net_USD=" & CDbl(txtAmount_USD.Text) & ", Amount_Later=N'" & Apostrophe(txtAmount_Later.Text) & _
                          "', AmountDr=" & CDbl(txtSumAmountDr.Text) & ", AmountCr=" & CDbl(txtSumAmountCr.Text) & ", TotalAmountDr=" & CDbl(txtSumTotalAmountDr.Text) & ", TotalAmountCr=" & CDbl(txtSumTotalAmountCr.Text) & ", office_id=N'" & Apostrophe(AllUser.Off_Id) & "', last_update=Getdate(), last_user=N'" & Apostrophe(AllUser.MUserName) & "', pc_nm='" & Apostrophe(AllUser.COMPUTER_NM) & "'" & _
                          " WHERE certify= '" & Apostrophe(txtBill_no.Text) & "'  " & _
                          "and year(AP_ACC_Gen.date_work)='" & Format(CDate(txt_dt.Text), "yyyy") & "'  ")

            ' Same history layout as the insert branch. Only the action text marks this entry as
            ' an edit.
            SQLAdd3 = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to,amt,LastUser, pcName) " & _
                      " VALUES(N'" & Apostrophe(txtBill_no.Text) & "', Getdate(),  N'Edit GENERAL JOURNAL' , N'" & Apostrophe(FrmLogin.txtUserID.Text) & "', N'" & Apostrophe(FrmLogin.txtdp.Text) & "', N'" & Apostrophe(FrmLogin.Cmb_Depart.Text) & "', " & CDbl(txtAmount.Text) & ", N'" & Apostrophe(AllUser.MUserName) & "', '" & Apostrophe(AllUser.COMPUTER_NM) & "')"
            Conn.Execute(SQLAdd3)
        End If
        Rs2 = Nothing
    End Sub
    ''' <summary>
    ''' Replaces the voucher's journal lines in gen_jn. It deletes them by bill number and year,
    ''' then inserts one row per grid row.
    ''' </summary>
    Private Sub SaveItems()
        Dim SQLAdd As String
        Dim i As Integer
        Dim Rs As New ADODB.Recordset

        ' Deleting first makes a save with fewer grid rows leave no stale lines behind. The match
        ' uses the same bill-number-and-year key as the header.
        Conn.Execute(" delete gen_jn WHERE certify=N'" & Apostrophe(txtBill_no.Text) & "'    " & _
                     "and year(gen_jn.date_work)='" & Format(CDate(txt_dt.Text), "yyyy") & "'   ")

        ' The reload confirms the delete left nothing for this key. If rows remain, no lines are
        ' inserted.
        Call LoadRs("Select * FROM gen_jn  WHERE certify=N'" & Apostrophe(txtBill_no.Text) & "'    " & _
                    "and year(gen_jn.date_work)='" & Format(CDate(txt_dt.Text), "yyyy") & "'   ", Rs)
        ' Row 0 of FG is skipped, so data rows run from 1 to Rows - 1.
        If Rs.RecordCount = 0 Then
            ' loop for save records
            For i = 1 To FG.Rows - 1
                ' Grid columns map as follows: 1 is code_dr, 2 is code_cr, 3 is ac_name, 4 and 5
                ' are amount_dr and amount_cr, 6 to 8 are activity, category and currency, 9 is
                ' the rate, 10 to 13 are the local and USD amounts, and 14 is Referno_Item.
                ' ac_code joins columns 1 and 2; for example, "1111" with an empty credit code
                ' gives "1111". Any blank numeric cell makes CDbl throw partway through the loop.
                SQLAdd = "INSERT INTO gen_jn ( date_work,don_id,Com_id, book, certify,Referno, cheque_no, descrip, descripe, amount, curr, rate, net_amt, code_dr, code_cr, ac_code, ac_name, ac_namee, ac_typee, amount_dr,  amount_cr,Activity_id,Cat_ID,Curr_i,Rate_i, amt_dr, amt_cr,amt_USD_dr,amt_USD_cr, certis, my_lock, company,Ac_Bok_type, office_id,Referno_Item,last_update,Create_user, last_user,pc_nm) " & _
                        " VALUES ( '" & Format(txt_dt.Value, "yyyy-MM-dd") & "',  N'" & Apostrophe("01") & "',  N'" & Apostrophe(txt_Component_id2.Text) & "',  N'" & Apostrophe(CMBBK_ID.Text) & "',  N'" & Apostrophe(txtBill_no.Text) & "',  N'" & Apostrophe(Txt_Referno.Text) & "',  N'" & Apostrophe(txt_cheque.Text) & "',  N'" & Apostrophe(txt_descrip.Text) & "',  N'" & Apostrophe(txt_descripE.Text) & "', " & CDbl(txtAmount.Text) & ",   N'" & Apostrophe(txt_Curr.Text) & "', " & CDbl(txtRate.Text) & ",  " & CDbl(txtAmount_Lak.Text) & ",  N'" & Apostrophe(FG.get_TextMatrix(i, 1)) & "', N'" & Apostrophe(FG.get_TextMatrix(i, 2)) & "', N'" & Apostrophe(FG.get_TextMatrix(i, 1)) & Apostrophe(FG.get_TextMatrix(i, 2)) & "', N'" & Apostrophe(FG.get_TextMatrix(i, 3)) & "', N'', N'', " & CDbl(FG.get_TextMatrix(i, 4)) & ",  " & CDbl(FG.get_TextMatrix(i, 5)) & ",  N'" & Apostrophe(FG.get_TextMatrix(i, 6)) & "', N'" & Apostrophe(FG.get_TextMatrix(i, 7)) & "', N'" & Apostrophe(FG.get_TextMatrix(i, 8)) & "', " & CDbl(FG.get_TextMatrix(i, 9)) & ",  " & CDbl(FG.get_TextMatrix(i, 10)) & ",  " & CDbl(FG.get_TextMatrix(i, 11)) & ",  " & CDbl(FG.get_TextMatrix(i, 12)) & ",  " & CDbl(FG.get_TextMatrix(i, 13)) & ",  " & CDbl(0) & ", " & CDbl(0) & ", N'', N'GENERAL JOURNAL',  N'" & Apostrophe(AllUser.Off_Id) & "', N'" & Apostrophe(FG.get_TextMatrix(i, 14)) & "', Getdate(), N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MDServerName) & "') "
                ' Rows are executed one at a time. A failure partway leaves the earlier rows of
                ' this voucher in gen_jn.
                Conn.Execute(SQLAdd)
            Next
        End If
        Rs = Nothing
        ' Removes every gen_jn row whose ac_code is empty, which means rows where both account
        ' columns were blank. The filter has no certify condition, so it applies to all vouchers,
        ' not just this one.
        Conn.Execute("delete gen_jn WHERE ac_code='' ")
    End Sub
    ''' <summary>
    ''' Unlike SaveItems, this skips blank rows before inserting instead of deleting them
    ''' afterwards.
    ''' </summary>
    Private Sub SaveItems_E()
        ' The voucher's lines also go to AP_ACC_Gen_Item (as the adjustment form keeps its own
        ' item table); Load_Delete has removed this voucher's earlier lines.
        For r As Integer = 1 To FG.Rows - 1
            ' A row counts as blank only when both account columns are empty. One code alone is
            ' enough to insert it.
            If FG.get_TextMatrix(r, 1) & FG.get_TextMatrix(r, 2) <> "" Then
                ' Values fill the ? placeholders in the order listed. Numbers pass through CDbl
                ' and then CStr, so a non-numeric cell throws before the row is sent. don_id,
                ' certis and my_lock are literals, and category goes into cate_id here rather than
                ' Cat_ID.
                MDConnection.Query("INSERT INTO AP_ACC_Gen_Item (date_work, don_id, Com_id, book, certify, cheque_no, descrip, descripe, amount, curr, rate, net_amt, code_dr, code_cr, ac_code, ac_name, amount_dr, amount_cr, Activity_id, cate_id, Curr_i, Rate_i, amt_dr, amt_cr, amt_USD_dr, amt_USD_cr, certis, my_lock, office_id, Referno_Item, last_update, Create_user, last_user, pc_nm) " & _
                    "VALUES (?, '01', ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, 0, 0, ?, ?, Getdate(), ?, ?, ?)", _
                    Format(txt_dt.Value, "yyyy-MM-dd"), txt_Component_id2.Text, CMBBK_ID.Text, txtBill_no.Text, txt_cheque.Text, txt_descrip.Text, txt_descripE.Text, _
                    CStr(CDbl(txtAmount.Text)), txt_Curr.Text, CStr(CDbl(txtRate.Text)), CStr(CDbl(txtAmount_Lak.Text)), _
                    FG.get_TextMatrix(r, 1), FG.get_TextMatrix(r, 2), FG.get_TextMatrix(r, 1) & FG.get_TextMatrix(r, 2), FG.get_TextMatrix(r, 3), _
                    CStr(CDbl(FG.get_TextMatrix(r, 4))), CStr(CDbl(FG.get_TextMatrix(r, 5))), FG.get_TextMatrix(r, 6), FG.get_TextMatrix(r, 7), FG.get_TextMatrix(r, 8), _
                    CStr(CDbl(FG.get_TextMatrix(r, 9))), CStr(CDbl(FG.get_TextMatrix(r, 10))), CStr(CDbl(FG.get_TextMatrix(r, 11))), CStr(CDbl(FG.get_TextMatrix(r, 12))), CStr(CDbl(FG.get_TextMatrix(r, 13))), _
                    AllUser.Off_Id, FG.get_TextMatrix(r, 14), AllUser.MUserName, AllUser.MUserName, AllUser.COMPUTER_NM)
            End If
        Next
    End Sub
End Class
