' Handles one adjustment journal entry in the grid FG, where each row carries debit (column 4) or
' credit (column 5) amounts with their converted amounts in columns 10 to 13. Pressing Enter in
' the grid converts the row for the chosen currency, moves the cursor, and runs Calculate, which
' totals the grid, shows the imbalance and recolours rows through LoadColor. When the entered
' debit and credit totals match, the user is asked to save. laod_Save validates and writes
' everything in one transaction, and reports success through the shared SaveDone flag so the
' caller knows whether to reset the form. chek_print loads the saved entry by bill number into a
' Crystal report, and Amount_Later fills the kip amount and the amount in words.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports VB = Microsoft.VisualBasic
Imports AxVSFlex8U
Imports ADODB

Partial Public Class Frm_Acc_Adjust
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Form-level counter. Load_Calculate uses it as its loop variable, so anything else that reads
    ''' i sees the last row index from that loop.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Cleared at the start of laod_Save and set only after the commit. The Enter handler resets
    ''' the form only when it is true, so a rejected or failed save leaves the grid as it was.
    ''' </summary>
    Private SaveDone As Boolean

    Friend WithEvents BtnSearch As System.Windows.Forms.Button
    Friend WithEvents Dr As System.Windows.Forms.TextBox
    Friend WithEvents DDR As System.Windows.Forms.TextBox
    Friend WithEvents Cr As System.Windows.Forms.TextBox
    Friend WithEvents CCR As System.Windows.Forms.TextBox
    Friend WithEvents txt_Curr As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtBill_no As System.Windows.Forms.TextBox
    Friend WithEvents CMB_Curr As System.Windows.Forms.ComboBox
    Friend WithEvents txtAmount_Later As System.Windows.Forms.TextBox
    Friend WithEvents txt_descrip As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Referno As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Fires on every key release, but the row work below runs only when CHK_FG is true and the key
    ''' is Enter (code 13).
    ''' </summary>
    Private Sub FG_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG.KeyUpEvent
        amt()
        If CHK_FG Then
            If e.keyCode = 13 Then
                If FG.Col = 4 Then FG.TextMatrix(FG.Row, 10) = Format(CDbl(FG.TextMatrix(FG.Row, 4)), "#,##0.00")
                If FG.Col = 5 Then FG.TextMatrix(FG.Row, 11) = Format(CDbl(FG.TextMatrix(FG.Row, 5)), "#,##0.00")

                ' CDbl throws on an empty or non-numeric cell, so both amount cells must hold a
                ' number before Enter is pressed.
                FG.TextMatrix(FG.Row, 4) = Format(CDbl(FG.TextMatrix(FG.Row, 4)), "#,##0.00")
                FG.TextMatrix(FG.Row, 5) = Format(CDbl(FG.TextMatrix(FG.Row, 5)), "#,##0.00")
                ' Column 8 records the row's currency. Columns 10 and 11 hold the kip debit and
                ' credit, and columns 12 and 13 hold the USD debit and credit.
                If CMB_Curr.Text = "USD" Then
                    FG.TextMatrix(FG.Row, 8) = "USD"
                    FG.TextMatrix(FG.Row, 12) = Format(CDbl(FG.TextMatrix(FG.Row, 4)), "#,##0.00")
                    FG.TextMatrix(FG.Row, 13) = Format(CDbl(FG.TextMatrix(FG.Row, 5)), "#,##0.00")

                    ' For USD the kip side is the amount times the row rate in column 9. Example:
                    ' 100.00 at rate 8,500 gives 850,000.00.
                    FG.TextMatrix(FG.Row, 10) = Format((CDbl(FG.TextMatrix(FG.Row, 4)) * CDbl(FG.TextMatrix(FG.Row, 9))), "#,##0.00")
                    FG.TextMatrix(FG.Row, 11) = Format((CDbl(FG.TextMatrix(FG.Row, 5)) * CDbl(FG.TextMatrix(FG.Row, 9))), "#,##0.00")

                ElseIf CMB_Curr.Text = "THB" Then
                    FG.TextMatrix(FG.Row, 8) = "THB"
                    If CDbl(FG.TextMatrix(FG.Row, 4)) > 0 Then
                        MD_AMTDR = CDbl(FG.TextMatrix(FG.Row, 4))
                        ' For THB, only the side with an amount is converted to USD, using the row
                        ' rate in column 9, as the kip columns below do. The other USD cell keeps
                        ' its old value. Example: 1,000 baht at rate 250 with MDUSD_LAK 8,500 gives
                        ' 250,000 / 8,500 = 29.41.
                        FG.TextMatrix(FG.Row, 12) = Format(((MD_AMTDR * CDbl(FG.TextMatrix(FG.Row, 9))) / MDUSD_LAK), "#,##0.00")
                    Else
                        MD_AMTCR = CDbl(FG.TextMatrix(FG.Row, 5))
                        FG.TextMatrix(FG.Row, 13) = Format(((MD_AMTCR * CDbl(FG.TextMatrix(FG.Row, 9))) / MDUSD_LAK), "#,##0.00")
                    End If
                    ' Both kip cells are recomputed from the baht amounts on every Enter,
                    ' whichever side has a value.
                    FG.TextMatrix(FG.Row, 10) = Format((CDbl(FG.TextMatrix(FG.Row, 4)) * CDbl(FG.TextMatrix(FG.Row, 9))), "#,##0.00")
                    FG.TextMatrix(FG.Row, 11) = Format((CDbl(FG.TextMatrix(FG.Row, 5)) * CDbl(FG.TextMatrix(FG.Row, 9))), "#,##0.00")
                Else
                    ' Any currency other than USD or THB is treated as kip. The amount is copied
                    ' as is, and the USD value divides by MDUSD_LAK. Example: 850,000 / 8,500 =
                    ' 100.00.
                    FG.TextMatrix(FG.Row, 8) = "LAK"
                    FG.TextMatrix(FG.Row, 10) = Format(CDbl(FG.TextMatrix(FG.Row, 4)), "#,##0.00")
                    FG.TextMatrix(FG.Row, 11) = Format(CDbl(FG.TextMatrix(FG.Row, 5)), "#,##0.00")

                    FG.TextMatrix(FG.Row, 12) = Format((CDbl(FG.TextMatrix(FG.Row, 4)) / MDUSD_LAK), "#,##0.00")
                    FG.TextMatrix(FG.Row, 13) = Format((CDbl(FG.TextMatrix(FG.Row, 5)) / MDUSD_LAK), "#,##0.00")
                End If
                ' An empty entry description takes the text of the first row's column 3.
                If txt_descrip.Text = "" Then txt_descrip.Text = FG.TextMatrix(1, 3)
                ' A row with no reference inherits the header reference number.
                If FG.TextMatrix(FG.Row, 14) = "" Then FG.TextMatrix(FG.Row, 14) = Txt_Referno.Text
                ' Cursor flow after Enter: debit account (1) goes to debit amount (4), then to the
                ' next row; credit account (2) goes to credit amount (5), then to the next row.
                If FG.Col = 1 Then

                    FG.Col() = 4
                ElseIf FG.Col = 4 Then

                    FG.TextMatrix(FG.Row, 4) = Format(CDbl(FG.TextMatrix(FG.Row, 4)), "#,##0.00")
                    ' When amt1 equals txtAmount, the next row starts in the credit account
                    ' column. Otherwise it starts in the debit account column.
                    If amt1 = CDbl(txtAmount.Text) Then

                        FG.Row() = FG.Row + 1
                        FG.Col() = 2
                    Else

                        FG.Row() = FG.Row + 1
                        FG.Col() = 1
                    End If
                ElseIf FG.Col = 2 Then

                    FG.Col() = 5
                ElseIf FG.Col = 5 Then
                    FG.TextMatrix(FG.Row, 5) = Format(CDbl(FG.TextMatrix(FG.Row, 5)), "#,##0.00")
                    ' Both outcomes move to column 2 of the next row, so the comparison does not
                    ' change where the cursor goes.
                    If amt2 = CDbl(txtAmount.Text) Then

                        FG.Row() = FG.Row + 1
                        FG.Col() = 2
                    Else

                        FG.Row() = FG.Row + 1
                        FG.Col() = 2
                    End If
                    ' Balanced means the formatted sum texts match exactly, so amounts are
                    ' compared after rounding to two decimals.
                    If txtSumAmountDr.Text = txtSumAmountCr.Text Then
                        ' Users whose status is Visitor are never offered the save prompt.
                        If AllUser.MD_STUSER <> "Visitor" Then
                            If MessageBox.Show(" ລາຍການເຄື່ອນໄຫວ ໜີ - ມີ ດູ່ນດ່ຽງແລ້ວ. ທ່ານຕ້ອງການບັນທຶກບໍ່?  ", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                                ' Save first. The form is reset and the grid reloaded only when
                                ' the save went through.
                                laod_Save()
                                If SaveDone Then
                                    Addnew()
                                    Load_fg()
                                End If
                            End If
                        End If
                    End If

                End If
                ' Recalculates totals and colours after every Enter, whatever column was being
                ' edited.
                Calculate()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Checks run in order and stop at the first failure: kip totals must balance, a component must
    ''' be chosen, and the grid must have a data row (Rows = 1 is the header only).
    ''' </summary>
    Private Sub laod_Save()
        SaveDone = False
        ' The balance test uses the converted totals from columns 10 and 11, not the entered
        ' amounts. A balanced entry in mixed currencies can still fail here.
        If CDbl(txtSumTotalAmountDr.Text) <> CDbl(txtSumTotalAmountCr.Text) Then
            MsgBox("ບັນຊີນີ້ບໍ່ທັນບໍ່ທັນດູນດ່ຽງ ບໍ່ສາມາດບັນທຶກໄດ້!")
        Else
            If txt_Component_id.Text = "" Then
                MsgBox("ກະລຸນາເລືອກ ໜ່ວຍງານ ກ່ອນ!")
            ElseIf FG.Rows = 1 Then
                MsgBox("ທ່ານຍັງບໍ່ທັນໄດ້ເລືອກລາຍການສິນຄ້າ")
            Else
                ' For a new entry whose bill number already exists in AP_ACC_Adjust, AutoNumber is
                ' called before anything is written.
                If Not EditActive Then
                    Dim RsTemp As New ADODB.Recordset
                    Dim Sql_Text As String
                    ' Single quotes in the bill number are doubled so that it stays one SQL string
                    ' literal.
                    Sql_Text = "Select * FROM AP_ACC_Adjust  WHERE certify=N'" & Replace(txtBill_no.Text, "'", "''") & "'   "
                    LoadRs(Sql_Text, RsTemp)
                    If RsTemp.RecordCount > 0 Then AutoNumber()
                    If RsTemp.State = 1 Then RsTemp.Close()
                End If
                ' Save the header, then delete, then save the items. This order is kept on every
                ' save, in one transaction, so an item that cannot be read keeps the old items.
                Conn.BeginTrans()
                ' Any exception rolls back all three steps and is rethrown, so SaveDone stays
                ' false and the caller does not reset the form.
                Try
                save()
                Load_Delete()
                SaveItems_E()
                Conn.CommitTrans()
                Catch
                    Conn.RollbackTrans()
                    Throw
                End Try
                ' Reached only after a successful commit.
                SaveDone = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Print only prints the report. Preview only shows it without printing. Both ticked, or
    ''' neither, shows the report and also prints it.
    ''' </summary>
    Private Sub chek_print()
        If Chk_Print.Checked = True And Chk_Preview.Checked = False Then
            Dim RSC As ADODB.Recordset
            Dim Sql_Text As String
            RSC = AllUser.RSC
            ' Inner joins tie the header to its book, donor, office and journal lines by certify.
            ' If any of these has no match, no rows come back and the "Data empty" message is
            ' shown.
            Sql_Text = " SELECT     dbo.AP_ACC_Adjust.*, AP_Donnor.Don_Sym, AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E," & _
                    "     dbo.books.bookname,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,"
            Sql_Text = Sql_Text + "      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo,"
            Sql_Text = Sql_Text + "      dbo.gen_jn.code_dr, dbo.gen_jn.code_cr, dbo.gen_jn.ac_code, dbo.gen_jn.ac_name,dbo.gen_jn.amount_dr, dbo.gen_jn.amount_cr, dbo.gen_jn.Curr_i,"
            Sql_Text = Sql_Text + "     dbo.gen_jn.Rate_i, dbo.gen_jn.amt_dr, dbo.gen_jn.amt_cr , dbo.gen_jn.Activity_id,dbo.gen_jn.cat_id, gen_jn.amt_USD_dr,gen_jn.amt_USD_cr"
            Sql_Text = Sql_Text + "                     FROM         dbo.AP_ACC_Adjust INNER JOIN" & _
                    "                      books ON AP_ACC_Adjust.Book = books.bookid INNER JOIN" & _
                    "      AP_Donnor ON AP_ACC_Adjust.don_id = AP_Donnor.Don_ID INNER JOIN" & _
                    "      AP_Office ON AP_ACC_Adjust.Com_id = AP_Office.off_id INNER JOIN" & _
                    "     dbo.gen_jn ON dbo.AP_ACC_Adjust.certify = dbo.gen_jn.certify" & _
                    "      WHERE    AP_ACC_Adjust.certify = N'" & Replace(txtBill_no.Text, "'", "''") & "'     "
            ' The report is bound to AllUser.RSC, the recordset this query fills. That recordset
            ' is shared through AllUser rather than owned by this form.
            LoadRs(Sql_Text, AllUser.RSC)
            If RSC.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
            Dim frm As FrmPreview = New FrmPreview : Dim Rpt As New CrystalReport_ACC_GEN()
            Rpt.SetDataSource(AllUser.RSC) : Rpt.Refresh() : frm.ReportViewer.ReportSource = Rpt : frm.ReportViewer.Zoom(100)
            frm.ReportViewer.DisplayGroupTree = False : frm.WindowState = FormWindowState.Maximized : frm.Show()
            ' Printing starts after the preview window is shown, so the user gets both the window
            ' and the print.
            frm.ReportViewer.PrintReport()
            RSC = Nothing
        ElseIf Chk_Preview.Checked = True And Chk_Print.Checked = False Then
            Dim RSC As ADODB.Recordset
            Dim Sql_Text As String
            RSC = AllUser.RSC
            Sql_Text = " SELECT     dbo.AP_ACC_Adjust.*, AP_Donnor.Don_Sym, AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E," & _
                    "     dbo.books.bookname,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,"
            Sql_Text = Sql_Text + "      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo,"
            Sql_Text = Sql_Text + "      dbo.gen_jn.code_dr, dbo.gen_jn.code_cr, dbo.gen_jn.ac_code, dbo.gen_jn.ac_name,dbo.gen_jn.amount_dr, dbo.gen_jn.amount_cr, dbo.gen_jn.Curr_i,"
            Sql_Text = Sql_Text + "     dbo.gen_jn.Rate_i, dbo.gen_jn.amt_dr, dbo.gen_jn.amt_cr , dbo.gen_jn.Activity_id,dbo.gen_jn.cat_id, gen_jn.amt_USD_dr,gen_jn.amt_USD_cr"
            Sql_Text = Sql_Text + "                     FROM         dbo.AP_ACC_Adjust INNER JOIN" & _
                    "                      books ON AP_ACC_Adjust.Book = books.bookid INNER JOIN" & _
                    "      AP_Donnor ON AP_ACC_Adjust.don_id = AP_Donnor.Don_ID INNER JOIN" & _
                    "      AP_Office ON AP_ACC_Adjust.Com_id = AP_Office.off_id INNER JOIN" & _
                    "     dbo.gen_jn ON dbo.AP_ACC_Adjust.certify = dbo.gen_jn.certify" & _
                    "      WHERE    AP_ACC_Adjust.certify = N'" & Replace(txtBill_no.Text, "'", "''") & "'   "
            LoadRs(Sql_Text, AllUser.RSC)
            If RSC.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
            Dim frm As FrmPreview = New FrmPreview : Dim Rpt As New CrystalReport_ACC_GEN()
            Rpt.SetDataSource(AllUser.RSC) : Rpt.Refresh() : frm.ReportViewer.ReportSource = Rpt : frm.ReportViewer.Zoom(100)
            frm.ReportViewer.DisplayGroupTree = False : frm.WindowState = FormWindowState.Maximized : frm.Show()
            RSC = Nothing
        Else
            Dim RSC As ADODB.Recordset
            Dim Sql_Text As String
            RSC = AllUser.RSC
            Sql_Text = " SELECT     dbo.AP_ACC_Adjust.*, AP_Donnor.Don_Sym, AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E," & _
                    "     dbo.books.bookname,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,"
            Sql_Text = Sql_Text + "      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo,"
            Sql_Text = Sql_Text + "      dbo.gen_jn.code_dr, dbo.gen_jn.code_cr, dbo.gen_jn.ac_code, dbo.gen_jn.ac_name,dbo.gen_jn.amount_dr, dbo.gen_jn.amount_cr, dbo.gen_jn.Curr_i,"
            Sql_Text = Sql_Text + "     dbo.gen_jn.Rate_i, dbo.gen_jn.amt_dr, dbo.gen_jn.amt_cr , dbo.gen_jn.Activity_id,dbo.gen_jn.cat_id, gen_jn.amt_USD_dr,gen_jn.amt_USD_cr"
            Sql_Text = Sql_Text + "                     FROM         dbo.AP_ACC_Adjust INNER JOIN" & _
                    "                      books ON AP_ACC_Adjust.Book = books.bookid INNER JOIN" & _
                    "      AP_Donnor ON AP_ACC_Adjust.don_id = AP_Donnor.Don_ID INNER JOIN" & _
                    "      AP_Office ON AP_ACC_Adjust.Com_id = AP_Office.off_id INNER JOIN" & _
                    "     dbo.gen_jn ON dbo.AP_ACC_Adjust.certify = dbo.gen_jn.certify" & _
                    "      WHERE    AP_ACC_Adjust.certify = N'" & Replace(txtBill_no.Text, "'", "''") & "'      "
            LoadRs(Sql_Text, AllUser.RSC)
            If RSC.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
            Dim frm As FrmPreview = New FrmPreview : Dim Rpt As New CrystalReport_ACC_GEN()
            Rpt.SetDataSource(AllUser.RSC) : Rpt.Refresh() : frm.ReportViewer.ReportSource = Rpt : frm.ReportViewer.Zoom(100)
            frm.ReportViewer.DisplayGroupTree = False : frm.WindowState = FormWindowState.Maximized : frm.Show()
            frm.ReportViewer.PrintReport()
            RSC = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Highlights filled account cells and numbers those rows in column 0. The current cell is
    ''' saved in AllUser.FgR and FgC because the loop moves FG.Row and FG.Col to style each cell.
    ''' </summary>
    Public Sub LoadColor()
        Dim r As Integer
        AllUser.FgR = FG.Row : AllUser.FgC = FG.Col
        Dim Rs_Temp As New ADODB.Recordset
        ' Redraw stays off during the loop so the many cell moves are not painted one by one.
        FG.Redraw = VSFlex8U.RedrawSettings.flexRDNone
        FG.Col() = 1 : FG.Row() = FG.Rows - 1 : FG.CellBackColor = Color.LightCyan
        FG.Col() = 2 : FG.CellBackColor = Color.LightCyan

        For r = 1 To FG.Rows - 1
            FG.Row() = r
            ' A filled debit account makes its account and amount cells light cyan and bold. An
            ' empty one only turns the account cell white, and column 4 keeps any earlier styling.
            If Trim(FG.TextMatrix(r, 1)) <> "" Then
                FG.Col() = 1 : FG.CellBackColor = Color.LightCyan : FG.CellFontBold = True
                FG.Col() = 4 : FG.CellBackColor = Color.LightCyan : FG.CellFontBold = True
                FG.TextMatrix(r, 0) = CStr(r)
            ElseIf Trim(FG.TextMatrix(r, 1)) = "" Then
                FG.Col() = 1 : FG.CellBackColor = Color.White
            End If
            ' The credit side mirrors the debit side, using columns 2 and 5.
            If Trim(FG.TextMatrix(r, 2)) <> "" Then
                FG.Col() = 2 : FG.CellBackColor = Color.LightCyan : FG.CellFontBold = True
                FG.Col() = 5 : FG.CellFontBold = True : FG.CellBackColor = Color.LightCyan
                FG.TextMatrix(r, 0) = CStr(r)
            End If
            If Trim(FG.TextMatrix(r, 2)) = "" Then
                FG.Col() = 2 : FG.CellBackColor = Color.White
            End If
        Next
        ' Restores the saved cell and turns redraw back on, so the user's selection is unchanged
        ' after colouring.
        FG.Row = AllUser.FgR : FG.Col = AllUser.FgC : FG.Redraw = VSFlex8U.RedrawSettings.flexRDDirect
    End Sub
    ''' <summary>
    ''' Calculate reads the whole grid on each call, so every pass produces the same totals as one
    ''' call.
    ''' </summary>
    Private Sub Load_Calculate()
        For i = 1 To FG.Rows - 1
            Calculate()
        Next
    End Sub
    ''' <summary>
    ''' Sums entered amounts (columns 4 and 5) and kip amounts (columns 10 and 11) over all data
    ''' rows. It then shows the shortfall as a negative figure on the larger side.
    ''' </summary>
    Private Sub Calculate()
        Dim p As Integer
        Dim Sum_Amt_Dr, Sum_Amt_Cr, total_Dr, Total_Cr As Double
        Sum_Amt_Dr = 0 : Sum_Amt_Cr = 0 : total_Dr = 0 : Total_Cr = 0
        ' Each summed cell goes through CDbl, so any empty or non-numeric amount cell in any row
        ' makes the whole calculation throw.
        For p = 1 To FG.Rows - 1
            Sum_Amt_Dr = Sum_Amt_Dr + CDbl(FG.TextMatrix(p, 4))
            Sum_Amt_Cr = Sum_Amt_Cr + CDbl(FG.TextMatrix(p, 5))
            total_Dr = total_Dr + CDbl(FG.TextMatrix(p, 10))
            Total_Cr = Total_Cr + CDbl(FG.TextMatrix(p, 11))
        Next p
        txtSumAmountDr.Text = Format(Sum_Amt_Dr, "#,##0.00")
        txtSumAmountCr.Text = Format(Sum_Amt_Cr, "#,##0.00")
        txtSumTotalAmountDr.Text = Format(total_Dr, "#,##0.00")
        txtSumTotalAmountCr.Text = Format(Total_Cr, "#,##0.00")
        ' Example: debit 1,000.00 and credit 600.00 give Dr "-400.00" and Cr "0.00". DDR and CCR
        ' do the same with the kip totals.
        If CDbl(txtSumAmountDr.Text) > CDbl(txtSumAmountCr.Text) Then
            Dr.Text = Format(CDbl(txtSumAmountCr.Text) - CDbl(txtSumAmountDr.Text), "#,##0.00")
            Cr.Text = "0.00"
            DDR.Text = Format(CDbl(txtSumTotalAmountCr.Text) - CDbl(txtSumTotalAmountDr.Text), "#,##0.00")
            CCR.Text = "0.00"
        End If
        If CDbl(txtSumAmountCr.Text) > CDbl(txtSumAmountDr.Text) Then
            Cr.Text = Format(CDbl(txtSumAmountDr.Text) - CDbl(txtSumAmountCr.Text), "#,##0.00")
            Dr.Text = "0.00"
            CCR.Text = Format(CDbl(txtSumTotalAmountDr.Text) - CDbl(txtSumTotalAmountCr.Text), "#,##0.00")
            DDR.Text = "0.00"
        End If
        ' When the formatted sums are equal, all four difference boxes are zeroed, even if the kip
        ' totals differ.
        If txtSumAmountDr.Text = txtSumAmountCr.Text Then
            Cr.Text = "0.00"
            CCR.Text = "0.00"
            Dr.Text = "0.00"
            DDR.Text = "0.00"
        End If
        LoadColor()
    End Sub

    ''' <summary>
    ''' Hides the search button on every click, then shows it again only for a left click in an
    ''' account column.
    ''' </summary>
    Private Sub FG_MouseDownEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseDownEvent) Handles FG.MouseDownEvent


        BtnSearch.Visible = False

        ' Reads the form's MouseButtons property, which gives the buttons held at that moment
        ' rather than the event arguments.
        Select Case MouseButtons

            Case System.Windows.Forms.MouseButtons.Right
                FG.EditCell()
            Case System.Windows.Forms.MouseButtons.Left
                If FG.Col = 1 Then
                    BtnSearch.Visible = True
                Else

                End If
                If FG.Col = 1 Then
                    ' The button is placed over the clicked cell. The grid's cell coordinates are
                    ' scaled and then offset by the grid's own Left and Top.
                    BtnSearch.Left = Me.FG.Left + FG.CellLeft / 15 + FG.CellWidth / 21
                    BtnSearch.Top = FG.CellTop / 15 + Me.FG.Top
                End If
                If FG.Col = 2 Then
                    BtnSearch.Visible = True
                    BtnSearch.Left = Me.FG.Left + FG.CellLeft / 15 + FG.CellWidth / 21
                    BtnSearch.Top = FG.CellTop / 15 + Me.FG.Top
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Runs on every cell move. It publishes the currency and rate through AllUser, with CDbl
    ''' throwing if txtRate is empty, and then reloads the grid through Load_fg.
    ''' </summary>
    Private Sub FG_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG.SelChange
        AllUser.MD_Curr = txt_Curr.Text
        AllUser.MD_Rate = CDbl(txtRate.Text)
        ' Only account, amount and columns 6, 7 and 14 can be edited. Every other column is
        ' read-only.
        If FG.Col = 1 Or FG.Col = 2 Or FG.Col = 4 Or FG.Col = 5 Or FG.Col = 6 Or FG.Col = 7 Or FG.Col = 14 Then
            FG.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        AllUser.R = FG.Row : AllUser.L = FG.Col
        Label1.Text = AllUser.R : Label2.Text = AllUser.L
        ' A row holds either a debit account or a credit account. Once one account column is
        ' filled, the other is locked.
        If FG.Col = 1 Then
            If Me.FG.TextMatrix(FG.Row, 2) <> "" Then
                Me.FG.Editable = VSFlex8U.EditableSettings.flexEDNone
            Else
                Me.FG.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
            End If
        End If

        If FG.Col = 2 Then
            If Me.FG.TextMatrix(FG.Row, 1) <> "" Then
                Me.FG.BackColorSel = Color.White
                Me.FG.Editable = VSFlex8U.EditableSettings.flexEDNone
            Else
                Me.FG.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
            End If
        End If
        Call Load_fg()

    End Sub

    ''' <summary>
    ''' Does nothing when the amount is blank. For non-kip currencies the kip box is the amount
    ''' times txtRate; example: 100 at 8,500 gives 850,000.00.
    ''' </summary>
    Private Sub Amount_Later()
        If Trim(txtAmount.Text) = "" Then Exit Sub
        If CMB_Curr.Text = "LAK" Then
            txtAmount_Lak.Text = Format(CDbl(txtAmount.Text), "##,##0.00")
        Else
            txtAmount_Lak.Text = Format(CDbl(txtAmount.Text) * CDbl(txtRate.Text), "##,##0.00")

        End If
        MDNum_String.curr = ""

        'Checking Layout Form Total Amount
        If CMB_Curr.SelectedIndex = 0 Then
            txtAmount_Later.Text = Letter_amt(txtAmount) & " ກີບ"
        ElseIf CMB_Curr.SelectedIndex = 1 Then
            txtAmount_Later.Text = Letter_amt(txtAmount) & " ບາດ"
        Else
            txtAmount_Later.Text = Letter_amt(txtAmount) & " ໂດລາ"
        End If
    End Sub
    ''' <summary>
    ''' The zero test always reads txtAmount, whatever box is passed in, and Val takes only its
    ''' leading number. A zero or missing leading number returns an empty string; otherwise the
    ''' passed box's value goes to CMoney with two decimals.
    ''' </summary>
    Function Letter_amt(ByVal Txt As System.Windows.Forms.TextBox, Optional ByVal CurrKIP As Boolean = False) As String
        If Val(Me.txtAmount.Text) <> 0 Then
            Return MDNum_String.CMoney(Format(CDbl(Txt.Text), "##0.00"))
        Else
            Return ""
        End If
    End Function
End Class
