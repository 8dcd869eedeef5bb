' Records and edits each office's opening balance for one account and one year in the Opening
' table, and writes an AP_History row for every save. On load, AllUser.EditActive picks the mode:
' edit mode fills the form through Editdata, and add mode clears it through AddNew. The debit and
' credit boxes exclude each other, and their handlers convert the typed amount into the KIP boxes
' (amount times txtRate) and the USD boxes (Amount_USD). Button9, or Enter in the credit box,
' checks the input, assigns a bill number if needed, rejects a duplicate, calls Save or
' Save_Update, and then resets the form with AddNew. Handlers share the rs recordset, the CHK flag
' and the AllUser globals, so the order of calls decides which query result each one reads.
Imports ADODB
Imports APACCOUNT.AllUser
Public Class FrmOpening
    Public RSC As New ADODB.Recordset
    ''' <summary>
    ''' Shared by txtAcc_code_KeyPress, txtAcc_code_TextChanged, txt_Component_id_KeyPress and
    ''' Button9's duplicate check. Each LoadRs call refills it. Setting txtAcc_code.Text runs
    ''' txtAcc_code_TextChanged, which reloads this same recordset with an AP_Category query.
    ''' </summary>
    Dim rs As New ADODB.Recordset
    Dim Sql As String
    ''' <summary>
    ''' Mirrors CheckCut_qty: 1 when checked, 0 otherwise. The checkbox handler, Save and
    ''' Save_Update set it, and a failed account lookup forces it to 1.
    ''' </summary>
    Dim CHK As Integer = 1
    ''' <summary>
    ''' Filled only by AutoNewProduct, which resets it to empty before building a new value.
    ''' </summary>
    Dim RunCode As String
    Dim MD_G, MD_IDG As String

    ''' <summary>
    ''' Opens the account picker modally. The picker returns its choice through AllUser.MD_ACCODE
    ''' and AllUser.MD_ACC_NameL, and an empty code means nothing was picked, so the fields stay as
    ''' they were. txtAcc_code_KeyPress also calls this handler when a typed code is not found.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Frm_Acccode_items.ShowDialog()
        If AllUser.MD_ACCODE = "" Then
            txtAcc_code.Focus()
            Exit Sub
        End If

        ' This assignment runs txtAcc_code_TextChanged, which looks the code up in AP_Category.
        txtAcc_code.Text = AllUser.MD_ACCODE
        ' txtAcc_code_old follows the pick only in add mode. In edit mode it keeps the account
        ' code the row was loaded with, and Save_Update uses that code to find the row.
        If AllUser.EditActive = False Then
            txtAcc_code_old.Text = AllUser.MD_ACCODE
        End If

        txtAcc_nm.Text = AllUser.MD_ACC_NameL

    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()

    End Sub
    ''' <summary>
    ''' Builds RunCode as category, dash, today's date in dd-MM-yyyy form, dash, sequence number.
    ''' The sequence comes from the number of AP_Products rows in category C that were updated
    ''' today.
    ''' </summary>
    Private Sub AutoNewProduct(ByVal C As String)
        Dim rs As New ADODB.Recordset
        Dim dTtrans As String = Format(Date.Today, "dd-MM-yyyy")
        RunCode = ""
        Dim Pre As String = C & "-" & dTtrans
        ' COUNT returns a single row even when nothing matches, so the Else branch below normally
        ' runs, and a count of zero gives sequence 1.
        MDConnection.LoadRs("SELECT COUNT(Pro_ID) AS CProduct  FROM AP_Products WHERE Cat_ID = '" & Trim(C) & "' AND lst_updt = '" & Format(Date.Today, "yyyy-MM-dd") & "' ", rs)
        With rs
            If .RecordCount = 0 Then
                RunCode = Pre & "-" & "1"
            Else
                ' The + binds tighter than the &, so only the last character of the count is
                ' raised by one. A count of 4 gives "C-dd-MM-yyyy-5", and a count of 12 gives last
                ' digit 2 and therefore 3.
                RunCode = Pre & "-" & Microsoft.VisualBasic.Right(.Fields("CProduct").Value, 1) + 1
            End If
        End With
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Saves the form as one Opening row, keyed by txt_Component_id, txtAcc_code and the calendar
    ''' year of dpFromDate. With no row for that key it inserts one, and otherwise it overwrites the
    ''' row. Either path then adds an AP_History row, and the two paths differ only in the action
    ''' text. Every CDbl on a text box throws if that box does not hold a number.
    ''' </summary>
    Private Sub Save()
        Dim rs1 As New ADODB.Recordset
        Dim Sql As String
        ' Only the form's own date box is stamped. The stored last_update comes from the server's
        ' Getdate().
        txtin_dt.Value = Date.Today
        Dim Sql_updaate As String
        Dim Sql_updaate_his As String

        If CheckCut_qty.Checked = True Then
            CHK = 1
        Else
            CHK = 0
        End If

        Dim rs_Check As New ADODB.Recordset
        ' The match uses only the year of date_work, so each office and account can have one
        ' opening row per calendar year, whatever its month and day.
        MDConnection.LoadRs("SELECT Bill_Auto FROM    Opening WHERE   com_ID=N'" & Functions.Apostrophe(txt_Component_id.Text) & "'and acc_code=N'" & Functions.Apostrophe(Me.txtAcc_code.Text) & "' and  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  ", rs_Check)
        If rs_Check.RecordCount = 0 Then
            ' Bill_Auto comes from txtBill_no, which Button9 fills through AutoNumber when it is
            ' empty. amount_dr and amount_cr hold the entered-currency values, amt_dr and amt_cr
            ' hold the KIP boxes (amount times rate), and the USD columns hold what Amount_USD
            ' computed.
            Sql = "INSERT INTO Opening ( Bill_Auto, date_work,Off_Id,com_ID, cat_id,Don_ID, acc_code, acc_name, Curr_i,    Rate_i, amount_dr, amount_cr, amt_dr, amt_cr, amt_USD_dr,amt_USD_cr,last_update,last_user, pc_nm)  VALUES(" & _
                        "'" & Functions.Apostrophe(Me.txtBill_no.Text) & "', '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "', N'" & AllUser.Off_Id & "', N'" & Functions.Apostrophe(Me.txt_Component_id2.Text) & "', N'" & Functions.Apostrophe(Me.txt_cat_id.Text) & "', N'" & Functions.Apostrophe(Me.txtdonnor_id.Text) & "', N'" & Functions.Apostrophe(Me.txtAcc_code.Text) & "', N'" & Functions.Apostrophe(Me.txtAcc_nm.Text) & "', N'" & Functions.Apostrophe(Me.CMB_Curr.Text) & "', " & CDbl(Me.txtRate.Text) & ", " & CDbl(txtamt_Dr.Text) & "" & _
                        ", " & CDbl(txtamt_Cr.Text) & ", " & CDbl(txtamt_Dr_KIP.Text) & ", " & CDbl(txtamt_Cr_KIP.Text) & ", " & CDbl(txtamt_Dr_USD.Text) & ", " & CDbl(txtamt_Cr_USD.Text) & ", Getdate(), N'" & AllUser.MUserName & "', '" & AllUser.COMPUTER_NM & "')"

            MDConnection.Conn.Execute(Sql)
            ' certify joins the date, account and office with dashes. For account 1101 and office
            ' 123456 it reads "yyyy-MM-dd-1101-123456", with the date taken from dpFromDate. amt
            ' is debit plus credit, and the box handlers normally zero one side, so Dr 500 with Cr
            ' 0 records 500. User, office and department are read from FrmLogin's controls, so
            ' that form must still exist.
            Sql_updaate = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to, amt , LastUser, pcName)  VALUES(N'" & Trim(Format(dpFromDate.Value, "yyyy-MM-dd")) & "-" & Functions.Apostrophe(txtAcc_code.Text) & "-" & Functions.Apostrophe(txt_Component_id2.Text) & "', Getdate(),  N'ບັນທຶກຍອດຍົກເບື້ອງຕົ້ນ (" & Functions.Apostrophe(Me.txtAcc_code.Text) & "), " & Functions.Apostrophe(Me.CMB_Curr.Text) & "' , N'" & Functions.Apostrophe(My.Forms.FrmLogin.txtUserID.Text) & "', N'" & Functions.Apostrophe(My.Forms.FrmLogin.txtdp.Text) & "', N'" & Functions.Apostrophe(My.Forms.FrmLogin.Cmb_Depart.Text) & "', " & CDbl(txtamt_Dr.Text) + CDbl(txtamt_Cr.Text) & ", N'" & AllUser.MUserName & "', '" & AllUser.COMPUTER_NM & "')"
            MDConnection.Conn.Execute(Sql_updaate)
        Else
            ' SET also rewrites com_ID and acc_code from txt_Component_id2 and txtAcc_code. The
            ' WHERE matches the same account code, so in this path the account stays the same and
            ' only the office can move.
            MDConnection.Conn.Execute("UPDATE Opening SET  date_work='" & Format(dpFromDate.Value, "yyyy-MM-dd") & "', Off_Id=N'" & AllUser.Off_Id & "', com_ID=N'" & Functions.Apostrophe(Me.txt_Component_id2.Text) & "', cat_id=N'" & Functions.Apostrophe(Me.txt_cat_id.Text) & "', don_id=N'" & Functions.Apostrophe(Me.txtdonnor_id.Text) & "', acc_code=N'" & Functions.Apostrophe(Me.txtAcc_code.Text) & "', acc_name=N'" & Functions.Apostrophe(Me.txtAcc_nm.Text) & "', Curr_i=N'" & Functions.Apostrophe(Me.CMB_Curr.Text) & "', Rate_i=" & CDbl(Me.txtRate.Text) & ", amount_dr=" & CDbl(txtamt_Dr.Text) & ", amount_cr=" & CDbl(txtamt_Cr.Text) & ", amt_dr=" & CDbl(txtamt_Dr_KIP.Text) & ", amt_cr=" & CDbl(txtamt_Cr_KIP.Text) & ", amt_USD_dr=" & CDbl(txtamt_Dr_USD.Text) & ", amt_USD_cr=" & CDbl(txtamt_Cr_USD.Text) & ", last_update=Getdate(), last_user=N'" & AllUser.MUserName & "', pc_nm='" & AllUser.COMPUTER_NM & "' WHERE  com_ID=N'" & Functions.Apostrophe(txt_Component_id.Text) & "'and acc_code=N'" & Functions.Apostrophe(Me.txtAcc_code.Text) & "' and  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' ")

            Sql_updaate_his = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to, amt ,LastUser, pcName)  VALUES(N'" & Trim(Format(dpFromDate.Value, "yyyy-MM-dd")) & "-" & Functions.Apostrophe(txtAcc_code.Text) & "-" & Functions.Apostrophe(txt_Component_id2.Text) & "', Getdate(),  N'ແກ້ໄຂຍອດຍົກເບື້ອງຕົ້ນ (" & Functions.Apostrophe(Me.txtAcc_code.Text) & "), " & Functions.Apostrophe(Me.CMB_Curr.Text) & "' , N'" & Functions.Apostrophe(My.Forms.FrmLogin.txtUserID.Text) & "', N'" & Functions.Apostrophe(My.Forms.FrmLogin.txtdp.Text) & "', N'" & Functions.Apostrophe(My.Forms.FrmLogin.Cmb_Depart.Text) & "', " & CDbl(txtamt_Dr.Text) + CDbl(txtamt_Cr.Text) & ", N'" & AllUser.MUserName & "', '" & AllUser.COMPUTER_NM & "')"

            MDConnection.Conn.Execute(Sql_updaate_his)
        End If
        rs_Check = Nothing
    End Sub
    ''' <summary>
    ''' Works like Save, but finds the existing row by txtAcc_code_old, the account code Editdata
    ''' loaded. Changing the account in edit mode therefore moves that row to the new code instead
    ''' of creating a second row. If the old code has no row for the year, it inserts a new one.
    ''' </summary>
    Private Sub Save_Update()
        Dim rs1 As New ADODB.Recordset
        Dim Sql As String
        txtin_dt.Value = Date.Today
        Dim Sql_updaate As String
        Dim Sql_updaate_his As String

        If CheckCut_qty.Checked = True Then
            CHK = 1
        Else
            CHK = 0
        End If

        Dim rs_Check As New ADODB.Recordset
        ' The lookup uses the original account code, not the one now in txtAcc_code.
        MDConnection.LoadRs("SELECT Bill_Auto FROM    Opening WHERE   com_ID=N'" & Functions.Apostrophe(txt_Component_id.Text) & "'and acc_code=N'" & Functions.Apostrophe(Me.txtAcc_code_old.Text) & "' and  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  ", rs_Check)
        If rs_Check.RecordCount = 0 Then
            Sql = "INSERT INTO Opening ( Bill_Auto, date_work,Off_Id,com_ID, cat_id,Don_ID, acc_code, acc_name, Curr_i,    Rate_i, amount_dr, amount_cr, amt_dr, amt_cr, amt_USD_dr,amt_USD_cr,last_update,last_user, pc_nm)  VALUES(" & _
                        "'" & Functions.Apostrophe(Me.txtBill_no.Text) & "', '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "', N'" & AllUser.Off_Id & "', N'" & Functions.Apostrophe(Me.txt_Component_id2.Text) & "', N'" & Functions.Apostrophe(Me.txt_cat_id.Text) & "', N'" & Functions.Apostrophe(Me.txtdonnor_id.Text) & "', N'" & Functions.Apostrophe(Me.txtAcc_code.Text) & "', N'" & Functions.Apostrophe(Me.txtAcc_nm.Text) & "', N'" & Functions.Apostrophe(Me.CMB_Curr.Text) & "', " & CDbl(Me.txtRate.Text) & ", " & CDbl(txtamt_Dr.Text) & "" & _
                        ", " & CDbl(txtamt_Cr.Text) & ", " & CDbl(txtamt_Dr_KIP.Text) & ", " & CDbl(txtamt_Cr_KIP.Text) & ", " & CDbl(txtamt_Dr_USD.Text) & ", " & CDbl(txtamt_Cr_USD.Text) & ", Getdate(), N'" & AllUser.MUserName & "', '" & AllUser.COMPUTER_NM & "')"

            MDConnection.Conn.Execute(Sql)
            ' The history key and action text use the new account code, even though the row was
            ' found by the old one.
            Sql_updaate = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to, amt ,LastUser, pcName)  VALUES(N'" & Trim(Format(dpFromDate.Value, "yyyy-MM-dd")) & "-" & Functions.Apostrophe(txtAcc_code.Text) & "-" & Functions.Apostrophe(txt_Component_id2.Text) & "', Getdate(),  N'ບັນທຶກຍອດຍົກເບື້ອງຕົ້ນ (" & Functions.Apostrophe(Me.txtAcc_code.Text) & "), " & Functions.Apostrophe(Me.CMB_Curr.Text) & "' , N'" & Functions.Apostrophe(My.Forms.FrmLogin.txtUserID.Text) & "', N'" & Functions.Apostrophe(My.Forms.FrmLogin.txtdp.Text) & "', N'" & Functions.Apostrophe(My.Forms.FrmLogin.Cmb_Depart.Text) & "', " & CDbl(txtamt_Dr.Text) + CDbl(txtamt_Cr.Text) & ", N'" & AllUser.MUserName & "', '" & AllUser.COMPUTER_NM & "')"
            MDConnection.Conn.Execute(Sql_updaate)
        Else
            ' The WHERE uses the old code and the SET writes txtAcc_code, and this is the step
            ' that renames the row's account.
            MDConnection.Conn.Execute("UPDATE Opening SET  date_work='" & Format(dpFromDate.Value, "yyyy-MM-dd") & "', Off_Id=N'" & AllUser.Off_Id & "', com_ID=N'" & Functions.Apostrophe(Me.txt_Component_id2.Text) & "', cat_id=N'" & Functions.Apostrophe(Me.txt_cat_id.Text) & "', don_id=N'" & Functions.Apostrophe(Me.txtdonnor_id.Text) & "', acc_code=N'" & Functions.Apostrophe(Me.txtAcc_code.Text) & "', acc_name=N'" & Functions.Apostrophe(Me.txtAcc_nm.Text) & "', Curr_i=N'" & Functions.Apostrophe(Me.CMB_Curr.Text) & "', Rate_i=" & CDbl(Me.txtRate.Text) & ", amount_dr=" & CDbl(txtamt_Dr.Text) & ", amount_cr=" & CDbl(txtamt_Cr.Text) & ", amt_dr=" & CDbl(txtamt_Dr_KIP.Text) & ", amt_cr=" & CDbl(txtamt_Cr_KIP.Text) & ", amt_USD_dr=" & CDbl(txtamt_Dr_USD.Text) & ", amt_USD_cr=" & CDbl(txtamt_Cr_USD.Text) & ", last_update=Getdate(), last_user=N'" & AllUser.MUserName & "', pc_nm='" & AllUser.COMPUTER_NM & "' WHERE  com_ID=N'" & Functions.Apostrophe(txt_Component_id.Text) & "'and acc_code=N'" & Functions.Apostrophe(Me.txtAcc_code_old.Text) & "' and  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' ")

            Sql_updaate_his = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to, amt ,LastUser, pcName)  VALUES(N'" & Trim(Format(dpFromDate.Value, "yyyy-MM-dd")) & "-" & Functions.Apostrophe(txtAcc_code.Text) & "-" & Functions.Apostrophe(txt_Component_id2.Text) & "', Getdate(),  N'ແກ້ໄຂຍອດຍົກເບື້ອງຕົ້ນ (" & Functions.Apostrophe(Me.txtAcc_code.Text) & "), " & Functions.Apostrophe(Me.CMB_Curr.Text) & "' , N'" & Functions.Apostrophe(My.Forms.FrmLogin.txtUserID.Text) & "', N'" & Functions.Apostrophe(My.Forms.FrmLogin.txtdp.Text) & "', N'" & Functions.Apostrophe(My.Forms.FrmLogin.Cmb_Depart.Text) & "', " & CDbl(txtamt_Dr.Text) + CDbl(txtamt_Cr.Text) & ", N'" & AllUser.MUserName & "', '" & AllUser.COMPUTER_NM & "')"

            MDConnection.Conn.Execute(Sql_updaate_his)
        End If
        rs_Check = Nothing
    End Sub
    ''' <summary>
    ''' Enter in the name box sends users whose permission is "Admin" to the debit box and everyone
    ''' else to the credit box.
    ''' </summary>
    Private Sub txtAcc_nm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAcc_nm.KeyPress
        If e.KeyChar = Chr(13) Then
            If AllUser.Mpermiss = "Admin" Then
                txtamt_Dr.Focus()
            Else
                txtamt_Cr.Focus()
            End If
        End If
    End Sub

    Private Sub txtAcc_nm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAcc_nm.TextChanged

    End Sub

    ''' <summary>
    ''' Lets through only the digits 0 to 9 (ASCII 48 to 57) and Backspace. Every other key,
    ''' including the decimal point and the minus sign, is swallowed by setting Handled.
    ''' </summary>
    Private Sub txtPrice_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrice.KeyPress
        Select Case Asc(e.KeyChar)
            Case 48 To 57, Keys.Back
            Case Else
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Reformats with grouping and two decimals, so 1234.5 becomes "1,234.50". The TextChanged
    ''' handler keeps the text numeric, so CDbl here does not fail.
    ''' </summary>
    Private Sub txtPrice_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice.LostFocus
        txtPrice.Text = Format(CDbl(txtPrice.Text), "#,##0.00")
    End Sub

    Private Sub txtPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrice.TextChanged
        ' Emptying the box or pasting text replaces it with "0.00". That raises TextChanged once
        ' more, and the new text then passes.
        If Not IsNumeric(txtPrice.Text) Then txtPrice.Text = "0.00"
    End Sub

    ''' <summary>
    ''' Enter commits the debit. A positive debit zeroes and locks the credit box, and anything else
    ''' clears the credit and unlocks both boxes. The debit is then reformatted, its KIP value
    ''' computed, and the USD boxes refreshed.
    ''' </summary>
    Private Sub txtamt_Dr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtamt_Dr.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                If CDbl(Me.txtamt_Dr.Text) > 0 Then
                    Me.txtamt_Cr.Text = "0.00"
                    Me.txtamt_Cr.ReadOnly = True
                Else
                    Me.txtamt_Cr.Text = "0.00"
                    Me.txtamt_Cr.ReadOnly = False
                    Me.txtamt_Dr.ReadOnly = False
                End If

                txtamt_Dr.Text = Format(CDbl(txtamt_Dr.Text), "#,##0.00")
                ' CDbl reads the grouped text, so a debit of 100 at rate "8,000.00" gives
                ' "800,000.00".
                txtamt_Dr_KIP.Text = Format(CDbl(txtamt_Dr.Text) * CDbl(txtRate.Text), "#,##0.00")
                txtamt_Cr.Focus()
                Amount_USD()
        End Select
    End Sub

    Private Sub txtamt_Dr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtamt_Dr.KeyPress

    End Sub

    Private Sub txtamt_Dr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtamt_Dr.LostFocus
        txtamt_Dr.Text = Format(CDbl(txtamt_Dr.Text), "#,##0.00")
    End Sub

    ''' <summary>
    ''' Runs on every keystroke, so the first positive digit typed into the debit box already zeroes
    ''' and locks the credit box.
    ''' </summary>
    Private Sub txtamt_Dr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtamt_Dr.TextChanged
        If Not IsNumeric(txtamt_Dr.Text) Then
            txtamt_Dr.Text = "0.00"
        Else

            If CDbl(txtamt_Dr.Text) > 0 Then
                ' Cr is cleared before ReadOnly is set. Clearing it runs txtamt_Cr_TextChanged, which
                ' unlocks both boxes. Setting ReadOnly afterwards keeps Cr locked while Dr holds a
                ' positive amount.
                Me.txtamt_Cr.Text = "0.00"
                Me.txtamt_Cr.ReadOnly = True
            Else
                ' Setting the credit to "0.00" runs txtamt_Cr_TextChanged's zero branch when the
                ' credit held a different value, and that branch unlocks both boxes as well.
                Me.txtamt_Cr.Text = "0.00"
                Me.txtamt_Cr.ReadOnly = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter commits the credit, mirroring the debit handler, then fills the credit KIP and USD
    ''' values. It then calls Button9_Click_1 directly, so Enter in this box also saves.
    ''' </summary>
    Private Sub txtamt_Cr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtamt_Cr.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                If CDbl(Me.txtamt_Cr.Text) > 0 Then
                    Me.txtamt_Dr.Text = "0.00"
                    Me.txtamt_Dr.ReadOnly = True
                Else
                    Me.txtamt_Cr.Text = "0.00"
                    Me.txtamt_Cr.ReadOnly = False
                    Me.txtamt_Dr.ReadOnly = False
                End If
                txtamt_Cr.Text = Format(CDbl(txtamt_Cr.Text), "#,##0.00")
                txtamt_Cr_KIP.Text = Format(CDbl(txtamt_Cr.Text) * CDbl(txtRate.Text), "#,##0.00")
                Amount_USD()
                Button9_Click_1(sender, e)
        End Select
    End Sub

    Private Sub txtamt_Cr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtamt_Cr.KeyPress
    End Sub

    Private Sub txtamt_Cr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtamt_Cr.LostFocus
        txtamt_Cr.Text = Format(CDbl(txtamt_Cr.Text), "#,##0.00")
    End Sub

    ''' <summary>
    ''' Positive credit zeroes and locks the debit box. Zero or negative credit is replaced by
    ''' "0.00", so an entry such as -5 cannot remain here, and both boxes unlock. Re-setting "0.00"
    ''' over "0.00" raises no further event, so the handler does not recurse without end.
    ''' </summary>
    Private Sub txtamt_Cr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtamt_Cr.TextChanged
        If Not IsNumeric(txtamt_Cr.Text) Then
            txtamt_Cr.Text = "0.00"
        Else
            If CDbl(txtamt_Cr.Text) > 0 Then
                Me.txtamt_Dr.Text = "0.00"
                Me.txtamt_Dr.ReadOnly = True
            Else
                Me.txtamt_Cr.Text = "0.00"
                Me.txtamt_Cr.ReadOnly = False
                Me.txtamt_Dr.ReadOnly = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Resets the form for a new entry: it reloads the lists, re-enables the key fields, clears the
    ''' bill number and account, and zeroes every amount box. Button9 calls it after each save and
    ''' Button5 calls it on demand.
    ''' </summary>
    Private Sub AddNew()
        load_combo()
        Cmb_Component.Enabled = True
        Button2.Enabled = True
        txtAcc_code.Enabled = True
        txt_Component_id2.Enabled = True

        dpFromDate.Enabled = True
        dpFromDate.Value = CDate(AllUser.MWorkSetting)
        ' Moves the date to 1 January of the working year. "01/01" reads the same whether the
        ' culture puts day or month first.
        dpFromDate.Value = CDate("01/01/" & Format(dpFromDate.Value, "yyyy"))

        ' Add mode makes the next save take Button9's insert path and lets the account pickers
        ' update txtAcc_code_old.
        AllUser.EditActive = False
        txtAcc_nm.Enabled = True
        txtAcc_nm.Text = ""
        txtAcc_code.Text = ""
        txtAcc_code_old.Text = ""
        txtBill_no.Text = ""
        txtamt_Cr_USD.Text = "0.00"
        txtamt_Dr_USD.Text = "0.00"

        txtPrice.Text = "0.00"
        ' Setting these texts runs the debit and credit TextChanged handlers, which leave both
        ' boxes unlocked when the value is zero.
        txtamt_Dr.Text = "0.00"
        txtamt_Cr.Text = "0.00"
        txtamt_Dr_KIP.Text = "0.00"
        txtamt_Cr_KIP.Text = "0.00"
        ' When the index changes, CMB_Curr_SelectedIndexChanged checks RadioButton1, which sets
        ' the rate to 1.00 and recomputes the KIP and USD boxes.
        CMB_Curr.SelectedIndex = 0
        CheckCut_qty.Checked = True
        txtAcc_code.Focus()
    End Sub
    ''' <summary>
    ''' Proposes the next bill number: the highest Bill_Auto plus one, zero-padded to 11 digits.
    ''' "00000000041" becomes 41, then 42, then "00000000042", and an empty table starts at
    ''' "00000000001". The fixed-width padding keeps text order and numeric order the same for the
    ''' DESC query.
    ''' </summary>
    Private Sub AutoNumber()
        Dim rs1 As New ADODB.Recordset
        Dim V_Auto As String
        Call MDConnection.LoadRs("SELECT top 1 Bill_Auto from Opening    Order by Bill_Auto DESC", rs1)
        If rs1.RecordCount <> 0 Then
            V_Auto = Format(Val(Mid(rs1.Fields("Bill_Auto").Value, 1, 11)) + 1, "00000000000")
        Else
            V_Auto = "00000000001"
        End If
        Me.txtBill_no.Text = Trim(V_Auto.ToString)
    End Sub


    ''' <summary>
    ''' Sets up languages and exchange rates, sets the currency from AllUser.MD_Curr, and then
    ''' enters edit or add mode according to AllUser.EditActive.
    ''' </summary>
    Private Sub FrmOpening_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' CheckBox1, which changes how txt_Component_id2_LostFocus validates, is shown only to
        ' users whose Off_Id is "00".
        If AllUser.Off_Id = "00" Then
            CheckBox1.Visible = True
        Else
            CheckBox1.Visible = False
        End If

        MultiLangauge.Loadlang()
        MultiLangauge.SetControlText(Me)
        ' Loads the MDRateSetting rate fields before the radio handlers below read them.
        MDRateSetting.RateSetting()
        MultiLangauge.ChgChildForm()

        ' Checking a radio button runs its handler, which sets txtRate. LAK maps to index 0, SDR
        ' to index 1 and USD to index 2.
        If AllUser.MD_Curr = "LAK" Then
            RadioButton1.Checked = True
            CMB_Curr.SelectedIndex = 0
        ElseIf AllUser.MD_Curr = "SDR" Then
            RadioButton2.Checked = True
            CMB_Curr.SelectedIndex = 1
        ElseIf AllUser.MD_Curr = "USD" Then
            RadioButton3.Checked = True
            CMB_Curr.SelectedIndex = 2
        End If

        Dim m As Integer
        Dim infoToday As Date = Today
        m = infoToday.Year
        Dim myMonths As Integer


        m = CInt(Format(CDate(AllUser.MWorkSetting), "yyyy"))
        myMonths = CInt(Format(CDate(AllUser.MWorkSetting), "MM"))

        If AllUser.MDLanguage = 0 Then
            LangLao()
        Else
            Langs()
        End If

        ' The index is forced back to 0 whatever MD_Curr chose above, which again checks
        ' RadioButton1.
        CMB_Curr.SelectedIndex = 0
        ' In edit mode the date and office stay locked because they are part of the row key in
        ' Save_Update. The account can still change, and txtAcc_code_old tracks that change.
        If AllUser.EditActive Then
            Editdata()
            dpFromDate.Enabled = False
            Cmb_Component.Enabled = False
            txt_Component_id2.Enabled = False
        Else

            AddNew()
            Cmb_Component.Enabled = True
            Button2.Enabled = True
            txtAcc_code.Enabled = True

        End If
    End Sub
    ''' <summary>
    ''' Office items are off_id padded to 11 characters, then a space, then off_nm.
    ''' Cmb_Component_SelectedIndexChanged parses this layout, so both must change together. An off_id
    ''' longer than 11 characters gives Space a negative length, which throws.
    ''' </summary>
    Private Sub load_combo()

        Dim rs1 As New ADODB.Recordset

        Dim Sql_v As String

        ' Users with Off_Id "00" see every office whose id is longer than 5 characters. Other
        ' users see only offices whose id starts with their own Off_Id.
        If AllUser.Off_Id = "00" Then
            Dim rs5 As New ADODB.Recordset

            Dim Sql_code As String

            Sql_code = "select off_id,off_nm from AP_Office  where 1=1   and     len(AP_Office.off_id)>5    order by off_id "
            MDConnection.LoadRs(Sql_code, rs5)
            If rs5.RecordCount > 0 Then

                Cmb_Component.Items.Clear()
                Do While rs5.EOF = False
                    Cmb_Component.Items.Add(Trim(rs5.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(rs5.Fields("off_id").Value.ToString))) & " " & Trim(rs5.Fields("off_nm").Value.ToString))
                    rs5.MoveNext()
                Loop
                ' Selecting the first item runs Cmb_Component_SelectedIndexChanged, which fills
                ' both office id boxes.
                Cmb_Component.SelectedIndex = 0
            End If
        Else
            ' The paired >= and <= on the same prefix amount to equality. Off_Id "12" matches
            ' office "123456" but not "133456". The condition is also left in the global
            ' AllUser.S_code.
            AllUser.S_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & AllUser.Off_Id & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & AllUser.Off_Id & "'    and    len(AP_Office.off_id)>5    "
            Dim rs2 As New ADODB.Recordset

            Dim Sql_com As String

            Sql_com = "select off_id,off_nm from AP_Office  where 1=1  " & AllUser.S_code & "      order by off_id "
            MDConnection.LoadRs(Sql_com, rs2)
            If rs2.RecordCount > 0 Then

                Cmb_Component.Items.Clear()
                Do While rs2.EOF = False
                    Cmb_Component.Items.Add(Trim(rs2.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(rs2.Fields("off_id").Value.ToString))) & " " & Trim(rs2.Fields("off_nm").Value.ToString))
                    rs2.MoveNext()
                Loop
                Cmb_Component.SelectedIndex = 0
            End If
        End If
        MDConnection.LoadRs("select cat_id,cat_nm_L from AP_List_of_Category order by Cat_id ", rs1)
        If rs1.RecordCount > 0 Then
            Cmb_cat.Items.Clear()
            Do While rs1.EOF = False
                ' Category items pad cat_id to 10 characters with no extra space. The name
                ' therefore starts at position 11, where Cmb_cat_SelectedIndexChanged reads
                ' it.
                Cmb_cat.Items.Add(Trim(rs1.Fields("cat_id").Value.ToString) & Space(10 - Len(Trim(rs1.Fields("cat_id").Value.ToString))) & Trim(rs1.Fields("cat_nm_L").Value.ToString))
                rs1.MoveNext()
            Loop
        End If
        Cmb_cat.SelectedIndex = 0

        cmb_donnor.Items.Clear()
        ' Selecting the first donor runs cmb_donnor_SelectedIndexChanged, which fills
        ' txtdonnor_id. Button9 later overwrites that box with "01" before saving.
        Functions.load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", cmb_donnor)
        If cmb_donnor.Items.Count > 0 Then
            cmb_donnor.SelectedIndex = 0

        End If
    End Sub
    ''' <summary>
    ''' Loads the row chosen by AllUser.open_year (only its year is used), AllUser.AccCD and
    ''' AllUser.open_com_id. The inner joins need the account in ACC_CODE and the office in
    ''' AP_Office, and without a match the form fields are left unchanged.
    ''' </summary>
    Private Sub Editdata()
        Dim rs5 As New ADODB.Recordset

        Dim Sql_code As String
        Sql_code = " SELECT     Opening.Bill_Auto, Opening.date_work, Opening.com_ID, Opening.cat_id, Opening.Don_ID," & _
                   " Opening.acc_code, Opening.acc_name, Opening.Curr_i, Opening.Rate_i, Opening.amount_dr,   Opening.amount_cr," & _
                   " Opening.amt_dr, Opening.amt_cr,Opening.amt_usd_dr,Opening.amt_usd_cr, Opening.last_update, Opening.last_user," & _
                   " Opening.pc_nm, Opening.lck, ACC_CODE.Name_L, ACC_CODE.Name_E, " & _
                   "        AP_Office.off_nm as com_Nm_L     " & _
                   "FROM         Opening INNER JOIN      " & _
                   " ACC_CODE ON Opening.acc_code = ACC_CODE.AC_CODE INNER JOIN       " & _
                   "AP_Office ON Opening.com_ID = AP_Office.off_id     " & _
                    "where year(Opening.date_work) = N'" & Year(AllUser.open_year) & "' and  Opening.acc_code= '" & AllUser.AccCD & "' and  Opening.com_ID='" & AllUser.open_com_id & "' "

        MDConnection.LoadRs(Sql_code, rs5)

        With rs5
            If .RecordCount > 0 Then
                Me.txtBill_no.Text = Trim(.Fields("Bill_Auto").Value.ToString)
                dpFromDate.Value = CDate(Trim(.Fields("date_work").Value.ToString))
                txtAcc_code.Text = Trim(.Fields("Acc_code").Value.ToString)
                ' Keeps the row's original account code so Save_Update can still find the row if
                ' the user changes the account.
                txtAcc_code_old.Text = Trim(.Fields("Acc_code").Value.ToString)
                txtAcc_nm.Text = Trim(.Fields("Name_L").Value.ToString)
                Cmb_Component.Text = Trim(.Fields("com_Nm_L").Value.ToString)
                CMB_Curr.Text = Trim(.Fields("Curr_i").Value.ToString)
                ' "##,##0.00" formats the same way as "#,##0.00", for example 8000 as "8,000.00".
                txtRate.Text = Format(CDbl(.Fields("Rate_i").Value), "##,##0.00")
                txtamt_Dr.Text = Format(CDbl(.Fields("amount_dr").Value), "##,##0.00")
                txtamt_Cr.Text = Format(CDbl(.Fields("amount_cr").Value), "##,##0.00")
                txtamt_Dr_KIP.Text = Format(CDbl(.Fields("amt_dr").Value), "##,##0.00")
                txtamt_Cr_KIP.Text = Format(CDbl(.Fields("amt_cr").Value), "##,##0.00")
                txtamt_Dr_USD.Text = Format(CDbl(.Fields("amt_usd_dr").Value), "##,##0.00")
                txtamt_Cr_USD.Text = Format(CDbl(.Fields("amt_usd_cr").Value), "##,##0.00")

                ' Rewrites the office text into the combo's padded layout, replacing the bare name
                ' set above.
                Cmb_Component.Text = Trim(rs5.Fields("Com_id").Value.ToString) & Space(11 - Len(Trim(rs5.Fields("Com_id").Value.ToString))) & " " & Trim(rs5.Fields("com_Nm_L").Value.ToString)
                txt_Component_id2.Text = Format((.Fields("Com_id").Value.ToString), "")
                ' Save_Update matches on txt_Component_id, so this box must hold the loaded com_ID
                ' before saving.
                txt_Component_id.Text = Format((.Fields("Com_id").Value.ToString), "")

            End If
        End With
        rs5 = Nothing
    End Sub
    ''' <summary>
    ''' Gives the labels English captions. Load calls this when AllUser.MDLanguage is not 0.
    ''' </summary>
    Public Sub Langs()
        Label1.Text = "ProductID:"
        Label9.Text = "Product name:"
        Label5.Text = "PcsCase:"
        Label2.Text = "Price:"
        Label3.Text = "Cost:"
        Label10.Text = "Quatity:"
        lblLost_No.Text = "Lost No:"
        lblExpt_dt.Text = "Expt:"

    End Sub
    Public Sub LangLao()


    End Sub

    ''' <summary>
    ''' Enter validates the typed account against ACC_CODE. An unknown code clears the box and opens
    ''' the picker. A known code is replaced by its stored form, the name is filled and focus moves
    ''' to the debit box. In both cases CheckCut_qty is then set from AllUser.MDProCut.
    ''' </summary>
    Private Sub txtAcc_code_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAcc_code.KeyPress
        If e.KeyChar = Chr(13) Then
            MDConnection.LoadRs("SELECT *  FROM ACC_CODE WHERE AC_CODE='" & Functions.Apostrophe(Me.txtAcc_code.Text) & "' ", rs)
            If rs.RecordCount = 0 Then
                Me.txtAcc_code.Text = ""
                Me.txtPrice.Text = "0.00"
                CHK = 1
                Button2_Click(sender, e)
            Else
                txtAcc_code.Text = rs.Fields("AC_CODE").Value.ToString()
                If AllUser.EditActive = False Then
                    txtAcc_code_old.Text = rs.Fields("AC_CODE").Value.ToString()
                End If

                txtAcc_nm.Text = rs.Fields("Name_L").Value.ToString()
                Me.txtamt_Dr.Focus()
            End If
            If AllUser.MDProCut = 0 Then
                CheckCut_qty.Checked = False
            Else
                CheckCut_qty.Checked = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs on every change to the account box, including each keystroke, and looks the current
    ''' text up as a Cat_id in AP_Category. A match fills the name box with the Cat_id, fills the
    ''' price and sets AllUser.MDProCut. With no match, nothing changes.
    ''' </summary>
    Private Sub txtAcc_code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAcc_code.TextChanged

        MDConnection.LoadRs("SELECT *  FROM AP_Category  WHERE Cat_id='" & Functions.Apostrophe(txtAcc_code.Text) & "' ", rs)
        If rs.RecordCount > 0 Then

            txtAcc_nm.Text = rs.Fields("Cat_id").Value.ToString()
            txtPrice.Text = Format(CDbl(rs.Fields("Price1").Value), "#,##0.00")
            ' Cut_qty passes through Double and text into an Integer, so 0 unchecks CheckCut_qty
            ' and a value such as 1 checks it.
            AllUser.MDProCut = CInt(Format(CDbl(rs.Fields("Cut_qty").Value), ""))

            If AllUser.MDProCut = 0 Then
                CheckCut_qty.Checked = False
            Else
                CheckCut_qty.Checked = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps CHK equal to 1 when checked and 0 when not.
    ''' </summary>
    Private Sub CheckCut_qty_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckCut_qty.CheckedChanged
        If CheckCut_qty.Checked = True Then
            CHK = 1
        Else
            CHK = 0
        End If
    End Sub

    ''' <summary>
    ''' Enter moves focus from dtlost_no to dtExpt, and Enter there moves it to the credit box.
    ''' </summary>
    Private Sub dtlost_no_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtlost_no.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                dtExpt.Focus()
        End Select

    End Sub

    Private Sub dtlost_no_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtlost_no.ValueChanged

    End Sub

    Private Sub dtExpt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtExpt.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtamt_Cr.Focus()
        End Select
    End Sub

    Private Sub dtExpt_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtExpt.ValueChanged

    End Sub

    ''' <summary>
    ''' Each currency button reloads the rates and then puts its rate into txtRate: 1 for
    ''' RadioButton1, THB to LAK for RadioButton2, USD to LAK for RadioButton3 and EUR to LAK for
    ''' RadioButton4. CheckedChanged also fires when a button is unchecked.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        MDRateSetting.RateSetting()
        txtRate.Text = Format(1, "#,##0.00")
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        MDRateSetting.RateSetting()
        txtRate.Text = Format(MDRateSetting.MDTHB_LAK, "#,##0.00")

    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        MDRateSetting.RateSetting()
        txtRate.Text = Format(MDRateSetting.MDUSD_LAK, "#,##0.00")

    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        MDRateSetting.RateSetting()
        txtRate.Text = Format(MDRateSetting.MDEUR_LAK, "#,##0.00")

    End Sub

    ''' <summary>
    ''' Enter confirms the rate. A rate below 1, such as 0.5, becomes 1.00, and the KIP boxes are
    ''' recomputed from it, with a non-positive side shown as 0.00. The USD boxes are not refreshed
    ''' here.
    ''' </summary>
    Private Sub txtRate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRate.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                If CDbl(txtRate.Text) < 1 Then
                    txtRate.Text = "1.00"
                End If
                txtRate.Text = Format(CDbl(txtRate.Text), "##,##0.00")

                If CDbl(txtamt_Dr.Text) > 0 Then
                    txtamt_Dr_KIP.Text = Format(CDbl(txtamt_Dr.Text) * CDbl(txtRate.Text), "#,##0.00")
                Else
                    txtamt_Dr_KIP.Text = "0.00"
                End If

                If CDbl(txtamt_Cr.Text) > 0 Then
                    txtamt_Cr_KIP.Text = Format(CDbl(txtamt_Cr.Text) * CDbl(txtRate.Text), "#,##0.00")
                Else
                    txtamt_Cr_KIP.Text = "0.00"
                End If
        End Select
    End Sub
    Private Sub txtRate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate.TextChanged

    End Sub


    ''' <summary>
    ''' Index 0 maps to RadioButton1, index 1 to RadioButton2 and any other index to RadioButton3.
    ''' The button's handler updates txtRate before the KIP values below are computed, but only when
    ''' that button was not already checked.
    ''' </summary>
    Private Sub CMB_Curr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_Curr.SelectedIndexChanged
        If CMB_Curr.SelectedIndex = 0 Then
            RadioButton1.Checked = True
        ElseIf CMB_Curr.SelectedIndex = 1 Then
            RadioButton2.Checked = True
        Else
            RadioButton3.Checked = True
        End If

        If CDbl(txtamt_Dr.Text) > 0 Then
            txtamt_Dr_KIP.Text = Format(CDbl(txtamt_Dr.Text) * CDbl(txtRate.Text), "#,##0.00")
        Else
            txtamt_Dr_KIP.Text = "0.00"
        End If

        If CDbl(txtamt_Cr.Text) > 0 Then
            txtamt_Cr_KIP.Text = Format(CDbl(txtamt_Cr.Text) * CDbl(txtRate.Text), "#,##0.00")
        Else
            txtamt_Cr_KIP.Text = "0.00"
        End If
        Amount_USD()
    End Sub
    ''' <summary>
    ''' Fills the USD boxes from the currency name, not from txtRate. USD amounts are copied, THB
    ''' amounts are multiplied by MDUSD_THB, and anything else is divided by MDUSD_LAK. With
    ''' MDUSD_LAK at 8,000, a debit of 800,000 shows 100.00.
    ''' </summary>
    Private Sub Amount_USD()
        If CMB_Curr.Text = "USD" Then
            txtamt_Dr_USD.Text = Format(CDbl(Me.txtamt_Dr.Text), "#,##0.00")
            txtamt_Cr_USD.Text = Format(CDbl(Me.txtamt_Cr.Text), "#,##0.00")
        ElseIf CMB_Curr.Text = "THB" Then
            txtamt_Dr_USD.Text = Format(MDRateSetting.MDUSD_THB * CDbl(Me.txtamt_Dr.Text), "#,##0.00")
            txtamt_Cr_USD.Text = Format(MDRateSetting.MDUSD_THB * CDbl(Me.txtamt_Cr.Text), "#,##0.00")
        Else
            txtamt_Dr_USD.Text = Format(CDbl(Me.txtamt_Dr.Text) / MDRateSetting.MDUSD_LAK, "#,##0.00")
            txtamt_Cr_USD.Text = Format(CDbl(Me.txtamt_Cr.Text) / MDRateSetting.MDUSD_LAK, "#,##0.00")
        End If
    End Sub
    ''' <summary>
    ''' Picking year Y sets the period from 1 October Y to 30 September Y+1, and the two pickers
    ''' update each other. The literals are day-first ("30/09" parses no other way), so the handlers
    ''' need a day-first current culture.
    ''' </summary>
    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        Dim yr As Integer = DT_year1.Value.Year
        dpFromDate.Value = CDate(Format(CDate("1/10/" & yr), "dd/MM/yyyy"))
        dpToDate.Value = CDate("30/09/" & yr + 1)
        DT_year2.Value = CDate("30/09/" & yr + 1)
    End Sub
    ''' <summary>
    ''' Picking year Y sets the period from 1 October Y-1 to 30 September Y. The two handlers call
    ''' each other only until both pickers already hold the target dates.
    ''' </summary>
    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim yr As Integer = DT_year2.Value.Year
        dpFromDate.Value = CDate(Format(CDate("1/10/" & yr - 1), "dd/MM/yyyy"))
        dpToDate.Value = CDate("30/09/" & yr)
        DT_year1.Value = CDate(Format(CDate("1/10/" & yr - 1), "dd/MM/yyyy"))
    End Sub


    ''' <summary>
    ''' Splits an item in load_combo's layout into id and name. For "123456" padded to 11, a space,
    ''' then "X", Left 12 trimmed gives "123456", and Mid from position 11 trimmed gives "X". Both
    ''' parts must match one AP_Office row. With no match, only txt_Component_id is cleared and
    ''' txt_Component_id2 keeps its earlier value.
    ''' </summary>
    Private Sub Cmb_Component_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Component.SelectedIndexChanged
        Dim rs_com As New ADODB.Recordset
        Dim Sql_Branch As String
        Dim C_nm As String
        Dim C_id As String
        C_nm = Trim(Cmb_Component.Text)
        C_id = Microsoft.VisualBasic.Left(C_nm, 12)
        C_id = Trim(C_id)
        Sql_Branch = "Select off_id From AP_Office Where off_nm=N'" & Functions.Apostrophe(Trim(Mid(Trim(C_nm), 11, Len(C_nm) - 10))) & "' and   off_id = '" & Functions.Apostrophe(Trim(C_id)) & "'   "
        MDConnection.LoadRs(Sql_Branch, rs_com)
        If rs_com.RecordCount > 0 Then
            Me.txt_Component_id.Text = Trim(rs_com.Fields("off_id").Value)
            Me.txt_Component_id2.Text = Trim(rs_com.Fields("off_id").Value)
        Else
            Me.txt_Component_id.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Reads the name from position 11 of the item layout and finds the category by name alone. If
    ''' two categories share a name, whichever row the query returns first supplies txt_cat_id.
    ''' </summary>
    Private Sub Cmb_cat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_cat.SelectedIndexChanged
        Dim rs_cat As New ADODB.Recordset
        Dim Sql_Branch As String
        Dim C_nm As String

        C_nm = Trim(Cmb_cat.Text)
        Sql_Branch = "Select * From AP_List_of_Category Where cat_nm_L=N'" & Functions.Apostrophe(Mid(Trim(C_nm), 11, Len(C_nm) - 10)) & "'   "
        MDConnection.LoadRs(Sql_Branch, rs_cat)
        If rs_cat.RecordCount > 0 Then
            Me.txt_cat_id.Text = Trim(rs_cat.Fields("cat_id").Value)

        End If
    End Sub

    ''' <summary>
    ''' Maps the chosen donor symbol to its Don_ID. Without a match, txtdonnor_id keeps its previous
    ''' value.
    ''' </summary>
    Private Sub cmb_donnor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_donnor.SelectedIndexChanged
        Dim rs_cat As New ADODB.Recordset
        Dim Sql_Branch As String
        Sql_Branch = "Select * From AP_Donnor Where Don_Sym=N'" & Functions.Apostrophe(Trim(cmb_donnor.Text)) & "'   "
        MDConnection.LoadRs(Sql_Branch, rs_cat)
        If rs_cat.RecordCount > 0 Then
            Me.txtdonnor_id.Text = Trim(rs_cat.Fields("Don_ID").Value)

        End If
    End Sub

    ''' <summary>
    ''' Enter looks up the typed office id, restricted to ids longer than 5 characters, and sets the
    ''' combo text to that office's bare name.
    ''' </summary>
    Private Sub txt_Component_id_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Component_id.KeyPress
        If e.KeyChar = Chr(13) Then

            If AllUser.Off_Id = "00" Then
            Else
            End If

            MDConnection.LoadRs("SELECT *  FROM AP_Office WHERE off_id='" & Functions.Apostrophe(Trim(Me.txt_Component_id.Text)) & "'  and  len(AP_Office.off_id)>5 ", rs)

            If rs.RecordCount > 0 Then
                Me.Cmb_Component.Text = Trim(rs.Fields("off_nm").Value).ToString()
            End If
        End If
    End Sub

    Private Sub txt_Component_id_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Component_id.TextChanged

    End Sub


    ''' <summary>
    ''' Saves the form. It requires an account code and name, assigns a bill number only when none
    ''' is shown, and sets the donor and category to "01" and "I.1" whatever the lists show.
    ''' </summary>
    Private Sub Button9_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        If Me.txtAcc_code.Text = "" Then
            MsgBox("ກະລຸນາເລືອກເລກບັນຊີກ່ອນ !")
            txtAcc_code.Focus()
            Exit Sub
        ElseIf Me.txtAcc_nm.Text = "" Then
            MsgBox("ກະລຸນາເລືອກບັນຊີກ່ອນ !")
            txtAcc_nm.Focus()
            Exit Sub
        End If

        If Me.txtBill_no.Text = "" Then
            AutoNumber()
        End If
        Me.txtdonnor_id.Text = "01"
        Me.txt_cat_id.Text = "I.1"

        If AllUser.EditActive = False Then
            ' This duplicate check matches the month and year of dpFromDate, but Save matches only
            ' the year. A row from another month of the same year passes this check, and Save then
            ' updates that row instead of inserting a new one.
            MDConnection.LoadRs("SELECT acc_code FROM Opening WHERE com_ID=N'" & Functions.Apostrophe(txt_Component_id.Text) & "' and acc_code=N'" & Functions.Apostrophe(Me.txtAcc_code.Text) & "' and   month(Opening.date_work) ='" & Month(dpFromDate.Value) & "' and year(Opening.date_work) ='" & Year(dpFromDate.Value) & "'  ", rs)
            If rs.RecordCount > 0 Then
                MsgBox("ບັນຊີ : " & Me.txtAcc_code.Text & " " & Trim(Me.txtAcc_nm.Text) & "! ນີ້  ໃນເດືອນ:" & Format(dpFromDate.Value, "MM/yyyy") & " ມີແລ້ວ")
                txtAcc_nm.Focus()
                Exit Sub
            Else
                ' State 1 means the recordset is open. The shared recordset is closed here, and
                ' Save uses its own recordsets.
                If rs.State = 1 Then rs.Close()

                Save()
                ' AddNew at the end of this method sets EditActive back to False straight away.
                AllUser.EditActive = True
            End If
            MsgBox("Save complete!")
        Else
            Save_Update()

            MsgBox("Save complete!")
        End If
        AddNew()

    End Sub

    ''' <summary>
    ''' Clears the form for a new entry.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        AddNew()
    End Sub

    ''' <summary>
    ''' Enter looks up the typed office id. When found, the combo text is set in the padded layout
    ''' the items use. When not found, focus stays in the box.
    ''' </summary>
    Private Sub txt_Component_id2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Component_id2.KeyPress
        If e.KeyChar = Chr(13) Then
            Dim rs_Com As New ADODB.Recordset
            Dim sqlCom As String
            sqlCom = "SELECT *  FROM AP_Office WHERE off_id='" & Functions.Apostrophe(Trim(Me.txt_Component_id2.Text)) & "'  and  len(AP_Office.off_id)>5 "
            MDConnection.LoadRs(sqlCom, rs_Com)

            If rs_Com.RecordCount > 0 Then
                Me.Cmb_Component.Text = Trim(rs_Com.Fields("off_id").Value).ToString() & Space(11 - Len(Trim(rs_Com.Fields("off_id").Value).ToString())) & " " & Trim(rs_Com.Fields("off_nm").Value).ToString()
            Else
                txt_Component_id2.Focus()
                Exit Sub
            End If

        End If
    End Sub

    Private Sub txt_Component_id2_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Component_id2.LocationChanged

    End Sub

    ''' <summary>
    ''' Validates the office id when the box is left. With CheckBox1 checked it looks the id up
    ''' directly, and otherwise it first requires at least 6 characters. The block after the If
    ''' repeats the length check and the lookup, so even with CheckBox1 checked a short id is
    ''' rejected and focus is sent back.
    ''' </summary>
    Private Sub txt_Component_id2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Component_id2.LostFocus
        If CheckBox1.Checked = True Then
            Dim rs_Com1 As New ADODB.Recordset
            Dim sqlCom1 As String
            sqlCom1 = "SELECT *  FROM AP_Office WHERE off_id='" & Functions.Apostrophe(Trim(Me.txt_Component_id2.Text)) & "'  and  len(AP_Office.off_id)>5 "
            MDConnection.LoadRs(sqlCom1, rs_Com1)

            If rs_Com1.RecordCount > 0 Then
                Me.Cmb_Component.Text = Trim(rs_Com1.Fields("off_id").Value).ToString() & Space(11 - Len(Trim(rs_Com1.Fields("off_id").Value).ToString())) & " " & Trim(rs_Com1.Fields("off_nm").Value).ToString()
            Else
                MsgBox("Invalid office ID")
                txt_Component_id2.Focus()
            End If

        Else
            If Len(Me.txt_Component_id2.Text) < 6 Then
                MsgBox("Invalid office ID")
                txt_Component_id2.Focus()
            Else
                Dim rs_Com As New ADODB.Recordset
                Dim sqlCom As String
                sqlCom = "SELECT *  FROM AP_Office WHERE off_id='" & Functions.Apostrophe(Trim(Me.txt_Component_id2.Text)) & "'  and  len(AP_Office.off_id)>5 "
                MDConnection.LoadRs(sqlCom, rs_Com)

                If rs_Com.RecordCount > 0 Then
                    Me.Cmb_Component.Text = Trim(rs_Com.Fields("off_id").Value).ToString() & Space(11 - Len(Trim(rs_Com.Fields("off_id").Value).ToString())) & " " & Trim(rs_Com.Fields("off_nm").Value).ToString()
                Else
                    MsgBox("Invalid office ID")
                    txt_Component_id2.Focus()
                End If
            End If
        End If

        If Len(Me.txt_Component_id2.Text) < 6 Then
            MsgBox("Invalid office ID")
            txt_Component_id2.Focus()
            Exit Sub
        Else
            Dim rs_Com As New ADODB.Recordset
            Dim sqlCom As String
            sqlCom = "SELECT *  FROM AP_Office WHERE off_id='" & Functions.Apostrophe(Trim(Me.txt_Component_id2.Text)) & "'  and  len(AP_Office.off_id)>5 "
            MDConnection.LoadRs(sqlCom, rs_Com)

            If rs_Com.RecordCount > 0 Then
                Me.Cmb_Component.Text = Trim(rs_Com.Fields("off_id").Value).ToString() & Space(11 - Len(Trim(rs_Com.Fields("off_id").Value).ToString())) & " " & Trim(rs_Com.Fields("off_nm").Value).ToString()
            Else
                MsgBox("Invalid office ID")
                txt_Component_id2.Focus()
                Exit Sub
            End If
        End If
    End Sub

    Private Sub txt_Component_id2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Component_id2.TextChanged

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

    End Sub
End Class
