' Builds and saves a balanced voucher on Frm_Acc_Gen, whose grid FG holds one entry line per row:
' debit and credit amounts in columns 4 and 5, currency and rate in 8 and 9, and rate-converted
' amounts in 10 and 11. Addnew resets the form and fills defaults from the database, the currency
' radio buttons set the rate and call Calculate to total the grid, and BtnSearch opens an account
' picker for the current cell. The selected row and column are shared through AllUser.R and
' AllUser.L, which SelChange keeps current and Add_Rate and BtnSearch_Click read. BtnSave_Click
' writes only when the converted debit and credit totals match, and it does all the writing in one
' transaction.
Partial Public Class Frm_Acc_Gen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Floats over the current grid cell in column 1 or 2 so the account picker can be opened from
    ''' that cell; FG_MouseDownEvent moves and shows it.
    ''' </summary>
    Friend WithEvents BtnSearch As System.Windows.Forms.Button
    ''' <summary>
    ''' Dr and Cr show the difference between the debit and credit sums of columns 4 and 5; DDR and
    ''' CCR show the same difference for the converted columns 10 and 11. Calculate sets them.
    ''' </summary>
    Friend WithEvents Dr As System.Windows.Forms.TextBox
    Friend WithEvents DDR As System.Windows.Forms.TextBox
    Friend WithEvents Cr As System.Windows.Forms.TextBox
    Friend WithEvents CCR As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Exactly one of these four selects the voucher currency (LAK, THB, USD, EUR in that order).
    ''' sakhone highlights whichever is checked.
    ''' </summary>
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Label1 and Label2 echo the selected row and column that SelChange stores in AllUser.R and
    ''' AllUser.L.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

    ''' <summary>
    ''' Totals the grid and shows the imbalance. Every data row must hold numeric text in columns 4,
    ''' 5, 10 and 11, or CDbl raises on that cell.
    ''' </summary>
    Private Sub Calculate()
        '========================AMOUNT IN TABLE===========================
        Dim Amount_D As Double = 0

        Dim Amount_C As Double = 0
        Dim Amount_total_D As Double = 0

        Dim Amount_total_C As Double = 0
        ' Row 0 is the header, so the sums start at row 1.
        For j As Integer = 1 To FG.Rows - 1
            Amount_D = Amount_D + CDbl(FG.TextMatrix(j, 4))
            Amount_C = Amount_C + CDbl(FG.TextMatrix(j, 5))
            '=======================Amount_In_Tatol=====================================
            Amount_total_D = Amount_total_D + CDbl(FG.TextMatrix(j, 10))
            Amount_total_C = Amount_total_C + CDbl(FG.TextMatrix(j, 11))
        Next

        txtSumAmountDr.Text = Format$(Amount_D, "#,##0.00")
        txtSumAmountCr.Text = Format$(Amount_C, "#,##0.00")
        ''=================Total_amount==================================
        txtSumTotalAmountDr.Text = Format$(Amount_total_D, "#,##0.00")
        txtSumTotalAmountCr.Text = Format$(Amount_total_C, "#,##0.00")
        ''================================================================
        If CDbl(txtSumAmountDr.Text) > CDbl(txtSumAmountCr.Text) Then
            Dr.Text = Format$(CDbl(txtSumAmountCr.Text) - CDbl(txtSumAmountDr.Text), "#,##0.00")
            Cr.Text = ("0.00")
            DDR.Text = Format$(CDbl(txtSumTotalAmountCr.Text) - CDbl(txtSumTotalAmountDr.Text), "#,##0.00")
            CCR.Text = ("0.00")
        End If
        If CDbl(txtSumAmountCr.Text) > CDbl(txtSumAmountDr.Text) Then
            Cr.Text = Format$(CDbl(txtSumAmountDr.Text) - CDbl(txtSumAmountCr.Text), "#,##0.00")
            Dr.Text = ("0.00")
            CCR.Text = Format$(CDbl(txtSumTotalAmountDr.Text) - CDbl(txtSumTotalAmountCr.Text), "#,##0.00")
            DDR.Text = ("0.00")
        End If
        ' A string comparison of the two formatted sums. Equal sums zero all four difference
        ' boxes, including DDR and CCR, even if the converted columns differ.
        If txtSumAmountDr.Text = txtSumAmountCr.Text Then
            Cr.Text = ("0.00")
            CCR.Text = ("0.00")
            Dr.Text = ("0.00")
            DDR.Text = ("0.00")
        End If
        LoadColor()
    End Sub

    ''' <summary>
    ''' A right click puts the current cell into edit mode. A left click on column 1 or 2 places
    ''' BtnSearch over that cell; any other click leaves it hidden.
    ''' </summary>
    Private Sub FG_MouseDownEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseDownEvent) Handles FG.MouseDownEvent
        Me.BtnSearch.Visible = False

        Select Case Control.MouseButtons
            Case Windows.Forms.MouseButtons.Right
                Me.FG.EditCell()
            Case Windows.Forms.MouseButtons.Left

                If Me.FG.Col = 1 Then Me.BtnSearch.Visible = True

                If Me.FG.Col = 1 Then
                    ' The button's position comes from the cell's left and top scaled down by 15,
                    ' plus a fraction of the cell width, relative to FG's own position on the
                    ' form.
                    Me.BtnSearch.Left = CInt(Me.FG.Left + Me.FG.CellLeft / 15 + Me.FG.CellWidth / 21)
                    Me.BtnSearch.Top = CInt(Me.FG.CellTop / 15 + Me.FG.Top)
                End If
                If Me.FG.Col = 2 Then
                    Me.BtnSearch.Visible = True
                    Me.BtnSearch.Left = CInt(Me.FG.Left + Me.FG.CellLeft / 15 + Me.FG.CellWidth / 21)
                    Me.BtnSearch.Top = CInt(Me.FG.CellTop / 15 + Me.FG.Top)

                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs on every selection move. txtRate must hold numeric text, or CDbl raises before anything
    ''' else happens.
    ''' </summary>
    Private Sub FG_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG.SelChange

        AllUser.MD_Curr = txt_Curr.Text
        AllUser.MD_Rate = CDbl(txtRate.Text)

        ' Only columns 1, 2, 4, 5, 6, 7 and 14 can be edited. The checks below can still lock
        ' columns 1 and 2.
        If FG.Col = 1 Or FG.Col = 2 Or FG.Col = 4 Or FG.Col = 5 Or FG.Col = 6 Or FG.Col = 7 Or FG.Col = 14 Then
            Me.FG.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            Me.FG.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        AllUser.R = CStr(FG.Row)
        AllUser.L = CStr(FG.Col)
        Label1.Text = AllUser.R
        Label2.Text = AllUser.L

        ' Columns 1 and 2 exclude each other within a row: once one of them holds text, the other
        ' becomes read-only.
        If FG.Col = 1 Then
            If FG.TextMatrix(FG.Row, 2) <> "" Then
                FG.Editable = VSFlex8U.EditableSettings.flexEDNone
            Else
                FG.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
            End If
        End If

        If FG.Col = 2 Then
            If FG.TextMatrix(FG.Row, 1) <> "" Then
                FG.BackColorSel = Color.White
                FG.Editable = VSFlex8U.EditableSettings.flexEDNone
            Else
                FG.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
            End If
        End If
        ' Renumbers column 0 after every selection move.
        Load_fg()
    End Sub

    ''' <summary>
    ''' Shows the amount converted to LAK and written out in words. For example, 100 with a rate of
    ''' 2.5 in a non-LAK currency gives "250.00". An blank amount leaves both boxes as they are.
    ''' </summary>
    Private Sub Amount_Later()
        If Trim(txtAmount.Text) = "" Then Exit Sub
        If CMB_Curr.Text = "LAK" Then
            txtAmount_Lak.Text = Format$(CDbl(txtAmount.Text), "##,##0.00")
        Else
            txtAmount_Lak.Text = Format$(CDbl(txtAmount.Text) * CDbl(txtRate.Text), "##,##0.00")
        End If
        MDNum_String.curr = ""
        ' The words get a currency suffix chosen by CMB_Curr's index: one suffix for index 0,
        ' another for index 1, and a third for any other index.
        If CMB_Curr.SelectedIndex = 0 Then
            txtAmount_Later.Text = Letter_amt(Me.txtAmount, False) & " ກີບ"
        ElseIf CMB_Curr.SelectedIndex = 1 Then
            txtAmount_Later.Text = Letter_amt(Me.txtAmount, False) & " ບາດ"
        Else
            txtAmount_Later.Text = Letter_amt(Me.txtAmount, False) & " ໂດລາ"
        End If
    End Sub

    Private Sub txtAmount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAmount.TextChanged
        Call Amount_Later()
    End Sub

    ''' <summary>
    ''' The zero test reads txtAmount, while the converted text comes from Txt; the callers in this
    ''' class pass txtAmount, so both refer to the same box. A zero or non-numeric amount returns an
    ''' empty string. The "##0.00" format has no group separators, so 1234.5 is passed to CMoney as
    ''' "1234.50".
    ''' </summary>
    Public Function Letter_amt(ByVal Txt As TextBox, Optional ByVal CurrKIP As Boolean = False) As String
        If Val(txtAmount.Text) <> 0 Then
            '-----------------------
            Return MDNum_String.CMoney(Format$(CDbl(Txt.Text), "##0.00"))
            '--------------------
        Else
            Return ""
        End If
    End Function


    ''' <summary>
    ''' MD_FROM tells the picker which form opened it. The picker returns its choice through
    ''' AllUser.MD_ACCODE, which stays empty if nothing was picked.
    ''' </summary>
    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        AllUser.MD_FROM = Me.Name
        AllUser.MD_KH = ""
        Frm_Acccode_items.ShowDialog()
        ' A picked code fills its row (amounts, currency, rate) as a typed one does.
        If AllUser.MD_ACCODE <> "" Then
            ' R and L take the cell the picker was opened from. Column 1 loads with load_Ac and
            ' column 2 with load_Ac2.
            R = FG.Row : L = FG.Col
            If L = "1" Then load_Ac() Else load_Ac2()
        End If
        ''============================
        Button3_Click(sender, e)
        FG.Focus()
        ''==============================
        AllUser.R = CStr(FG.Row)
        AllUser.L = CStr(FG.Col)

        If Label2.Text = 1 Then
        Else
        End If
        ' The voucher description defaults to the first row's column 3, and the row's column 14
        ' defaults to the reference number.
        If txt_descrip.Text = "" Then txt_descrip.Text = FG.TextMatrix(1, 3)
        If FG.TextMatrix(FG.Row, 14) = "" Then FG.TextMatrix(FG.Row, 14) = Txt_Referno.Text

    End Sub
    ''' <summary>
    ''' Uses the form field i as its counter. It numbers rows 1 through Rows − 2, so the last row
    ''' gets no number: with 4 rows, rows 1 and 2 are numbered and row 3 is not.
    ''' </summary>
    Sub Load_fg()
        For Me.i = 1 To FG.Rows - 2
            FG.TextMatrix(i, 0) = CStr(i)
        Next
    End Sub
    ''' <summary>
    ''' Each currency handler follows the same order: RateSetting, then the matching module rate
    ''' into txtRate, then the code into txt_Curr, then the highlight, then the totals.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        RateSetting()
        txtRate.Text = Format$(MDLAK, "#,##0.00")
        txt_Curr.Text = "LAK"
        sakhone()
        Calculate()
    End Sub
    ''' <summary>
    ''' Colours the checked button pale green and the other three white.
    ''' </summary>
    Private Sub sakhone()
        If Me.RadioButton1.Checked Then
            RadioButton1.BackColor = Color.PaleGreen
            RadioButton2.BackColor = Color.White
            RadioButton3.BackColor = Color.White
            RadioButton4.BackColor = Color.White
        ElseIf Me.RadioButton2.Checked Then
            RadioButton2.BackColor = Color.PaleGreen
            RadioButton1.BackColor = Color.White
            RadioButton3.BackColor = Color.White
            RadioButton4.BackColor = Color.White
        ElseIf Me.RadioButton3.Checked Then
            RadioButton3.BackColor = Color.PaleGreen
            RadioButton1.BackColor = Color.White
            RadioButton2.BackColor = Color.White
            RadioButton4.BackColor = Color.White
        ElseIf Me.RadioButton4.Checked Then
            RadioButton4.BackColor = Color.PaleGreen
            RadioButton1.BackColor = Color.White
            RadioButton2.BackColor = Color.White
            RadioButton3.BackColor = Color.White
        End If
    End Sub
    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        RateSetting()
        txtRate.Text = Format$(MDTHB_LAK, "#,##0.00")
        txt_Curr.Text = "THB"
        sakhone()
        Calculate()
    End Sub
    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        RateSetting()
        txtRate.Text = Format$(MDUSD_LAK, "#,##0.00")
        txt_Curr.Text = "USD"
        sakhone()
        Calculate()
    End Sub
    Private Sub RadioButton4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        RateSetting()
        txtRate.Text = Format$(MDEUR_LAK, "#,##0.00")
        txt_Curr.Text = "EUR"
        ' Of the four handlers, only the EUR one also rewrites the current row's currency and
        ' converted amounts before the totals are recomputed.
        Add_Rate()
        sakhone()
        Calculate()
    End Sub
    ''' <summary>
    ''' Does nothing while the header row is selected or while row 1 has no account in column 1.
    ''' </summary>
    Private Sub Add_Rate()
        If FG.Row = "0" Or FG.TextMatrix(1, 1) = "" Then
        Else

            If RadioButton1.Checked Then
                AllUser.CurrNm = "LAK"
            ElseIf RadioButton2.Checked Then
                AllUser.CurrNm = "THB"
            ElseIf RadioButton3.Checked Then
                AllUser.CurrNm = "USD"
            Else
                AllUser.CurrNm = "EUR"
            End If
            AllUser.MD_Curr = txt_Curr.Text
            AllUser.MD_Rate = CDbl(txtRate.Text)
            ' Columns 8 and 9 are written at AllUser.R while the amounts use FG.Row. The two are
            ' the same row only if SelChange has stored FG.Row since the last move.
            FG.TextMatrix(CInt(AllUser.R), 8) = AllUser.CurrNm
            FG.TextMatrix(CInt(AllUser.R), 9) = CStr(AllUser.MD_Rate)
            FG.TextMatrix(FG.Row, 4) = Format$(CDbl(FG.TextMatrix(FG.Row, 4)), "#,##0.00")
            FG.TextMatrix(FG.Row, 5) = Format$(CDbl(FG.TextMatrix(FG.Row, 5)), "#,##0.00")
            ' The converted amount is the amount times the row's rate: a debit of 100 at rate 2.5
            ' gives "250.00" in column 10.
            FG.TextMatrix(FG.Row, 10) = Format$(CDbl(FG.TextMatrix(FG.Row, 4)) * CDbl(FG.TextMatrix(FG.Row, 9)), "#,##0.00")
            FG.TextMatrix(FG.Row, 11) = Format$(CDbl(FG.TextMatrix(FG.Row, 5)) * CDbl(FG.TextMatrix(FG.Row, 9)), "#,##0.00")
        End If
    End Sub

    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Addnew()
        Load_fg()
    End Sub

    ''' <summary>
    ''' Resets the form for a new voucher. Setting FG.Rows to 1 keeps only the header, and AddItem
    ''' adds one empty line.
    ''' </summary>
    Private Sub Addnew()
        txt_Component_id2.ReadOnly = False
        txt_dt.Enabled = True
        Cmb_Component.Enabled = True
        AllUser.EditActive = False
        RadioButton1.Checked = True
        FG.Rows = 1
        CMBBK_ID.Enabled = True
        FG.AddItem(CStr(FG.Row))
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
        txtAmount_USD.Text = "0.00"
        Dim ssql_ As String
        ' Office "00" lists offices whose id is 6, 8 or 10 characters long. Any other office is
        ' limited to ids whose leading characters equal its own id, because the >= and <= bounds
        ' are the same value.
        If AllUser.Off_Id = "00" Then
            ssql_ = "and LEN(off_id)=6  or LEN(off_id)=8  or LEN(off_id)=10  "
        Else
            ssql_ = "  and  left(off_id,'" & Len(AllUser.Off_Id) & _
               "')>='" & Replace(AllUser.Off_Id, "'", "''") & "' and  left(off_id,'" & Len(AllUser.Off_Id) & _
               "')<='" & Replace(AllUser.Off_Id, "'", "''") & _
               "'  and (LEN(off_id)=6  or LEN(off_id)=8  or LEN(off_id)=10)   "
        End If
        With AllUser.RSC
            MDConnection.LoadRs("SELECT    off_id,off_nm   from AP_Office  where  1=1 " & ssql_ & "    order by off_id  ", AllUser.RSC)
            If .RecordCount > 0 Then
                txt_Component_id.Text = .Fields("off_id").Value.ToString
                txt_Component_nm.Text = .Fields("off_nm").Value.ToString
            End If

        End With

        ' Resetting the currency index and then calling Amount_Later shows the words for "0.00",
        ' which come out empty.
        CMB_Curr.SelectedIndex = 0

        Call Amount_Later()
        Dim RsC As New ADODB.Recordset
        Dim SSQL As String = ""
        With RsC
            ' The latest voucher by Date_work supplies default signatures, place and rate. The
            ' query on gen_sig below runs afterwards, so its signature values win.
            SSQL = " SELECT  top 1 *  from    AP_ACC_Gen order by Date_work DESC "
            Call MDConnection.LoadRs(SSQL, RsC)
            If .RecordCount <> 0 Then
                txt_Hder_no.Text = .Fields("Hder_no").Value.ToString
                txtSig1.Text = .Fields("Sig1").Value.ToString
                txtSig2.Text = .Fields("Sig2").Value.ToString
                txtSig3.Text = Format$(.Fields("Sig3").Value.ToString, "")
                txtSig4.Text = .Fields("Sig4").Value.ToString
                txtplace.Text = Format$(.Fields("Loacation").Value.ToString, "")

                txtRate.Text = Format$(CDbl(.Fields("Rate").Value), "#,##0.00")
            End If
        End With
        With RsC
            SSQL = "  select top 1(Don_ID) ,don_nm_L from AP_Donnor  "
            Call MDConnection.LoadRs(SSQL, RsC)
            If .RecordCount <> 0 Then
                txtdonnor_id.Text = .Fields("Don_ID").Value.ToString
                txtdonnor_nm.Text = .Fields("don_nm_L").Value.ToString
            End If
        End With

        With RsC
            ' Looks up by txt_Component_id2, not the txt_Component_id filled above. With no
            ' matching row, the signature fields are cleared, but the rate taken from the latest
            ' voucher stays.
            SSQL = " SELECT     *  from gen_sig  where off_id=N'" & Replace(txt_Component_id2.Text, "'", "''") & "'  "
            Call MDConnection.LoadRs(SSQL, RsC)
            If .RecordCount <> 0 Then
                txt_Hder_no.Text = .Fields("Hder_no").Value.ToString
                txtSig1.Text = .Fields("Sig1").Value.ToString
                txtSig2.Text = .Fields("Sig2").Value.ToString
                txtSig3.Text = Format$(.Fields("Sig3").Value.ToString, "")
                txtSig4.Text = .Fields("Sig4").Value.ToString
                txtplace.Text = Format$(.Fields("Loacation").Value.ToString, "")
            Else
                txt_Hder_no.Text = ""
                txtSig1.Text = ""
                txtSig2.Text = ""
                txtSig3.Text = ""
                txtSig4.Text = ""
                txtplace.Text = ""
            End If
        End With
        ' The voucher number depends on the book, the date and the component set above, so it is
        ' generated last.
        AutoNumber()
        Me.Txt_Referno.Focus()
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' The balance check compares the converted totals from columns 10 and 11, not the original
        ' amounts.
        If CDbl(txtSumTotalAmountDr.Text) <> CDbl(txtSumTotalAmountCr.Text) Then
            MsgBox("ບັນຊີນີ້ບໍ່ທັນບໍ່ທັນດູນດ່ຽງ ບໍ່ສາມາດບັນທຶກໄດ້!")
            Exit Sub
        End If
        If txtdonnor_id.Text = "" Then
            MsgBox("ກະລຸນາເລືອກ ແຫລ່ງທຶນ ກ່ອນ!")
            Exit Sub
        ElseIf txt_Component_id.Text = "" Then
            MsgBox("ກະລຸນາເລືອກ ໜ່ວຍງານ ກ່ອນ!")
            Exit Sub
        ElseIf FG.Rows = 1 Then
            MsgBox("ທ່ານຍັງບໍ່ທັນໄດ້ເລືອກລາຍການສິນຄ້າ")
            Exit Sub
        End If

        ' An empty number gets a fresh one. A filled number in an enabled box is refused, so
        ' saving an existing voucher relies on txtBill_no being disabled.
        If txtBill_no.Text = "" Then
            Call AutoNumber()
        ElseIf txtBill_no.Text <> "" And txtBill_no.Enabled = True Then
            MsgBox("ເລກບີນນີ້ມີແລ້ວ")
            Exit Sub
        End If
        ' The header is written first. Then the existing lines for this certify are deleted before
        ' the new ones go in, so saving an edited voucher replaces its lines instead of doubling
        ' them. All of it is one transaction, so a line that cannot be read keeps the old lines.
        MDConnection.Conn.BeginTrans()
        Try
        save()
        Call Load_Delete()
        Call SaveItems_E()
        Call SaveItems()
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            ' The rollback undoes every write of this save. The rethrow then skips the success
            ' message.
            Throw
        End Try
        MsgBox("ບັນທຶກສຳເລັດ")

    End Sub
    ''' <summary>
    ''' Clears the lines stored under this certify in both line tables. Quotes in the number are
    ''' doubled for the SQL literal.
    ''' </summary>
    Private Sub Load_Delete()
        MDConnection.Conn.Execute("DELETE FROM AP_ACC_Gen_Item WHERE certify=N'" & Replace(txtBill_no.Text, "'", "''") & "' ")
        MDConnection.Conn.Execute("DELETE FROM gen_jn WHERE certify=N'" & Replace(txtBill_no.Text, "'", "''") & "' ")
    End Sub
    ''' <summary>
    ''' Takes the highest last six characters of certify for the same year, book and first six
    ''' characters of the component, and adds 1. For example, "000041" becomes "000042". Sorting
    ''' those characters as text works because the numbers are zero-padded to six digits.
    ''' </summary>
    Private Sub AutoNumber()
        Dim bill, Y As String
        '============Auto Vou_NO ==============
        Dim Rscom As New ADODB.Recordset
        Call MDConnection.LoadRs("SELECT top 1 right(certify,6) As Bill_no " & _
                                 "from AP_ACC_Gen WHERE 1=1 and year(date_work)='" & Year(txt_dt.Value) & "' and Book=N'" & Replace(Trim(CMBBK_ID.Text), "'", "''") & "' and LEFT(Com_id,6)=N'" & Replace(Microsoft.VisualBasic.Left(txt_Component_id2.Text, 6), "'", "''") & "'  Order by right(certify,6) DESC", Rscom)
        If Rscom.RecordCount <> 0 Then
            txtBill_no.Text = Format$((CDbl(Rscom.Fields("Bill_no").Value) + 1), "000000")
        Else
            txtBill_no.Text = Format$(1, "000000")
        End If
        Y = CStr(Year(txt_dt.Value))
        ' Builds the full number as book-year-component prefix-sequence, for example B-Y-C-000042.
        txtBill_no.Text = Trim(CMBBK_ID.Text) & "-" & Y & "-" & Microsoft.VisualBasic.Left(txt_Component_id2.Text, 6) & "-" & txtBill_no.Text
    End Sub
    ''' <summary>
    ''' Keeps one Gen_sig row per office id: it inserts the row when none exists and otherwise
    ''' overwrites that row's signature fields with the form's values.
    ''' </summary>
    Private Sub save_sig()
        Dim RsC As New ADODB.Recordset
        With RsC
            MDConnection.LoadRs("SELECT off_id FROM  Gen_sig WHERE off_id = N'" & Replace(Trim(txt_Component_id2.Text), "'", "''") & "'   ", RsC)
            If .RecordCount = 0 Then
                Dim SSQL As String
                SSQL = "INSERT INTO Gen_sig (off_id,Hder_no,Sig1,Sig2,Sig3,Sig4,Loacation, last_update,   Create_user,last_user, pc_nm) " & _
                       " VALUES('" & Replace(Trim(txt_Component_id2.Text), "'", "''") & "', N'" & Apostrophe(txt_Hder_no.Text) & _
                       "', N'" & Apostrophe(txtSig1.Text) & "', N'" & Apostrophe(txtSig2.Text) & _
                       "', N'" & Apostrophe(txtSig3.Text) & "', N'" & Apostrophe(txtSig4.Text) & "', N'" & Apostrophe(txtplace.Text) & "', Getdate(), N'" & _
                       Replace(AllUser.MUserName, "'", "''") & "', N'" & Replace(AllUser.MUserName, "'", "''") & "', '" & Replace(AllUser.COMPUTER_NM, "'", "''") & "')"
                MDConnection.Conn.Execute(SSQL)
            Else
                MDConnection.Conn.Execute("UPDATE Gen_sig SET  off_id=N'" & Apostrophe(txt_Component_id2.Text) & "', " & _
                                          "Hder_no=N'" & Apostrophe(txt_Hder_no.Text) & "', " & _
                                          "Sig1=N'" & Apostrophe(txtSig1.Text) & "', " & _
                                          "Sig2=N'" & Apostrophe(txtSig2.Text) & "', " & _
                                          "Sig3=N'" & Apostrophe(txtSig3.Text) & "', " & _
                                          "Sig4=N'" & Apostrophe(txtSig4.Text) & "', " & _
                                          "Loacation=N'" & Apostrophe(txtplace.Text) & "', " & _
                                          "last_update=Getdate(), " & _
                                          "last_user=N'" & Replace(AllUser.MUserName, "'", "''") & "', " & _
                                          "pc_nm='" & Replace(AllUser.COMPUTER_NM, "'", "''") & "'" & _
                                          " WHERE off_id=N'" & Replace(txt_Component_id2.Text, "'", "''") & "' ")
            End If
        End With
    End Sub

End Class
