' Handles the line grid of a general journal voucher form: it fills grid rows from the amount
' fields, converts typed debit and credit amounts into LAK and USD columns, keeps totals, and
' saves and prints the voucher once debits and credits balance. The grid FG holds one line per
' row: codes in columns 1 and 2, description in 3, debit and credit in 4 and 5, currency in 8,
' rate in 9, LAK amounts in 10 and 11, USD amounts in 12 and 13, and a reference in 14. Pressing
' Enter in the grid drives the flow. FG_KeyUpEvent recomputes totals through amt, converts the row
' and moves the cursor. When the totals match, it offers to save through laod_Save and then prints
' through chek_print. State is shared through fields such as amt1, amt2, CHK_FG and SAVE_DONE.
Option Explicit On
Imports ADODB

Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports VB = Microsoft.VisualBasic
Partial Public Class Frm_Acc_Gen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loop counter used by Load_Calculate; LoadColor declares its own local i, which hides this
    ''' one there.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Credit total from column 5, refreshed by amt and read by load_Ac2 and by the Enter handling.
    ''' </summary>
    Dim amt2 As Double
    ''' <summary>
    ''' Set by any KeyDown in the grid; FG_KeyUpEvent does nothing until it is True.
    ''' </summary>
    Private CHK_FG As Boolean
    ''' <summary>
    ''' True only after laod_Save commits; the Enter handling checks it before printing and clearing
    ''' the form.
    ''' </summary>
    Private SAVE_DONE As Boolean

    ''' <summary>
    ''' Writes one grid row R from the amount fields. When L is "1" the amount lands on the debit
    ''' side, otherwise on credit. Row "1" takes txtAmount directly. Other debit rows take the open
    ''' difference, e.g. summed Dr 1,000 and Cr 400 give a debit of 600.
    ''' </summary>
    Private Sub load_Ac2()

        If L = "1" Then
            If R = "1" Then
                MD_AMTDR = Format(CDbl(txtAmount.Text), "#,##0.00")
                MD_AMTCR = 0
                MD_AMTDR_LAK = Format(CDbl(txtAmount_Lak.Text), "#,##0.00")
                MD_AMTCR_LAK = 0
            Else
                MD_AMTDR = txtSumAmountDr.Text - txtSumAmountCr.Text
                MD_AMTCR = 0
                MD_AMTDR_LAK = Format((txtSumTotalAmountDr.Text - txtSumTotalAmountCr.Text), "#,##0.00")
                MD_AMTCR_LAK = 0
            End If
        Else
            If R = "1" Then
                MD_AMTCR = Format(CDbl(txtAmount.Text), "#,##0.00")
                MD_AMTDR = 0
                MD_AMTCR_LAK = Format(CDbl(txtAmount_Lak.Text), "#,##0.00")
                MD_AMTDR_LAK = 0

            Else
                MD_AMTCR = Format(CDbl(txtAmount.Text), "#,##0.00")
                MD_AMTDR = 0
                MD_AMTCR_LAK = Format(CDbl(txtAmount_Lak.Text), "#,##0.00")
                MD_AMTDR_LAK = 0
            End If
        End If

        ' Signs are dropped so a negative difference still posts as a positive amount, e.g. -200
        ' becomes 200.
        If MD_AMTDR < 0 Then
            MD_AMTDR = MD_AMTDR * -1

        End If
        If MD_AMTCR < 0 Then
            MD_AMTCR = MD_AMTCR * -1
        End If
        ' amt refreshes amt1 and amt2 from the grid. When the credit differs from the credit
        ' already posted, only the remainder is kept, e.g. 1,000 with 600 already posted leaves
        ' 400.
        amt()
        If MD_AMTCR <> amt2 Then
            MD_AMTCR = MD_AMTCR - amt2
        End If

        ' A credit already typed into row R wins over the computed one.
        If FG.get_TextMatrix(R, 5) <> 0 Then MD_AMTCR = FG.get_TextMatrix(R, 5)


        ' Column L of row R gets the code from column 2 of the current row; the later write to
        ' column 4 leaves the debit amount there.
        FG.set_TextMatrix(R, L, FG.get_TextMatrix(FG.Row, 2))
        FG.set_TextMatrix(R, 4, FG.get_TextMatrix(FG.Row, 3))
        FG.set_TextMatrix(R, 4, Format(MD_AMTDR, "#,##0.00"))
        FG.set_TextMatrix(R, 5, Format(MD_AMTCR, "#,##0.00"))
        FG.set_TextMatrix(R, 8, MD_Curr)
        ' The rate comes from txtRate into column 9, and the LAK amounts go into columns 10 and
        ' 11.
        FG.set_TextMatrix(R, 9, Format(CDbl(txtRate.Text), "#,##0.00"))
        FG.set_TextMatrix(R, 10, Format(MD_AMTDR_LAK, "#,##0.00"))
        FG.set_TextMatrix(R, 11, Format(MD_AMTCR_LAK, "#,##0.00"))


        ' A new empty row is appended once the last row has a description in column 3, so there is
        ' always a row at the bottom to type into.
        If FG.get_TextMatrix(FG.Rows - 1, 3) <> "" Then
            FG.Rows = FG.Rows + 1
        End If

    End Sub
    ''' <summary>
    ''' Looks up AccId in Acc_Code, doubling apostrophes so the value stays inside the quoted
    ''' literal. AccName stays empty when nothing matches; if several rows match, the last one read
    ''' sets AccId and AccName, both trimmed.
    ''' </summary>
    Sub LoadText()
        AccName = ""
        MDConnection.LoadRs("SELECT * FROM Acc_Code WHERE AC_CODE = N'" & Replace(AccId, "'", "''") & "'", RSC)
        With RSC
            Do While Not .EOF
                AccId = Trim(.Fields("AC_CODE").Value)
                AccName = Trim(RSC.Fields("Name_L").Value)
                .MoveNext()
            Loop
        End With
    End Sub

    Private Sub FG_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG.DblClick
        ' The last row is the blank entry row and cannot be deleted.
        If FG.Row = FG.Rows - 1 Then Exit Sub

        AccCD = FG.get_TextMatrix(FG.Row, 1) & FG.get_TextMatrix(FG.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Removes the current row after the user answers Yes, then Calculate refreshes the
            ' totals.
            FG.RemoveItem()
            Calculate()

        End If
    End Sub
    ''' <summary>
    ''' Sums debit column 4 into amt1 and credit column 5 into amt2 over every row below the header,
    ''' the entry row included. Each of those cells must hold text CDbl can read, since one that
    ''' cannot raises an exception and stops the sum.
    ''' </summary>
    Private Sub amt()
        amt1 = 0
        amt2 = 0
        For k As Integer = 1 To FG.Rows - 1
            amt1 += CDbl(FG.get_TextMatrix(k, 4))
            amt2 += CDbl(FG.get_TextMatrix(k, 5))

        Next
    End Sub

    Private Sub FG_KeyDownEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyDownEvent) Handles FG.KeyDownEvent
        CHK_FG = True
    End Sub
    Private Sub FG_KeyUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG.KeyUpEvent
        ' Totals are refreshed on every key release, before the Enter check, so the comparisons
        ' below see the current grid.
        Call amt()

        If CHK_FG = True Then


            If e.keyCode = Keys.Enter Then
                ' The just-typed amount is first copied into the matching LAK column; the currency
                ' branch below may overwrite it.
                If FG.Col = 4 Then
                    FG.set_TextMatrix(FG.Row, 10, Format(CDbl(FG.get_TextMatrix(FG.Row, 4)), "#,##0.00"))
                End If
                If FG.Col = 5 Then
                    FG.set_TextMatrix(FG.Row, 11, Format(CDbl(FG.get_TextMatrix(FG.Row, 5)), "#,##0.00"))
                End If
                FG.set_TextMatrix(FG.Row, 4, Format(CDbl(FG.get_TextMatrix(FG.Row, 4)), "#,##0.00"))
                FG.set_TextMatrix(FG.Row, 5, Format(CDbl(FG.get_TextMatrix(FG.Row, 5)), "#,##0.00"))
                ' USD: columns 12 and 13 take the amounts as typed, and LAK is the amount times
                ' the row rate in column 9, e.g. 100 at 21,000 gives 2,100,000.00.
                If CMB_Curr.Text = "USD" Then
                    FG.set_TextMatrix(FG.Row, 8, "USD")
                    FG.set_TextMatrix(FG.Row, 12, Format(CDbl(FG.get_TextMatrix(FG.Row, 4)), "#,##0.00"))
                    FG.set_TextMatrix(FG.Row, 13, Format(CDbl(FG.get_TextMatrix(FG.Row, 5)), "#,##0.00"))
                    FG.set_TextMatrix(FG.Row, 10, Format((CDbl(FG.get_TextMatrix(FG.Row, 4)) * CDbl(FG.get_TextMatrix(FG.Row, 9))), "#,##0.00"))
                    FG.set_TextMatrix(FG.Row, 11, Format((CDbl(FG.get_TextMatrix(FG.Row, 5)) * CDbl(FG.get_TextMatrix(FG.Row, 9))), "#,##0.00"))

                Else
                    ' THB: only the debit side, when it is positive, or else the credit side gets
                    ' a USD value. That value is converted through LAK: 1,000 at rate 600 is
                    ' 600,000 LAK, which divided by an MDUSD_LAK of 21,000 gives 28.57.
                    If CMB_Curr.Text = "THB" Then
                        FG.set_TextMatrix(FG.Row, 8, "THB")
                        If CDbl(FG.get_TextMatrix(FG.Row, 4)) > 0 Then
                            MD_AMTDR = CDbl(FG.get_TextMatrix(FG.Row, 4))
                            FG.set_TextMatrix(FG.Row, 12, Format((MD_AMTDR * CDbl(FG.get_TextMatrix(FG.Row, 9))) / MDUSD_LAK, "#,##0.00"))
                        Else
                            MD_AMTCR = CDbl(FG.get_TextMatrix(FG.Row, 5))
                            FG.set_TextMatrix(FG.Row, 13, Format((MD_AMTCR * CDbl(FG.get_TextMatrix(FG.Row, 9))) / MDUSD_LAK, "#,##0.00"))
                        End If

                        FG.set_TextMatrix(FG.Row, 10, Format((CDbl(FG.get_TextMatrix(FG.Row, 4)) * CDbl(FG.get_TextMatrix(FG.Row, 9))), "#,##0.00"))
                        FG.set_TextMatrix(FG.Row, 11, Format((CDbl(FG.get_TextMatrix(FG.Row, 5)) * CDbl(FG.get_TextMatrix(FG.Row, 9))), "#,##0.00"))

                    Else
                        ' Any other currency is treated as LAK: the amounts copy straight to
                        ' columns 10 and 11, and USD is the amount divided by MDUSD_LAK.
                        FG.set_TextMatrix(FG.Row, 8, "LAK")
                        FG.set_TextMatrix(FG.Row, 10, Format(CDbl(FG.get_TextMatrix(FG.Row, 4)), "#,##0.00"))
                        FG.set_TextMatrix(FG.Row, 11, Format(CDbl(FG.get_TextMatrix(FG.Row, 5)), "#,##0.00"))

                        FG.set_TextMatrix(FG.Row, 12, Format((CDbl(FG.get_TextMatrix(FG.Row, 4)) / MDUSD_LAK), "#,##0.00"))
                        FG.set_TextMatrix(FG.Row, 13, Format((CDbl(FG.get_TextMatrix(FG.Row, 5)) / MDUSD_LAK), "#,##0.00"))

                    End If

                End If

                ' The first line's description and the form's reference number serve as defaults
                ' while those fields are still blank.
                If txt_descrip.Text = "" Then txt_descrip.Text = FG.get_TextMatrix(1, 3)
                If FG.get_TextMatrix(FG.Row, 14) = "" Then FG.set_TextMatrix(FG.Row, 14, Txt_Referno.Text)
                ' Enter moves the cursor. From code column 1 it goes to debit column 4. After a
                ' debit, the next row opens at column 1 for another debit until amt1 equals
                ' txtAmount or txtAmount is zero; then it opens at column 2 for credit codes.
                ' Column 2 leads to credit column 5, and after a credit the next row opens at
                ' column 2 in either case.
                If FG.Col = 1 Then
                    FG.Col = 4
                ElseIf FG.Col = 4 Then
                    FG.set_TextMatrix(FG.Row, 4, Format(CDbl(FG.get_TextMatrix(FG.Row, 4)), "#,##0.00"))
                    If amt1 = txtAmount.Text Or CDbl(txtAmount.Text) = 0 Then
                        FG.Row = FG.Row + 1
                        FG.Col = 2
                    Else
                        FG.Row = FG.Row + 1
                        FG.Col = 1
                    End If
                ElseIf FG.Col = 2 Then
                    FG.Col = 5
                ElseIf FG.Col = 5 Then
                    FG.set_TextMatrix(FG.Row, 5, Format(CDbl(FG.get_TextMatrix(FG.Row, 5)), "#,##0.00"))

                    If amt2 = txtAmount.Text Then
                        FG.Row = FG.Row + 1
                        FG.Col = 2
                    Else
                        FG.Row = FG.Row + 1
                        FG.Col = 2
                    End If
                    ' After a credit the totals are recalculated. A save is offered only when the
                    ' displayed Dr and Cr sums match as text, the user is not "Visitor" and the
                    ' LAK totals also match. Otherwise a message is shown and the handler leaves
                    ' before the final Calculate.
                    Calculate()
                    If txtSumAmountDr.Text = txtSumAmountCr.Text Then
                        If MD_STUSER <> "Visitor" Then
                            If CDbl(txtSumTotalAmountDr.Text) <> CDbl(txtSumTotalAmountCr.Text) Then
                                MsgBox("ບັນຊີນີ້ບໍ່ທັນບໍ່ທັນດູນດ່ຽງ ບໍ່ສາມາດບັນທຶກໄດ້!")
                                Exit Sub
                            End If
                            ' txtAmount takes the balanced debit total before saving.
                            txtAmount.Text = Format(CDbl(txtSumAmountDr.Text), "#,##0.00")

                            If MessageBox.Show(" ລາຍການເຄື່ອນໄຫວ ໜີ - ມີ ດູ່ນດ່ຽງແລ້ວ. ທ່ານຕ້ອງການບັນທຶກບໍ່?  ", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                Call laod_Save()
                                ' Printing, clearing with Addnew and reloading the grid happen
                                ' only when the save committed; an exception from laod_Save
                                ' propagates out of this handler and skips them.
                                If SAVE_DONE Then
                                    Call chek_print()
                                    Call Addnew()
                                    Call Load_fg()
                                End If
                            End If
                        End If


                    End If

                End If
                Call Calculate()

            End If
        End If
    End Sub
    ''' <summary>
    ''' Saves the voucher. SAVE_DONE is cleared first so every early exit reports failure. A
    ''' component must be chosen, and the grid must have rows beyond the header row.
    ''' </summary>
    Private Sub laod_Save()
        SAVE_DONE = False
        If txt_Component_id.Text = "" Then
            MsgBox("ກະລຸນາເລືອກ ໜ່ວຍງານ ກ່ອນ!")
            Exit Sub
        End If
        If FG.Rows = 1 Then
            MsgBox("ທ່ານຍັງບໍ່ທັນໄດ້ເລືອກລາຍການສິນຄ້າ")
            Exit Sub
        End If

        ' For a new voucher whose number already exists in gen_jn, AutoNumber is called before
        ' anything is written.
        If EditActive = False Then
            Dim RSC As New Recordset
            Dim SQL As String
            SQL = "Select * FROM gen_jn  WHERE certify=N'" & Replace(txtBill_no.Text, "'", "''") & "'   "

            MDConnection.LoadRs(SQL, RSC)
            If RSC.RecordCount > 0 Then
                Call AutoNumber()
            End If
        End If

        ' The header and its lines are written in one transaction, so a line that cannot be
        ' read leaves the voucher and its old lines as they were stored.
        MDConnection.Conn.BeginTrans()
        Try
        Call save()
        Call Load_Delete()
        Call SaveItems_E()
        Call SaveItems()
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            Throw
        End Try
        SAVE_DONE = True


    End Sub
    ''' <summary>
    ''' Prints the saved voucher by its number. Print alone sends it straight to the printer, while
    ''' Print with Preview opens a maximised preview instead. Preview alone, or neither box, does
    ''' nothing. The query joins the AP_ACC_Gen header to its book, its office and its gen_jn lines,
    ''' ordered by gen_jn.cnt, with mformat added as a column.
    ''' </summary>
    Private Sub chek_print()
        If Chk_Print.Checked = True And Chk_Preview.Checked = False Then


            Dim SQL As String
            SQL = " SELECT     " & mformat & "  as mformat  ,   dbo.AP_ACC_Gen.*," & _
            "      dbo.books.bookname,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL," & _
            "      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL ," & _
            " dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo," & _
            "      dbo.gen_jn.code_dr, dbo.gen_jn.code_cr, dbo.gen_jn.ac_code, dbo.gen_jn.ac_name,dbo.gen_jn.amount_dr, dbo.gen_jn.amount_cr," & _
            " dbo.gen_jn.Curr_i,     dbo.gen_jn.Rate_i, dbo.gen_jn.amt_dr, dbo.gen_jn.amt_cr ," & _
            " dbo.gen_jn.Activity_id,dbo.gen_jn.cat_id, gen_jn.amt_USD_dr,gen_jn.amt_USD_cr" & _
            "                     FROM         dbo.AP_ACC_Gen INNER JOIN" & _
            "                      books ON AP_ACC_Gen.Book = books.bookid  INNER JOIN" & _
            "      AP_Office ON AP_ACC_Gen.Com_id = AP_Office.off_id INNER JOIN" & _
            "     dbo.gen_jn ON dbo.AP_ACC_Gen.certify = dbo.gen_jn.certify" & _
            "      WHERE    AP_ACC_Gen.certify = N'" & Replace(txtBill_no.Text, "'", "''") & "'    order by  gen_jn.cnt   "
            Dim Rs As Recordset = RSC
            MDConnection.LoadRs(SQL, RSC)
            ' An empty result shows a message and stops before any report is built.
            If Rs.RecordCount = 0 Then MsgBox("Data empty", vbInformation, "Check") : Exit Sub
            Dim Frm As New FrmPreview
            Dim Rp As New CrystalReport_ACC_GEN

            Rp.SetDataSource(RSC)
            Rp.Refresh()


            Frm.ReportViewer.ReportSource = Rp
            ' Prints one collated copy, pages 1 through 1000.
            Rp.PrintToPrinter(1, True, 1, 1000)
            Rs = Nothing


        Else
            If Chk_Preview.Checked = True And Chk_Print.Checked = True Then

                Dim SQL As String
                SQL = " SELECT     " & mformat & "  as mformat  ,   dbo.AP_ACC_Gen.*," & _
                "      dbo.books.bookname,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL," & _
                "      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL ," & _
                " dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo," & _
                "      dbo.gen_jn.code_dr, dbo.gen_jn.code_cr, dbo.gen_jn.ac_code, dbo.gen_jn.ac_name,dbo.gen_jn.amount_dr, dbo.gen_jn.amount_cr," & _
                " dbo.gen_jn.Curr_i,     dbo.gen_jn.Rate_i, dbo.gen_jn.amt_dr, dbo.gen_jn.amt_cr ," & _
                " dbo.gen_jn.Activity_id,dbo.gen_jn.cat_id, gen_jn.amt_USD_dr,gen_jn.amt_USD_cr" & _
                "                     FROM         dbo.AP_ACC_Gen INNER JOIN" & _
                "                      books ON AP_ACC_Gen.Book = books.bookid  INNER JOIN" & _
                "      AP_Office ON AP_ACC_Gen.Com_id = AP_Office.off_id INNER JOIN" & _
                "     dbo.gen_jn ON dbo.AP_ACC_Gen.certify = dbo.gen_jn.certify" & _
                "      WHERE    AP_ACC_Gen.certify = N'" & Replace(txtBill_no.Text, "'", "''") & "'    order by  gen_jn.cnt   "


                Dim Rs As Recordset = RSC
                MDConnection.LoadRs(SQL, RSC)
                If Rs.RecordCount = 0 Then MsgBox("Data empty", vbInformation, "Check") : Exit Sub
                Dim Frm As New FrmPreview
                Dim Rp As New CrystalReport_ACC_GEN

                Rp.SetDataSource(RSC)
                Rp.Refresh()


                ' The preview shows at 100 percent with the group tree hidden.
                Frm.ReportViewer.ReportSource = Rp
                Frm.ReportViewer.Zoom(100)
                Frm.ReportViewer.DisplayGroupTree = False
                Frm.WindowState = FormWindowState.Maximized
                Frm.Show()

                Rs = Nothing
            Else
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Paints the code columns. A row whose column 1 code is filled gets columns 1 and 4 in light
    ''' cyan and bold, and a row with column 2 filled gets columns 2 and 5 the same way. Blank code
    ''' cells turn white, and filled rows get their row number in column 0.
    ''' </summary>
    Public Sub LoadColor()
        ' The cursor is saved because cell formatting works through FG.Row and FG.Col; it is
        ' restored at the end.
        FgR = FG.Row
        FgC = FG.Col

        Dim i As Integer
        Dim RSC As New Recordset


        ' Drawing is switched off during the loop and back on at the end, so the cell changes
        ' appear at once.
        FG.Redraw = VSFlex8U.RedrawSettings.flexRDNone

        ' Columns 1 and 2 of the last row are coloured first; the loop also visits that row and
        ' repaints each cell by whether it holds text.
        FG.Col = 1
        FG.Row = FG.Rows - 1
        FG.CellBackColor = System.Drawing.Color.LightCyan

        FG.Col = 2
        FG.CellBackColor = System.Drawing.Color.LightCyan

        For i = 1 To FG.Rows - 1
            FG.Row = i
            If Trim(FG.get_TextMatrix(i, 1)) <> "" Then


                FG.Col = 1

                FG.CellBackColor = System.Drawing.Color.LightCyan
                FG.CellFontBold = True

                FG.Col = 4
                FG.CellBackColor = System.Drawing.Color.LightCyan
                FG.CellFontBold = True

                FG.set_TextMatrix(i, 0, CStr(i))
            ElseIf Trim(FG.get_TextMatrix(i, 1)) = "" Then
                FG.Col = 1
                FG.CellBackColor = System.Drawing.Color.White

            End If

            If Trim(FG.get_TextMatrix(i, 2)) <> "" Then


                FG.Col = 2

                FG.CellBackColor = System.Drawing.Color.LightCyan

                FG.CellFontBold = True

                FG.Col = 5

                FG.CellFontBold = True

                FG.CellBackColor = System.Drawing.Color.LightCyan


                FG.set_TextMatrix(i, 0, CStr(i))
            End If
            If Trim(FG.get_TextMatrix(i, 2)) = "" Then
                FG.Col = 2
                FG.CellBackColor = System.Drawing.Color.White

            End If
        Next i

        FG.Row = FgR
        FG.Col = FgC

        FG.Redraw = CType(-1, VSFlex8U.RedrawSettings)

    End Sub
    ''' <summary>
    ''' Calls Calculate once per data row; the loop counter is the shared field i and is not passed
    ''' to Calculate.
    ''' </summary>
    Private Sub Load_Calculate()
        For i = 1 To FG.Rows - 1
            Call Calculate()
        Next
    End Sub

End Class
