' Lets a user enter a new incoming bill or edit an existing AP_Rein row: the load handler clears
' the form, or fills it from the database when EditActive is set and SaleID names the bill. The
' currency radio buttons set the rate, the currency code, the amount in words and the LAK amount,
' each step reading the text boxes the one before wrote. Saving checks the reference number, takes
' the next bill number when none is shown, and then inserts or updates by Bill_Id. Globals carry
' the user, the exchange rates and the lookup results returned by the unit and bank-account
' dialogs.
Imports Microsoft.office.interop

Public Class Frm_RecIn
    ''' <summary>
    ''' Only Save uses this form-level recordset; Loaddata and AutoNumber declare their own local
    ''' rs, which hides it.
    ''' </summary>
    Dim rs As New ADODB.Recordset
    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the button being cleared as well as the one being set, so switching
    ''' currency runs two handlers and the last one leaves its values. LAK is the base currency, so
    ''' its rate is 1.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        RateSetting()
        txtRate.Text = Format(1, "#,##0.00")
        txtRate.BackColor = Color.Pink
        Add_Rate()
        Calculate()
        txtBill_Amt.Text = Format(CDbl(txtBill_Amt.Text), "#,##0.00")
        ' The LAK equivalent is the bill amount times the rate: 150.00 at rate 1.00 gives 150.00,
        ' and 100.00 at a rate of 20,000.00 gives 2,000,000.00.
        txt_Amt_LAk.Text = Format(CDbl(txtBill_Amt.Text) * CDbl(txtRate.Text), "#,##0.00")
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        RateSetting()
        ' RateSetting runs before the global USD rate is read into the box.
        txtRate.Text = Format(MDUSD_LAK, "#,##0.00")
        txtRate.BackColor = Color.Bisque
        Add_Rate()
        Calculate()
        txtBill_Amt.Text = Format(CDbl(txtBill_Amt.Text), "#,##0.00")
        txt_Amt_LAk.Text = Format(CDbl(txtBill_Amt.Text) * CDbl(txtRate.Text), "#,##0.00")
    End Sub
    Dim CurrNm As String = ""
    ''' <summary>
    ''' Sets the currency code that Save stores. THB is the fallback when neither of the first two
    ''' buttons is checked, the same order Calculate uses for the currency word.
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
    ''' Order matters here: txtBill_Amt is set to "0.00" before RadioButton1 is checked, because
    ''' checking it can raise its handler, which parses that box with CDbl. txtIn_no is left empty,
    ''' so the next save calls AutoNumber.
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

        ' This needs ComboBox1 to hold at least one item.
        ComboBox1.SelectedIndex = 0

        txt_Remark.Text = ""
        txtAmount_Later.Text = ""
        txtBill_Amt.Text = "0.00"
        txtStff_Id.Text = MUserID
        txtStff_nm.Text = MUserName
        txt_Referno.Text = ""
        txtin_dt.Value = Date.Today
        RadioButton1.Checked = True
        txtIn_no.Text = ""
        Me.Show()
        txt_Referno.Focus()
    End Sub

    ''' <summary>
    ''' Both paths call RateSetting first, so the global rates are set before a currency handler
    ''' reads them.
    ''' </summary>
    Private Sub Frm_RecIn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RateSetting()
        If Not EditActive Then
            Add_new()
        Else : Loaddata()
        End If
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, for example
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    Private Sub Loaddata()
        Dim rs As New ADODB.Recordset
        ' Every join is an INNER JOIN, so a bill loads only when its staff, bank account, K and
        ' unit rows all exist. Otherwise RecordCount is 0 and the form keeps whatever it held.
        LoadRs(" SELECT     dbo.AP_Rein.*, dbo.AP_Bank_Account.Account_nm, dbo.AP_K.K_Nm, dbo.AP_Unit.U_name, dbo.AP_Staffs.Stff_nmL " & _
                " FROM   dbo.AP_Rein INNER JOIN " & _
                " dbo.AP_Staffs ON dbo.AP_Rein.Stff_Id = dbo.AP_Staffs.Stff_Id INNER JOIN " & _
                " dbo.AP_Bank_Account ON dbo.AP_Rein.Account_id = dbo.AP_Bank_Account.Account_id INNER JOIN " & _
                " dbo.AP_K ON dbo.AP_Rein.K_id = dbo.AP_K.K_id INNER JOIN " & _
                " dbo.AP_Unit ON dbo.AP_Rein.Unit_id = dbo.AP_Unit.Unit_id  WHERE dbo.AP_Rein.Bill_ID=N'" & SqlText(SaleID) & "' ", rs)
        If rs.RecordCount > 0 Then
            ' A disabled txtIn_no tells BtnSave_Click that the bill already exists, so a save
            ' updates it.
            txtIn_no.Enabled = False
            txtIn_no.Text = rs.Fields("Bill_ID").Value.ToString
            txt_Referno.Text = rs.Fields("Referno").Value.ToString
            txt_Phu.Text = rs.Fields("Phue").Value.ToString
            txt_kid.Text = rs.Fields("K_id").Value.ToString
            txt_Knm.Text = rs.Fields("K_Nm").Value.ToString
            txtU_in.Text = rs.Fields("Unit_id").Value.ToString
            txtU_nm.Text = rs.Fields("U_name").Value.ToString
            txtBAnk_id.Text = rs.Fields("Account_id").Value.ToString
            txtBAnk_nm.Text = rs.Fields("Account_nm").Value.ToString
            ' Formatting to dd/MM/yyyy and parsing back with CDate drops the time of day. The
            ' parse follows the current culture's date order.
            txtin_dt.Value = CDate(Format(CDate(rs.Fields("Bill_Dt").Value), "dd/MM/yyyy"))
            txtStff_Id.Text = rs.Fields("Stff_Id").Value.ToString
            txtStff_nm.Text = rs.Fields("Stff_nmL").Value.ToString
            ' Selecting the currency button raises its handler, which sets today's rate and the
            ' amounts; the stored currency, rate and amounts are loaded again afterwards.
            If rs.Fields("Curr").Value.ToString = "USD" Then
                RadioButton2.Checked = True
            ElseIf rs.Fields("Curr").Value.ToString = "THB" Then
                RadioButton3.Checked = True
            Else
                RadioButton1.Checked = True
            End If
            txt_Curr.Text = rs.Fields("Curr").Value.ToString
            txtRate.Text = Format(CDbl(rs.Fields("Rate").Value), "#,##0.00")
            txtBill_Amt.Text = Format(CDbl(rs.Fields("Bill_Amt").Value), "#,##0.00")

            txt_Amt_LAk.Text = Format(CDbl(rs.Fields("Bill_Amt_LAK").Value), "#,##0.00")
            txtAmount_Later.Text = rs.Fields("Amount_Later").Value.ToString
            txt_Remark.Text = rs.Fields("Remark").Value.ToString
            ' ST is written by Save as ComboBox1.SelectedIndex, so reading it back as an integer
            ' restores the same selection.
            ComboBox1.SelectedIndex = CInt(rs.Fields("ST").Value.ToString)
            txt_Cr.Text = rs.Fields("Acc_cr").Value.ToString
            txt_dr.Text = rs.Fields("Acc_dr").Value.ToString
        End If
        rs = Nothing
    End Sub

    Private Sub AutoNumber()
        Dim rs As New ADODB.Recordset
        ' Takes the last five characters of each Bill_id and sorts them as text, which gives
        ' numeric order for the zero-padded five-digit numbers this method creates. If the top
        ' value is "00042", the new number is 43, shown as "00043"; an empty table gives "00001".
        LoadRs("SELECT top 1 right(Bill_id,5 ) as Bill_id from AP_Rein Order by right(Bill_id,5 ) DESC", rs)
        If rs.RecordCount <> 0 Then
            txtIn_no.Text = Format(CDbl(rs.Fields("Bill_id").Value) + 1, "00000")
        Else
            txtIn_no.Text = Format(1, "00000")
        End If
        txtIn_no.Text = "" & txtIn_no.Text & ""
    End Sub

    ''' <summary>
    ''' Enter confirms the amount: it refreshes the words and the LAK amount, then moves to the
    ''' remark.
    ''' </summary>
    Private Sub txtBill_Amt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBill_Amt.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Calculate()
                txtBill_Amt.Text = Format(CDbl(txtBill_Amt.Text), "#,##0.00")
                txt_Amt_LAk.Text = Format(CDbl(txtBill_Amt.Text) * CDbl(txtRate.Text), "#,##0.00")
                txt_Remark.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Reformats the amount and writes it in words, adding the currency word that matches the
    ''' checked radio button.
    ''' </summary>
    Private Sub Calculate()
        txtBill_Amt.Text = Format(CDbl(txtBill_Amt.Text), "#,##0.00")
        If RadioButton1.Checked = True Then
            txtAmount_Later.Text = Letter_amt(txtBill_Amt, False) & " ກີບ"
        ElseIf RadioButton2.Checked = True Then
            txtAmount_Later.Text = Letter_amt(txtBill_Amt, False) & " ໂດລາ"
        Else
            txtAmount_Later.Text = Letter_amt(txtBill_Amt, False) & " ບາດ"
        End If
    End Sub
    ''' <summary>
    ''' Returns an empty string when the bill amount is zero, so the words box is cleared. Otherwise
    ''' CMoney gets the amount without group separators, for example "1,250.50" becomes "1250.50".
    ''' </summary>
    Public Function Letter_amt(ByVal Txt As TextBox, Optional ByVal CurrKIP As Boolean = False) As String
        If Val(txtBill_Amt.Text) <> 0 Then
            Return CMoney(Format((CDbl(Txt.Text)), "##0.00"))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Puts the amount back into "#,##0.00" form when the user leaves the box. CDbl throws if the
    ''' text is not a number.
    ''' </summary>
    Private Sub txtBill_Amt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBill_Amt.LostFocus
        txtBill_Amt.Text = Format(CDbl(txtBill_Amt.Text), "#,##0.00")
    End Sub
    Private Sub txtBill_Amt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBill_Amt.TextChanged

    End Sub
    ''' <summary>
    ''' The reference number is required. An empty bill number means a new bill that gets the next
    ''' number. A typed number in an enabled box is rejected with a message. A disabled box means a
    ''' loaded or already saved bill, so Save updates it.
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
            ' Once saved, the receipt is marked as loaded, so saving it again updates it.
            txtIn_no.Enabled = False
            MsgBox("ບັນທຶກສຳເລັດ")
        End If
    End Sub

    ''' <summary>
    ''' Inserts when no row has this Bill_Id and updates otherwise. Both record the user, and the
    ''' timestamp comes from the server's Getdate().
    ''' </summary>
    Private Sub Save()
        Dim sql As String
        With rs
            ' The lookup on Bill_Id, through the form-level rs, decides between INSERT and UPDATE.
            LoadRs("SELECT Bill_Id FROM AP_Rein WHERE Bill_Id =N'" & SqlText(txtIn_no.Text) & "'", rs)
            If .RecordCount = 0 Then
                ' Text values pass through SqlText inside N'...' literals. Numbers are converted
                ' by CDbl and then quoted, the bill date is sent as yyyy-MM-dd, and pc_nm gets
                ' MDServerName.
                Conn.Execute("INSERT INTO AP_Rein (Bill_id,Acc_cr,Acc_dr,Account_id,Phue,K_id,Unit_id,ST, Referno, Bill_Dt, Stff_Id, Curr, Rate, Bill_Amt,Bill_Amt_LAK,Amount_Later, Remark, lst_updt, lst_usr, pc_nm)  " & _
                                           "VALUES('" & SqlText(txtIn_no.Text) & "', N'" & SqlText(txt_Cr.Text) & "', N'" & SqlText(txt_dr.Text) & "', N'" & SqlText(txtBAnk_id.Text) & "', N'" & SqlText(txt_Phu.Text) & "', N'" & SqlText(txt_kid.Text) & "', N'" & SqlText(txtU_in.Text) & "', N'" & ComboBox1.SelectedIndex & "', N'" & SqlText(txt_Referno.Text) & "', '" & Format(txtin_dt.Value, "yyyy-MM-dd") & "', N'" & SqlText(txtStff_Id.Text) & "', N'" & SqlText(txt_Curr.Text) & "', '" & CDbl(txtRate.Text) & "', '" & CDbl(txtBill_Amt.Text) & "', '" & CDbl(txt_Amt_LAk.Text) & "', N'" & SqlText(txtAmount_Later.Text) & "', N'" & SqlText(txt_Remark.Text) & "', Getdate(), N'" & SqlText(MUserName) & "', N'" & SqlText(MDServerName) & "')")

            Else
                ' Rewrites every column except Bill_ID from the form, matching on the bill number
                ' shown in txtIn_no.
                sql = "UPDATE AP_Rein SET  Acc_cr=N'" & SqlText(txt_Cr.Text) & "', Acc_dr=N'" & SqlText(txt_dr.Text) & "', Account_id=N'" & SqlText(txtBAnk_id.Text) & "', Phue=N'" & SqlText(txt_Phu.Text) & "', K_id=N'" & SqlText(txt_kid.Text) & "', Unit_id=N'" & SqlText(txtU_in.Text) & "', Bill_Amt_LAK='" & CDbl(txt_Amt_LAk.Text) & "', ST=N'" & ComboBox1.SelectedIndex & "', Referno=N'" & SqlText(txt_Referno.Text) & "', Stff_Id=N'" & SqlText(txtStff_Id.Text) & "', Curr=N'" & SqlText(txt_Curr.Text) & "', Rate='" & CDbl(txtRate.Text) & "', Bill_Dt='" & Format(txtin_dt.Value, "yyyy-MM-dd") & "', Bill_Amt='" & CDbl(txtBill_Amt.Text) & "', Amount_Later=N'" & SqlText(txtAmount_Later.Text) & "', Remark=N'" & SqlText(txt_Remark.Text) & "', lst_updt=Getdate(),lst_usr=N'" & SqlText(MUserName) & "',pc_nm=N'" & SqlText(MDServerName) & "'WHERE Bill_ID= N'" & SqlText(txtIn_no.Text) & "'"
                Conn.Execute(sql)
            End If
        End With
    End Sub


    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        RateSetting()
        txtRate.Text = Format(MDTHB_LAK, "#,##0.00")
        txtRate.BackColor = Color.PaleGreen
        Add_Rate()
        Calculate()
        txtBill_Amt.Text = Format(CDbl(txtBill_Amt.Text), "#,##0.00")
        txt_Amt_LAk.Text = Format(CDbl(txtBill_Amt.Text) * CDbl(txtRate.Text), "#,##0.00")
    End Sub

    ''' <summary>
    ''' Enter on the reference number moves focus to the bill amount, following the entry order.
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
    ''' A unit can only be chosen after a K id is set, because the K id is handed to the dialog
    ''' through MD_KID. The dialog returns its choice in KIDP and KNMP; an empty KIDP means nothing
    ''' was picked, so the unit fields keep their values.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If txt_kid.Text = "" Then
            MsgBox("ກະລຸນາເລືອກໂຄງການກ່ອນ")
            txt_kid.Focus()
        Else
            MD_KID = txt_kid.Text
            Frm_Unit_ITEMS.ShowDialog()
            If KIDP = "" Then
                txtU_in.Focus()
            Else
                txtU_in.Text = KIDP
                txtU_nm.Text = KNMP
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same KIDP and KNMP return convention as the unit lookup, with no prerequisite
    ''' field.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Frm_Bank_AccountITEMS.ShowDialog()
        If KIDP = "" Then
            txtBAnk_id.Focus()
        Else
            txtBAnk_id.Text = KIDP
            txtBAnk_nm.Text = KNMP
        End If
    End Sub
End Class
