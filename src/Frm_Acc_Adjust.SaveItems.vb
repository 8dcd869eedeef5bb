Imports ADODB
Partial Public Class Frm_Acc_Adjust
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Receives the book name that CMBBK_ID_SelectedIndexChanged looks up from the books table for
    ''' the selected book id.
    ''' </summary>
    Friend WithEvents txtBook_nm As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Filled from AllUser.KNMP by Button2_Click, together with txt_kid.
    ''' </summary>
    Friend WithEvents txtSupp_Nm As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Filled from AllUser.KIDP by Button2_Click. It also takes the focus when that value is empty.
    ''' </summary>
    Friend WithEvents txt_kid As System.Windows.Forms.TextBox

#Region "Saving "
    ''' <summary>
    ''' Writes each grid line to gen_jn. A line is found by the voucher number, the combined account
    ''' code and the year of txt_dt. It is inserted when no row matches and updated otherwise. Every
    ''' line repeats the header fields (date, donor, component, book, amounts, currency, rate) next
    ''' to its own columns.
    ''' </summary>
    Private Sub SaveItems()
        Dim rs As Recordset
        rs = New Recordset
        Dim SSQL As String
        Dim ssql1 As String
        Dim SSR As String
        Dim r As Integer
        With rs
            ' Row 0 is the header, so lines start at 1. With Rows = 1 the loop body never runs and
            ' only the delete at the end executes.
            For r = 1 To Me.FG.Rows - 1
                ' The key ac_code is the text of column 1 followed by column 2. For example,
                ' "1101" and "" give "1101", and "11" and "01" also give "1101". The year is
                ' compared as four-digit text taken from txt_dt.Text.
                SSR = "Select * FROM gen_jn  WHERE certify=N'" & Apostrophe(txtBill_no.Text) & "' AND ac_code='" & Apostrophe(FG.TextMatrix(r, 1)) & Apostrophe(FG.TextMatrix(r, 2)) & "'  and year(gen_jn.date_work)='" & Format(CDate(txt_dt.Text), "yyyy") & "'   "
                ' The same recordset is passed to LoadRs on every pass. Its RecordCount after the
                ' call picks between the insert and the update branch.
                Call LoadRs(SSR, rs)
                If rs.RecordCount = 0 Then
                    ' Value order below must follow this column list exactly. Ac_Bok_type is
                    ' always 'GENERAL JOURNAL', certis and my_lock are 0, and ac_namee, ac_typee
                    ' and company are empty.
                    ssql1 = "INSERT INTO gen_jn ( date_work,don_id,Com_id, book, certify,Referno, cheque_no, descrip, descripe, amount, curr, rate, net_amt, code_dr, code_cr, ac_code, ac_name, ac_namee, ac_typee, amount_dr,  amount_cr,Activity_id,Cat_ID,Curr_i,Rate_i, amt_dr, amt_cr,amt_USD_dr,amt_USD_cr, certis, my_lock, company,Ac_Bok_type, office_id,Referno_Item,last_update,Create_user, last_user,pc_nm) "
                    ssql1 = ssql1 & " VALUES ( '" & Format(txt_dt.Value, "yyyy-MM-dd") & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(txtdonnor_id.Text) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(txt_Component_id.Text) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(CMBBK_ID.Text) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(txtBill_no.Text) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(Txt_Referno.Text) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(txt_cheque.Text) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(txt_descrip.Text) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(txt_descripE.Text) & "', "
                    ' CDbl throws on text that is not a number, such as an empty box. That stops
                    ' the loop, and lines already executed for earlier rows stay executed.
                    ssql1 = ssql1 & "  " & CDbl(txtAmount.Text) & ", "
                    ssql1 = ssql1 & "  N'" & Apostrophe(txt_Curr.Text) & "', "
                    ssql1 = ssql1 & "  " & CDbl(txtRate.Text) & ", "
                    ssql1 = ssql1 & "  " & CDbl(txtAmount_Lak.Text) & ", "
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 1)) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 2)) & "', "
                    ' Stored as ac_code so that the lookup above finds this row again on the next
                    ' save.
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 1)) & Apostrophe(FG.TextMatrix(r, 2)) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 3)) & "', "
                    ssql1 = ssql1 & " N'', "
                    ssql1 = ssql1 & " N'', "
                    ' Columns 4 and 5 hold the line's debit and credit amounts. Columns 10 and 11
                    ' hold those amounts times the line rate in column 9, as Add_Rate computes
                    ' them.
                    ssql1 = ssql1 & " " & CDbl(FG.TextMatrix(r, 4)) & ", "
                    ssql1 = ssql1 & " " & CDbl(FG.TextMatrix(r, 5)) & ", "
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 6)) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 7)) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 8)) & "', "
                    ssql1 = ssql1 & " " & CDbl(FG.TextMatrix(r, 9)) & ", "
                    ssql1 = ssql1 & " " & CDbl(FG.TextMatrix(r, 10)) & ", "
                    ssql1 = ssql1 & " " & CDbl(FG.TextMatrix(r, 11)) & ", "
                    ssql1 = ssql1 & " " & CDbl(FG.TextMatrix(r, 12)) & ", "
                    ssql1 = ssql1 & " " & CDbl(FG.TextMatrix(r, 13)) & ", "
                    ssql1 = ssql1 & " " & CDbl(0) & ", "
                    ssql1 = ssql1 & " " & CDbl(0) & ", "
                    ssql1 = ssql1 & " N'', "
                    ssql1 = ssql1 & " N'GENERAL JOURNAL', "
                    ' On insert both Create_user and last_user get the current user name, and
                    ' pc_nm gets AllUser.MDServerName.
                    ssql1 = ssql1 & " N'" & Apostrophe(AllUser.Off_Id) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 14)) & "', "
                    ' Getdate() is evaluated by the database, so last_update follows the server
                    ' clock rather than the client's.
                    ssql1 = ssql1 & "  Getdate(), "
                    ssql1 = ssql1 & " N'" & Apostrophe(AllUser.MUserName) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(AllUser.MUserName) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(AllUser.MDServerName) & "') "
                    conn.Execute(ssql1)
                Else
                    ' Rewrites every column from the form and the grid row, including certify and
                    ' ac_code, which receive the same values the WHERE clause matches. Create_user
                    ' is not in the list, so the creator is kept.
                    ssql1 = " update  gen_jn  set   date_work='" & Format(txt_dt.Value, "yyyy-MM-dd") & "', "
                    ssql1 = ssql1 & "  don_id=N'" & Apostrophe(txtdonnor_id.Text) & "', "
                    ssql1 = ssql1 & " Com_id=N'" & Apostrophe(txt_Component_id.Text) & "', "
                    ssql1 = ssql1 & "  book=N'" & Apostrophe(CMBBK_ID.Text) & "', "
                    ssql1 = ssql1 & " certify=N'" & Apostrophe(txtBill_no.Text) & "', "
                    ssql1 = ssql1 & "  Referno=N'" & Apostrophe(Txt_Referno.Text) & "', "
                    ssql1 = ssql1 & " cheque_no=N'" & Apostrophe(txt_cheque.Text) & "', "
                    ssql1 = ssql1 & " descrip= N'" & Apostrophe(txt_descrip.Text) & "', "
                    ssql1 = ssql1 & "  descripe=N'" & Apostrophe(txt_descripE.Text) & "', "
                    ssql1 = ssql1 & "  amount=" & CDbl(txtAmount.Text) & ",  "
                    ssql1 = ssql1 & " curr=N'" & Apostrophe(txt_Curr.Text) & "', "
                    ssql1 = ssql1 & "  rate=" & CDbl(txtRate.Text) & ", "
                    ssql1 = ssql1 & " net_amt=" & CDbl(txtAmount_Lak.Text) & ", "
                    ssql1 = ssql1 & " code_dr=N'" & Apostrophe(FG.TextMatrix(r, 1)) & "',"
                    ssql1 = ssql1 & " code_cr=N'" & Apostrophe(FG.TextMatrix(r, 2)) & "', "
                    ssql1 = ssql1 & " ac_code=N'" & Apostrophe(FG.TextMatrix(r, 1)) & Apostrophe(FG.TextMatrix(r, 2)) & "',"
                    ssql1 = ssql1 & " ac_name=N'" & Apostrophe(FG.TextMatrix(r, 3)) & "', "
                    ssql1 = ssql1 & " ac_namee=N'', "
                    ssql1 = ssql1 & " ac_typee=N'', "
                    ssql1 = ssql1 & " amount_dr=" & CDbl(FG.TextMatrix(r, 4)) & ", "
                    ssql1 = ssql1 & " amount_cr=" & CDbl(FG.TextMatrix(r, 5)) & ", "
                    ssql1 = ssql1 & " Activity_id=N'" & Apostrophe(FG.TextMatrix(r, 6)) & "',"
                    ssql1 = ssql1 & " Cat_ID=N'" & Apostrophe(FG.TextMatrix(r, 7)) & "',"
                    ssql1 = ssql1 & " Curr_i=N'" & Apostrophe(FG.TextMatrix(r, 8)) & "', "
                    ssql1 = ssql1 & " Rate_i=" & CDbl(FG.TextMatrix(r, 9)) & ", "
                    ssql1 = ssql1 & " amt_dr=" & CDbl(FG.TextMatrix(r, 10)) & ", "
                    ssql1 = ssql1 & " amt_cr=" & CDbl(FG.TextMatrix(r, 11)) & ", "
                    ssql1 = ssql1 & " amt_USD_dr=" & CDbl(FG.TextMatrix(r, 12)) & ", "
                    ssql1 = ssql1 & " amt_USD_cr=" & CDbl(FG.TextMatrix(r, 13)) & ", "
                    ssql1 = ssql1 & " certis=" & CDbl(0) & ", "
                    ssql1 = ssql1 & " my_lock=" & CDbl(0) & ", "
                    ssql1 = ssql1 & " company=N'', "
                    ssql1 = ssql1 & " Ac_Bok_type=N'GENERAL JOURNAL', "
                    ssql1 = ssql1 & " office_id=N'" & Apostrophe(AllUser.Off_Id) & "', "
                    ssql1 = ssql1 & " Referno_Item=N'" & Apostrophe(FG.TextMatrix(r, 14)) & "', "
                    ssql1 = ssql1 & " last_update=Getdate(), "
                    ssql1 = ssql1 & " last_user=N'" & Apostrophe(AllUser.MUserName) & "', "
                    ssql1 = ssql1 & " pc_nm= N'" & Apostrophe(AllUser.MDServerName) & "'    "
                    ' Matches on the same three conditions as the lookup, so every row sharing
                    ' that key receives this line's values.
                    ssql1 = ssql1 & " WHERE 1=1 and  certify=N'" & Apostrophe(txtBill_no.Text) & "' AND ac_code='" & Apostrophe(FG.TextMatrix(r, 1)) & Apostrophe(FG.TextMatrix(r, 2)) & "'  and year(gen_jn.date_work)='" & Format(CDate(txt_dt.Text), "yyyy") & "'    "
                    conn.Execute(ssql1)
                End If
            Next
        End With
        rs = Nothing
        ' Runs after all lines are written. It removes every gen_jn row with an empty ac_code,
        ' across all vouchers, which includes any line saved from a grid row whose two code
        ' columns were blank.
        SSQL = "delete gen_jn WHERE ac_code='' "
        conn.Execute(SSQL)
    End Sub
    ''' <summary>
    ''' Same per-line insert-or-update as SaveItems, but against AP_ACC_Adjust_Item. BtnSave_Click
    ''' calls it right after Load_Delete has removed the voucher's lines, so the lookup usually
    ''' finds nothing and each line is inserted. When two grid rows share the same combined code,
    ''' the second row updates the row the first one inserted, and only one row remains.
    ''' </summary>
    Private Sub SaveItems_E()
        Dim rs As Recordset
        rs = New Recordset
        Dim SSQL As String
        Dim ssql1 As String
        Dim SSR As String
        Dim r As Integer
        With rs
            For r = 1 To Me.FG.Rows - 1
                ' The key is the same as in SaveItems: voucher number, code column 1 followed by
                ' column 2, and the year from txt_dt.Text.
                SSR = "Select * FROM AP_ACC_Adjust_Item  WHERE  certify=N'" & Apostrophe(txtBill_no.Text) & "' AND ac_code='" & Apostrophe(FG.TextMatrix(r, 1)) & Apostrophe(FG.TextMatrix(r, 2)) & "' and year(AP_ACC_Adjust_Item.date_work)='" & Format(CDate(txt_dt.Text), "yyyy") & "'  "


                Call LoadRs(SSR, rs)
                If rs.RecordCount = 0 Then
                    ' This insert does not write Referno or Ac_Bok_type. Only the update branch
                    ' below sets those two columns.
                    ssql1 = "INSERT INTO AP_ACC_Adjust_Item ( date_work, don_id, Com_id, book, certify, cheque_no, descrip, descripe, amount, curr, rate, net_amt, code_dr, code_cr, ac_code, ac_name, ac_namee, ac_typee, amount_dr,  amount_cr,Activity_id,Cat_ID,Curr_i,Rate_i, amt_dr, amt_cr,amt_USD_dr,amt_USD_cr, certis, my_lock, company,office_id,Referno_Item,last_update,Create_user, last_user,pc_nm) "
                    ' The stored date comes from txt_dt.Value as yyyy-MM-dd, while the lookup year
                    ' is parsed from txt_dt.Text. Both refer to the same picker.
                    ssql1 = ssql1 & " VALUES ( '" & Format(txt_dt.Value, "yyyy-MM-dd") & "', N'" & Apostrophe(txtdonnor_id.Text) & "', N'" & Apostrophe(txt_Component_id.Text) & "', "

                    ssql1 = ssql1 & " N'" & Apostrophe(CMBBK_ID.Text) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(txtBill_no.Text) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(txt_cheque.Text) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(txt_descrip.Text) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(txt_descripE.Text) & "', "
                    ' Header amount, rate and LAK amount are converted with CDbl, so the formatted
                    ' text with group separators must parse, for example "1,000,000.00".
                    ssql1 = ssql1 & "  " & CDbl(txtAmount.Text) & ", "
                    ssql1 = ssql1 & "  N'" & Apostrophe(txt_Curr.Text) & "', "
                    ssql1 = ssql1 & "  " & CDbl(txtRate.Text) & ", "
                    ssql1 = ssql1 & "  " & CDbl(txtAmount_Lak.Text) & ", "
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 1)) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 2)) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 1)) & Apostrophe(FG.TextMatrix(r, 2)) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 3)) & "', "
                    ssql1 = ssql1 & " N'', "
                    ssql1 = ssql1 & " N'', "
                    ssql1 = ssql1 & " " & CDbl(FG.TextMatrix(r, 4)) & ", "
                    ssql1 = ssql1 & " " & CDbl(FG.TextMatrix(r, 5)) & ", "
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 6)) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 7)) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 8)) & "', "
                    ssql1 = ssql1 & " " & CDbl(FG.TextMatrix(r, 9)) & ", "
                    ssql1 = ssql1 & " " & CDbl(FG.TextMatrix(r, 10)) & ", "
                    ssql1 = ssql1 & " " & CDbl(FG.TextMatrix(r, 11)) & ", "
                    ssql1 = ssql1 & " " & CDbl(FG.TextMatrix(r, 12)) & ", "
                    ssql1 = ssql1 & " " & CDbl(FG.TextMatrix(r, 13)) & ", "
                    ssql1 = ssql1 & " " & CDbl(0) & ", "
                    ssql1 = ssql1 & " " & CDbl(0) & ", "
                    ssql1 = ssql1 & " N'', "
                    ssql1 = ssql1 & " N'" & Apostrophe(AllUser.Off_Id) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(FG.TextMatrix(r, 14)) & "', "
                    ssql1 = ssql1 & "  Getdate(), "
                    ssql1 = ssql1 & " N'" & Apostrophe(AllUser.MUserName) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(AllUser.MUserName) & "', "
                    ssql1 = ssql1 & " N'" & Apostrophe(AllUser.MDServerName) & "') "
                    conn.Execute(ssql1)
                Else
                    ' Rewrites all columns of the matched line, including Referno and Ac_Bok_type.
                    ' Create_user is left untouched.
                    ssql1 = " update AP_ACC_Adjust_Item set   date_work='" & Format(txt_dt.Value, "yyyy-MM-dd") & "', "
                    ssql1 = ssql1 & " don_id=N'" & Apostrophe(txtdonnor_id.Text) & "', "
                    ssql1 = ssql1 & " Com_id=N'" & Apostrophe(txt_Component_id.Text) & "', "
                    ssql1 = ssql1 & "  book=N'" & Apostrophe(CMBBK_ID.Text) & "', "
                    ssql1 = ssql1 & " certify=N'" & Apostrophe(txtBill_no.Text) & "', "
                    ssql1 = ssql1 & " Referno=N'" & Apostrophe(Txt_Referno.Text) & "', "
                    ssql1 = ssql1 & " cheque_no=N'" & Apostrophe(txt_cheque.Text) & "', "
                    ssql1 = ssql1 & " descrip= N'" & Apostrophe(txt_descrip.Text) & "', "
                    ssql1 = ssql1 & "  descripe=N'" & Apostrophe(txt_descripE.Text) & "', "
                    ssql1 = ssql1 & "  amount=" & CDbl(txtAmount.Text) & ",  "
                    ssql1 = ssql1 & " curr=N'" & Apostrophe(txt_Curr.Text) & "', "
                    ssql1 = ssql1 & "  rate=" & CDbl(txtRate.Text) & ", "
                    ssql1 = ssql1 & " net_amt=" & CDbl(txtAmount_Lak.Text) & ", "
                    ssql1 = ssql1 & " code_dr=N'" & Apostrophe(FG.TextMatrix(r, 1)) & "',"
                    ssql1 = ssql1 & " code_cr=N'" & Apostrophe(FG.TextMatrix(r, 2)) & "', "
                    ssql1 = ssql1 & " ac_code=N'" & Apostrophe(FG.TextMatrix(r, 1)) & Apostrophe(FG.TextMatrix(r, 2)) & "',"
                    ssql1 = ssql1 & " ac_name=N'" & Apostrophe(FG.TextMatrix(r, 3)) & "', "
                    ssql1 = ssql1 & " ac_namee=N'', "
                    ssql1 = ssql1 & " ac_typee=N'', "
                    ssql1 = ssql1 & " amount_dr=" & CDbl(FG.TextMatrix(r, 4)) & ", "
                    ssql1 = ssql1 & " amount_cr=" & CDbl(FG.TextMatrix(r, 5)) & ", "
                    ssql1 = ssql1 & " Activity_id=N'" & Apostrophe(FG.TextMatrix(r, 6)) & "',"
                    ssql1 = ssql1 & " Cat_ID=N'" & Apostrophe(FG.TextMatrix(r, 7)) & "',"
                    ssql1 = ssql1 & " Curr_i=N'" & Apostrophe(FG.TextMatrix(r, 8)) & "', "
                    ssql1 = ssql1 & " Rate_i=" & CDbl(FG.TextMatrix(r, 9)) & ", "
                    ssql1 = ssql1 & " amt_dr=" & CDbl(FG.TextMatrix(r, 10)) & ", "
                    ssql1 = ssql1 & " amt_cr=" & CDbl(FG.TextMatrix(r, 11)) & ", "
                    ssql1 = ssql1 & " amt_USD_dr=" & CDbl(FG.TextMatrix(r, 12)) & ", "
                    ssql1 = ssql1 & " amt_USD_cr=" & CDbl(FG.TextMatrix(r, 13)) & ", "
                    ssql1 = ssql1 & " certis=" & CDbl(0) & ", "
                    ssql1 = ssql1 & " my_lock=" & CDbl(0) & ", "
                    ssql1 = ssql1 & " company=N'', "
                    ssql1 = ssql1 & " Ac_Bok_type=N'GENERAL JOURNAL', "
                    ssql1 = ssql1 & " office_id=N'" & Apostrophe(AllUser.Off_Id) & "', "
                    ssql1 = ssql1 & " Referno_Item=N'" & Apostrophe(FG.TextMatrix(r, 14)) & "', "
                    ssql1 = ssql1 & " last_update=Getdate(), "
                    ssql1 = ssql1 & " last_user=N'" & Apostrophe(AllUser.MUserName) & "', "
                    ssql1 = ssql1 & " pc_nm= N'" & Apostrophe(AllUser.MDServerName) & "'     "
                    ' The condition matches the lookup above, so the update touches exactly the
                    ' rows that made RecordCount non-zero.
                    ssql1 = ssql1 & "WHERE 1=1 and  certify=N'" & Apostrophe(txtBill_no.Text) & "' AND ac_code='" & Apostrophe(FG.TextMatrix(r, 1)) & Apostrophe(FG.TextMatrix(r, 2)) & "' and year(AP_ACC_Adjust_Item.date_work)='" & Format(CDate(txt_dt.Text), "yyyy") & "'     "
                    conn.Execute(ssql1)
                End If
            Next
        End With
        rs = Nothing

        ' Like the gen_jn cleanup, this removes rows with an empty ac_code from the whole table,
        ' not only from this voucher.
        SSQL = "delete AP_ACC_Adjust_Item WHERE ac_code='' "
        conn.Execute(SSQL)
    End Sub
#End Region
    ''' <summary>
    ''' Index 0 checks RadioButton1 and index 1 checks RadioButton2. Any other index, including -1
    ''' when nothing is selected, checks RadioButton3, so RadioButton4 is never chosen from here.
    ''' Checking a button runs its CheckedChanged handler, which sets txtRate and txt_Curr before
    ''' the totals below are recomputed.
    ''' </summary>
    Private Sub CMB_Curr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_Curr.SelectedIndexChanged
        If CMB_Curr.SelectedIndex = 0 Then
            RadioButton1.Checked = True
        ElseIf CMB_Curr.SelectedIndex = 1 Then
            RadioButton2.Checked = True
        Else
            RadioButton3.Checked = True
        End If
        Call Amount_Later()
        ' Runs after the radio handler has put the new rate into txtRate, so the LAK and USD
        ' amounts use that rate.
        Call Amount_USD()
    End Sub

    ''' <summary>
    ''' Chooses the branch by CMB_Curr.Text. With USD, an amount of 100 at rate 10,000 gives LAK
    ''' 1,000,000.00 and USD 100.00. With THB, 100 at rate 300 gives LAK 30,000.00, which is then
    ''' divided by MDRateSetting.MDUSD_LAK. Any other text, EUR included, takes the amount as
    ''' already in LAK.
    ''' </summary>
    Private Sub Amount_USD()
        If CMB_Curr.Text = "USD" Then
            txtAmount_USD.Text = Format(CDbl(txtAmount.Text), "#,##0.00")
            txtAmount_Lak.Text = Format(CDbl(txtRate.Text) * CDbl(txtAmount.Text), "#,##0.00")
        ElseIf CMB_Curr.Text = "THB" Then
            txtAmount_Lak.Text = Format(CDbl(txtRate.Text) * CDbl(txtAmount.Text), "#,##0.00")
            ' Reads back txtAmount_Lak, which was formatted on the line above, so CDbl parses text
            ' with group separators here.
            txtAmount_USD.Text = Format(CDbl(txtAmount_Lak.Text) / MDRateSetting.MDUSD_LAK, "#,##0.00")
        Else
            txtAmount_Lak.Text = Format(CDbl(txtAmount.Text), "#,##0.00")
            txtAmount_USD.Text = Format(CDbl(txtAmount.Text) / MDRateSetting.MDUSD_LAK, "#,##0.00")
        End If
    End Sub
    ''' <summary>
    ''' Looks up the book by the trimmed id and shows the name of the first matching row. When no
    ''' row matches, txtBook_nm keeps its previous text.
    ''' </summary>
    Private Sub CMBBK_ID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMBBK_ID.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        Call LoadRs("Select * From books Where   bookid =N'" & Apostrophe(Trim(CMBBK_ID.Text)) & "'", rs)
        If rs.RecordCount > 0 Then
            txtBook_nm.Text = Trim(rs.Fields("bookname").Value.ToString)
        End If
    End Sub

    Private Sub txtAmount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAmount.KeyDown
    End Sub

    ''' <summary>
    ''' Only the Enter key acts here. It recomputes Amount_Later, reformats the amount, recomputes
    ''' LAK and USD, then moves focus to the first grid line at column 1.
    ''' </summary>
    Private Sub txtAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAmount.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            Call Amount_Later()
            ' Unlike LostFocus there is no empty check here, so CDbl throws when the box is blank.
            ' Changing the text fires txtAmount_TextChanged, which calls Amount_Later a second
            ' time.
            txtAmount.Text = Format(CDbl(txtAmount.Text), "##,##0.00")
            Call Amount_USD()
            CHK_FG = False
            FG.Focus()
            FG.Col = 0
            FG.Row = 1
            FG.Col = 1
        End If
    End Sub

    Private Sub txtAmount_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount.LostFocus
        ' A blank or whitespace-only box is left unchanged. Any other text that is not a number
        ' makes CDbl throw.
        If Trim(txtAmount.Text) <> "" Then txtAmount.Text = Format(CDbl(txtAmount.Text), "##,##0.00")
    End Sub


    ''' <summary>
    ''' Runs on every keystroke, while the LAK and USD amounts are recomputed only on Enter or on a
    ''' currency change.
    ''' </summary>
    Private Sub txtAmount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAmount.TextChanged
        Call Amount_Later()
    End Sub
    ''' <summary>
    ''' MD_HOUNG is cleared on every click. When AllUser.KIDP is empty, nothing is copied and the
    ''' focus moves to txt_kid. Otherwise the id and name from AllUser fill txt_kid and txtSupp_Nm.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        AllUser.MD_HOUNG = ""
        If AllUser.KIDP = "" Then
            txt_kid.Focus()
            Exit Sub
        End If
        txt_kid.Text = AllUser.KIDP
        txtSupp_Nm.Text = AllUser.KNMP
    End Sub
End Class
