' Edits one row of AP_Payment. On load the form either clears every field for a new entry or, when
' AllUser.EditActive is set, fills them from the row whose Bill_ID equals AllUser.SaleID. The
' three currency radio buttons set the rate, the currency code, the amount in words and the LAK
' amount. Saving requires a reference number, takes the next five-digit bill number when none is
' shown, and then inserts or updates depending on whether that bill number already exists. The
' lookup buttons open selection dialogs and read the chosen id and name back from AllUser.KIDP and
' AllUser.KNMP.
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Public Class Frm_Payment
    ''' <summary>
    ''' Recordset used by Save to test whether the bill number exists; AutoNumber declares its own
    ''' local recordset with the same name.
    ''' </summary>
    Dim rs As New ADODB.Recordset
    ''' <summary>
    ''' Currency code written by Add_Rate and copied into txt_Curr, which is the value that Save
    ''' stores.
    ''' </summary>
    Dim CurrNm As String = ""

    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Close()
    End Sub

    ''' <summary>
    ''' LAK is the base currency, so its rate is fixed at 1 and the LAK amount equals the bill
    ''' amount; for example, 1,500.00 gives 1,500.00. CDbl needs txtBill_Amt to hold a number before
    ''' this handler runs.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        MDRateSetting.RateSetting()
        txtRate.Text = Format(1, "#,##0.00")
        txtRate.BackColor = System.Drawing.Color.Pink
        Add_Rate()
        Calculate()
        txtBill_Amt.Text = Format(CDbl(txtBill_Amt.Text), "#,##0.00")
        txt_Amt_LAk.Text = Format(CDbl(txtBill_Amt.Text) * CDbl(txtRate.Text), "#,##0.00")
    End Sub

    ''' <summary>
    ''' USD takes its rate from MDRateSetting.MDUSD_LAK after refreshing it; for example, a rate of
    ''' 20,000.00 and a bill of 10.00 give a LAK amount of 200,000.00.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        MDRateSetting.RateSetting()

        txtRate.Text = Format(MDRateSetting.MDUSD_LAK, "#,##0.00")
        txtRate.BackColor = System.Drawing.Color.Bisque
        Add_Rate()
        Calculate()
        txtBill_Amt.Text = Format(CDbl(txtBill_Amt.Text), "#,##0.00")
        txt_Amt_LAk.Text = Format(CDbl(txtBill_Amt.Text) * CDbl(txtRate.Text), "#,##0.00")
    End Sub

    ''' <summary>
    ''' When neither LAK nor USD is checked, the code falls through to THB.
    ''' </summary>
    Private Sub Add_Rate()
        If RadioButton1.Checked = True Then
            CurrNm = "LAK"
        ElseIf RadioButton2.Checked = True Then
            CurrNm = "USD"
        Else
            CurrNm = "THB"
        End If
        txt_Curr.Text = CurrNm
    End Sub

    Private Sub BtnAddNew_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNew.Click
        Add_new()
    End Sub
    ''' <summary>
    ''' txtBill_Amt is set to "0.00" before RadioButton1 is checked, because that button's handler
    ''' converts the text with CDbl. The handler runs only if the button was not already checked.
    ''' Clearing txtIn_no lets Save generate a new bill number.
    ''' </summary>
    Private Sub Add_new()

        txt_Cr.Text = ""
        txt_dr.Text = ""
        txtBAnk_id.Text = ""
        txtBAnk_nm.Text = ""
        txtU_in.Text = ""
        txtU_nm.Text = ""
        txt_kid.Text = ""
        txt_Knm.Text = ""
        txt_Phu.Text = ""
        txt_Amt_LAk.Text = "0.00"
        ComboBox1.SelectedIndex = 0
        txt_Remark.Text = ""
        txtAmount_Later.Text = ""
        txtBill_Amt.Text = "0.00"
        txtStff_Id.Text = AllUser.MUserID
        txtStff_nm.Text = AllUser.MUserName
        txt_Referno.Text = ""
        txtin_dt.Value = DateTime.Today
        RadioButton1.Checked = True
        txtIn_no.Text = ""
        Me.Show()
        txt_Referno.Focus()
    End Sub

    ''' <summary>
    ''' Rates are refreshed before either branch, so a new entry starts from the current rates.
    ''' </summary>
    Private Sub Frm_Payment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MDRateSetting.RateSetting()
        If AllUser.EditActive = False Then
            Add_new()
        Else
            Loaddata()
        End If

    End Sub
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal; for example,
    ''' it's becomes it''s.
    ''' </summary>
    Private Function SqlStr(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function
    Private Sub Loaddata()
        Dim RsQ As ADODB.Recordset
        Dim strQ As String
        RsQ = New ADODB.Recordset
        With RsQ
            ' All joins are inner joins, so a payment without a matching staff, bank account, K or
            ' unit row returns nothing, and the form fields are left as they were.
            strQ = " SELECT     dbo.AP_Payment.*, dbo.AP_Bank_Account.Account_nm, dbo.AP_K.K_Nm, dbo.AP_Unit.U_name, dbo.AP_Staffs.Stff_nmL " & _
" FROM   dbo.AP_Payment INNER JOIN " & _
" dbo.AP_Staffs ON dbo.AP_Payment.Stff_Id = dbo.AP_Staffs.Stff_Id INNER JOIN " & _
" dbo.AP_Bank_Account ON dbo.AP_Payment.Account_id = dbo.AP_Bank_Account.Account_id INNER JOIN " & _
" dbo.AP_K ON dbo.AP_Payment.K_id = dbo.AP_K.K_id INNER JOIN " & _
" dbo.AP_Unit ON dbo.AP_Payment.Unit_id = dbo.AP_Unit.Unit_id " & _
" WHERE dbo.AP_Payment.Bill_ID=N'" & SqlStr(AllUser.SaleID) & "' "
            Call MDConnection.LoadRs(strQ, RsQ)

            If RsQ.RecordCount > 0 Then
                ' A disabled bill-number box marks the record as already saved. BtnSave_Click
                ' relies on this to tell an edit apart from a typed duplicate.
                txtIn_no.Enabled = False
                txtIn_no.Text = .Fields("Bill_ID").Value.ToString()
                txt_Referno.Text = .Fields("Referno").Value.ToString()
                txt_Phu.Text = .Fields("Phue").Value.ToString()
                txt_kid.Text = .Fields("K_id").Value.ToString()
                txt_Knm.Text = .Fields("K_Nm").Value.ToString()
                txtU_in.Text = .Fields("Unit_id").Value.ToString()
                txtU_nm.Text = .Fields("U_name").Value.ToString()
                txtBAnk_id.Text = .Fields("Account_id").Value.ToString()
                txtBAnk_nm.Text = .Fields("Account_nm").Value.ToString()
                ' Formatting to a day-only string and parsing it back drops the time part; the
                ' parse follows the current culture's date format.
                txtin_dt.Value = CDate(Format(CDate(.Fields("Bill_Dt").Value), "dd/MM/yyyy"))
                txtStff_Id.Text = .Fields("Stff_Id").Value.ToString()
                txtStff_nm.Text = .Fields("Stff_nmL").Value.ToString()
                ' Selecting the currency button raises its handler, which sets today's rate and the
                ' amounts; the stored currency, rate and amounts are loaded again afterwards.
                If .Fields("Curr").Value.ToString() = "USD" Then
                    RadioButton2.Checked = True
                ElseIf .Fields("Curr").Value.ToString() = "THB" Then
                    RadioButton3.Checked = True
                Else
                    RadioButton1.Checked = True
                End If
                txt_Curr.Text = .Fields("Curr").Value.ToString()
                txtRate.Text = Format(CDbl(.Fields("Rate").Value), "#,##0.00")
                txtBill_Amt.Text = Format(CDbl(.Fields("Bill_Amt").Value), "#,##0.00")
                txt_Amt_LAk.Text = Format(CDbl(.Fields("Bill_Amt_LAK").Value), "#,##0.00")
                txtAmount_Later.Text = .Fields("Amount_Later").Value.ToString()
                txt_Remark.Text = .Fields("Remark").Value.ToString()

                ' ST holds the combo index that Save wrote, so it must fall within the combo's
                ' item range.
                ComboBox1.SelectedIndex = CInt(.Fields("ST").Value.ToString())

                txt_Cr.Text = .Fields("Acc_cr").Value.ToString()
                txt_dr.Text = .Fields("Acc_dr").Value.ToString()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Takes the last five characters of every Bill_id and picks the largest by string order, which
    ''' matches numeric order for five-digit strings, then adds one. For example, 00042 becomes
    ''' 00043, and an empty table gives 00001.
    ''' </summary>
    Private Sub AutoNumber()

        Dim rs As New ADODB.Recordset
        Call MDConnection.LoadRs("SELECT top 1 right(Bill_id,5 ) as Bill_id from AP_Payment Order by right(Bill_id,5 ) DESC", rs)
        If rs.RecordCount <> 0 Then
            txtIn_no.Text = Format(CDbl(rs.Fields("Bill_id").Value) + 1, "00000")
        Else
            txtIn_no.Text = Format(1, "00000")
        End If
        txtIn_no.Text = "" & txtIn_no.Text
    End Sub
    ''' <summary>
    ''' Enter commits the typed amount: it refreshes the words, reformats the amount, recomputes the
    ''' LAK value and then moves to the remark.
    ''' </summary>
    Private Sub txtBill_Amt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBill_Amt.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Calculate()
                txtBill_Amt.Text = Format(CDbl(txtBill_Amt.Text), "#,##0.00")
                txt_Amt_LAk.Text = Format(CDbl(txtBill_Amt.Text) * CDbl(txtRate.Text), "#,##0.00")
                txt_Remark.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Reformats the amount and appends the currency name in Lao that matches the checked button to
    ''' the amount in words.
    ''' </summary>
    Private Sub Calculate()
        txtBill_Amt.Text = Format(CDbl(txtBill_Amt.Text), "#,##0.00")
        If RadioButton1.Checked = True Then
            txtAmount_Later.Text = Letter_amt(txtBill_Amt) & " ກີບ"
        ElseIf RadioButton2.Checked = True Then
            txtAmount_Later.Text = Letter_amt(txtBill_Amt) & " ໂດລາ"
        Else
            txtAmount_Later.Text = Letter_amt(txtBill_Amt) & " ບາດ"
        End If
    End Sub
    ''' <summary>
    ''' The zero test reads txtBill_Amt directly. The amount is passed to CMoney without group
    ''' separators; for example, 1,500.00 is passed as 1500.00. A zero amount yields an empty
    ''' string.
    ''' </summary>
    Function Letter_amt(ByVal Txt As TextBox, Optional ByVal CurrKIP As Boolean = False) As String
        If Val(txtBill_Amt.Text) <> 0 Then
            Return CMoney(Format(CDbl(Txt.Text), "##0.00"))
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Reformats the amount on leaving the box; text that CDbl cannot convert, such as an empty
    ''' box, raises an exception here.
    ''' </summary>
    Private Sub txtBill_Amt_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBill_Amt.LostFocus
        txtBill_Amt.Text = Format(CDbl(txtBill_Amt.Text), "#,##0.00")
    End Sub
    Private Sub txtBill_Amt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBill_Amt.TextChanged

    End Sub
    ''' <summary>
    ''' A blank bill number means a new payment and gets an automatic number. A number in an enabled
    ''' box was typed by hand and is refused. A disabled box means a loaded or already saved
    ''' payment, which Save updates.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click

        If txt_Referno.Text = "" Then
            MsgBox("ກະລຸນາໃສ່ເລກທີ່ກ່ອນ")
            txt_Referno.Focus()
        Else
            If txtIn_no.Text = "" Then
                AutoNumber()
            ElseIf txtIn_no.Text <> "" And txtIn_no.Enabled = True Then
                MsgBox("ເລກບີນນີ້ມີແລ້ວ")
                Exit Sub
            End If
            Save()
            ' Once saved, the payment is marked as loaded, so saving it again updates it.
            txtIn_no.Enabled = False
            MsgBox("ບັນທຶກສຳເລັດ")
        End If
    End Sub
    ''' <summary>
    ''' Inserts when no row carries the current bill number; otherwise it updates every editable
    ''' column. Both statements stamp lst_updt with GETDATE() and record the user name and
    ''' AllUser.MDServerName. Dates are written as yyyy-MM-dd, and numbers are converted with CDbl
    ''' before being placed in the SQL text.
    ''' </summary>
    Private Sub Save()
        Dim SQLQ As String
        With rs
            MDConnection.LoadRs("SELECT Bill_Id FROM AP_Payment WHERE Bill_Id =N'" & SqlStr(txtIn_no.Text) & "'", rs)
            If .RecordCount = 0 Then
                MDConnection.Conn.Execute("INSERT INTO AP_Payment (Bill_id,Acc_cr,Acc_dr,Account_id,Phue,K_id,Unit_id,ST, Referno, Bill_Dt, Stff_Id, Curr, Rate, Bill_Amt,Bill_Amt_LAK,Amount_Later, Remark, lst_updt, lst_usr, pc_nm) " & _
                      " VALUES('" & SqlStr(txtIn_no.Text) & "', N'" & SqlStr(txt_Cr.Text) & "', N'" & SqlStr(txt_dr.Text) & "', N'" & SqlStr(txtBAnk_id.Text) & "', N'" & SqlStr(txt_Phu.Text) & "', N'" & SqlStr(txt_kid.Text) & "', N'" & SqlStr(txtU_in.Text) & "', N'" & ComboBox1.SelectedIndex & "'" & _
                      ", N'" & SqlStr(txt_Referno.Text) & "', '" & Format(txtin_dt.Value, "yyyy-MM-dd") & "', N'" & SqlStr(txtStff_Id.Text) & "', N'" & SqlStr(txt_Curr.Text) & "', '" & CDbl(txtRate.Text) & "', '" & CDbl(txtBill_Amt.Text) & "', '" & CDbl(txt_Amt_LAk.Text) & "', N'" & SqlStr(txtAmount_Later.Text) & "', N'" & SqlStr(txt_Remark.Text) & "'" & _
                      ", Getdate(), N'" & SqlStr(AllUser.MUserName) & "', N'" & SqlStr(AllUser.MDServerName) & "')")
            Else
                SQLQ = "UPDATE AP_Payment SET  Acc_cr=N'" & SqlStr(txt_Cr.Text) & "', Acc_dr=N'" & SqlStr(txt_dr.Text) & "', Account_id=N'" & SqlStr(txtBAnk_id.Text) & "', " & _
                    "Phue=N'" & SqlStr(txt_Phu.Text) & "', K_id=N'" & SqlStr(txt_kid.Text) & "', Unit_id=N'" & SqlStr(txtU_in.Text) & "', Bill_Amt_LAK='" & CDbl(txt_Amt_LAk.Text) & "', ST=N'" & ComboBox1.SelectedIndex & "', Referno=N'" & SqlStr(txt_Referno.Text) & "', " & _
                      "Stff_Id=N'" & SqlStr(txtStff_Id.Text) & "', Curr=N'" & SqlStr(txt_Curr.Text) & "', Rate='" & CDbl(txtRate.Text) & "', Bill_Dt='" & Format(txtin_dt.Value, "yyyy-MM-dd") & "', Bill_Amt='" & CDbl(txtBill_Amt.Text) & "', Amount_Later=N'" & SqlStr(txtAmount_Later.Text) & "', " & _
                      "Remark=N'" & SqlStr(txt_Remark.Text) & "', lst_updt=Getdate(),lst_usr=N'" & SqlStr(AllUser.MUserName) & "',pc_nm=N'" & SqlStr(AllUser.MDServerName) & "'" & _
                      "WHERE Bill_ID= N'" & SqlStr(txtIn_no.Text) & "'"
                MDConnection.Conn.Execute(SQLQ)
            End If
        End With
    End Sub
    ''' <summary>
    ''' THB takes its rate from MDRateSetting.MDTHB_LAK after refreshing it; the amounts are then
    ''' recomputed the same way as for the other two currencies.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        MDRateSetting.RateSetting()
        txtRate.Text = Format(MDRateSetting.MDTHB_LAK, "#,##0.00")
        txtRate.BackColor = System.Drawing.Color.PaleGreen
        Add_Rate()
        Calculate()
        txtBill_Amt.Text = Format(CDbl(txtBill_Amt.Text), "#,##0.00")
        txt_Amt_LAk.Text = Format(CDbl(txtBill_Amt.Text) * CDbl(txtRate.Text), "#,##0.00")
    End Sub

    ''' <summary>
    ''' Enter moves from the reference number to the amount, which matches the order of data entry.
    ''' </summary>
    Private Sub txt_Referno_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_Referno.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtBill_Amt.Focus()
        End Select
    End Sub

    Private Sub txt_Referno_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Referno.TextChanged

    End Sub

    ''' <summary>
    ''' Units are looked up per K id, which is passed to the dialog through AllUser.MD_KID. After
    ''' the dialog closes, an empty AllUser.KIDP means nothing was chosen, and the current unit is
    ''' kept.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        If txt_kid.Text = "" Then
            MsgBox("ກະລຸນາເລືອກໂຄງການກ່ອນ")
            txt_kid.Focus()
            Exit Sub
        Else

            AllUser.MD_KID = txt_kid.Text
            My.Forms.Frm_Unit_ITEMS.ShowDialog()
            If AllUser.KIDP = "" Then
                txtU_in.Focus()
            Else
                txtU_in.Text = AllUser.KIDP
                txtU_nm.Text = AllUser.KNMP
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses the same shared AllUser.KIDP and AllUser.KNMP fields as the unit lookup; an empty KIDP
    ''' leaves the current bank account unchanged.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        My.Forms.Frm_Bank_AccountITEMS.ShowDialog()
        If AllUser.KIDP = "" Then
            txtBAnk_id.Focus()
        Else
            txtBAnk_id.Text = AllUser.KIDP
            txtBAnk_nm.Text = AllUser.KNMP
        End If
    End Sub
End Class
