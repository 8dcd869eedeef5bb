' Event handlers for a general accounting voucher form: picking the office, filling signature
' defaults, renumbering, saving with balance checks, and previewing the voucher through a Crystal
' Reports document. The office picker shows "id padded to 11 characters, a space, name". The
' id-box handlers and the picker dialog write that text, and the combo handler parses it back into
' the id boxes. The recordset RSC is shared: the combo lookup overwrites it and the preview loads
' and binds it. EditActive stops office selection and date changes from renumbering or refilling
' an open voucher.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class Frm_Acc_Gen
    Inherits System.Windows.Forms.Form

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

        Dim RsHdr As ADODB.Recordset = RSC
        Dim ndat As String
        ' Returns one row per journal line of the voucher whose certify equals the bill number,
        ' each repeating the header, book name and office address and logo, ordered by gen_jn.cnt.
        ' mformat is spliced in as a raw SQL expression, while quotes in the bill number are
        ' doubled.
        ndat = " SELECT      " & mformat & "  as mformat  ,  dbo.AP_ACC_Gen.*, " & _
              "     dbo.books.bookname,dbo.AP_Office.off_nm, " & _
              " dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
              "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL ," & _
              " dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo,  " & _
              "    dbo.gen_jn.code_dr, dbo.gen_jn.code_cr, dbo.gen_jn.ac_code," & _
              " dbo.gen_jn.ac_name,dbo.gen_jn.amount_dr, dbo.gen_jn.amount_cr," & _
              " dbo.gen_jn.Curr_i,     dbo.gen_jn.Rate_i, dbo.gen_jn.amt_dr, dbo.gen_jn.amt_cr ," & _
              " dbo.gen_jn.Activity_id,dbo.gen_jn.cat_id, gen_jn.amt_USD_dr,gen_jn.amt_USD_cr " & _
              "                    FROM         dbo.AP_ACC_Gen INNER JOIN" & _
              "                      books ON AP_ACC_Gen.Book = books.bookid  INNER JOIN " & _
              "     AP_Office ON AP_ACC_Gen.Com_id = AP_Office.off_id INNER JOIN" & _
              "     dbo.gen_jn ON dbo.AP_ACC_Gen.certify = dbo.gen_jn.certify " & _
              "     WHERE    AP_ACC_Gen.certify = N'" & Replace(txtBill_no.Text, "'", "''") & "'     order by  gen_jn.cnt "

        Call LoadRs(ndat, RSC)
        ' When no row matches, a message is shown and no preview form is created.
        If RsHdr.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If

        Dim I As FrmPreview = New FrmPreview
        Dim R As CrystalReport_ACC_GEN = New CrystalReport_ACC_GEN

        ' The report reads the same shared RSC recordset that the query just filled.
        R.SetDataSource(RSC)
        R.Refresh()
        I.ReportViewer.ReportSource = R
        I.ReportViewer.Zoom(100)
        I.ReportViewer.DisplayGroupTree = False
        I.WindowState = FormWindowState.Maximized
        I.Show()
        RsHdr = Nothing

    End Sub
    Private Sub txtdonnor_id_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtdonnor_id.TextChanged

    End Sub
    Private Sub txt_Component_id_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Component_id.KeyPress
        If e.KeyChar = Chr(13) Then
            Dim RS As ADODB.Recordset = New ADODB.Recordset
            ' The length filter means ids of five characters or fewer never match, as
            ' txt_Component_id2's LostFocus check also requires.
            LoadRs("SELECT *  FROM AP_Office WHERE off_id='" & Replace(Trim(txt_Component_id.Text), "'", "''") & "'  and  len(AP_Office.off_id)>5 ", RS)
            If RS.RecordCount > 0 Then
                ' Example: "OF1234" (6 characters) gets Space(5) plus one space, so the name
                ' starts at character 13. The combo handler's Left(S, 12) then yields the padded
                ' id.
                Cmb_Component.Text = Trim(RS.Fields("off_id").Value.ToString) + Space(11 - Len(Trim(RS.Fields("off_id").Value.ToString))) + " " + Trim(RS.Fields("off_nm").Value.ToString)
            End If
        End If
    End Sub

    Private Sub txt_Component_id_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Component_id.LostFocus
    End Sub

    Private Sub txt_Component_id_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Component_id.TextChanged
    End Sub

    Private Sub Cmb_Component_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Component.SelectedIndexChanged
        Dim str_Sql As String, S As String, Acc As String, sa As String
        Dim RS As ADODB.Recordset
        ' While EditActive is true, the whole handler is skipped, so the voucher's number and
        ' signatures stay as loaded.
        If EditActive = False Then
            S = Trim(Cmb_Component.Text)

            ' The first 12 characters hold the id and its padding; trimming leaves only the id.
            Acc = Microsoft.VisualBasic.Left(S, 12)


            Acc = Trim(Acc)

            ' Mid from position 12 starts on the padding after the id, which holds for ids of up
            ' to 11 characters.
            str_Sql = "Select * From AP_Office Where off_nm=N'" & Replace(Trim(Mid(Trim(S), 12, Len(S) - 11)), "'", "''") & "'" & _
                      "  and   off_id = '" & Replace(Trim(Acc), "'", "''") & "'   "

            ' Overwrites the shared RSC, which Button10_Click also loads and binds to the report.
            LoadRs(str_Sql, RSC)
            If RSC.RecordCount > 0 Then
                txt_Component_id.Text = Trim(RSC.Fields("off_id").Value)
                txt_Component_id2.Text = Trim(RSC.Fields("off_id").Value)

            End If

            ' AutoNumber runs even when no office matched, so it sees whatever the id boxes held
            ' before.
            Call AutoNumber()

            RS = New ADODB.Recordset
            With RS
                ' Keyed on txt_Component_id2, so the signature row follows the last office that
                ' was found.
                sa = " SELECT     *  from gen_sig  where off_id=N'" + Replace(txt_Component_id2.Text, "'", "''") + "'  "

                Call LoadRs(sa, RS)

                If .RecordCount <> 0 Then

                    txt_Hder_no.Text = .Fields("Hder_no").Value.ToString
                    txtSig1.Text = .Fields("Sig1").Value.ToString
                    txtSig2.Text = .Fields("Sig2").Value.ToString
                    txtSig3.Text = Format(.Fields("Sig3").Value.ToString, "")
                    txtSig4.Text = .Fields("Sig4").Value.ToString
                    txtplace.Text = Format(.Fields("Loacation").Value.ToString, "")

                Else
                    txt_Hder_no.Text = ""
                    txtSig1.Text = ""
                    txtSig2.Text = ""
                    txtSig3.Text = ""
                    txtSig4.Text = ""
                    txtplace.Text = ""
                End If
            End With
        End If
    End Sub

    Private Sub txt_dt_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_dt.ValueChanged
        If EditActive = False Then
            ' A date change goes through the same AutoNumber call as an office change, and is
            ' likewise skipped while editing.
            Call AutoNumber()
        End If

    End Sub

    Private Sub Chk_Print_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_Print.CheckedChanged
        ' Preview is only offered together with printing.
        If Chk_Print.Checked = True Then
            Chk_Preview.Enabled = True
        Else
            ' Unchecking print also clears preview, so no preview choice remains once printing is
            ' off.
            Chk_Preview.Enabled = False
            Chk_Preview.Checked = False
        End If
    End Sub

    Private Sub txt_Component_id2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Component_id2.KeyPress
        Dim Str As String

        If e.KeyChar = Chr(13) Then
            Dim RS As ADODB.Recordset = New ADODB.Recordset
            Str = "SELECT *  FROM AP_Office WHERE off_id='" & Replace(Trim(txt_Component_id2.Text), "'", "''") & "'  and  len(AP_Office.off_id)>5 "
            LoadRs(Str, RS)
            If RS.RecordCount > 0 Then
                Cmb_Component.Text = Trim(RS.Fields("off_id").Value.ToString) + Space(11 - Len(Trim(RS.Fields("off_id").Value.ToString))) + " " + Trim(RS.Fields("off_nm").Value.ToString)
                ' On a match the cursor moves on to the amount; otherwise it stays in the id box
                ' for correction.
                txtAmount.Focus()
            Else
                txt_Component_id2.Focus()
            End If
        End If
    End Sub

    Private Sub txt_Component_id2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Component_id2.LostFocus

        ' Ids shorter than six characters are refused before any query, matching the SQL length
        ' filter.
        If Len(txt_Component_id2.Text) < 6 Then
            MsgBox("Invalid office ID")
            txt_Component_id2.Focus()
        Else

            Dim RS As ADODB.Recordset = New ADODB.Recordset
            LoadRs("SELECT *  FROM AP_Office WHERE off_id='" & Replace(Trim(txt_Component_id2.Text), "'", "''") & "'  and  len(AP_Office.off_id)>5 ", RS)
            If RS.RecordCount > 0 Then
                Cmb_Component.Text = Trim(RS.Fields("off_id").Value.ToString) + Space(11 - Len(Trim(RS.Fields("off_id").Value.ToString))) + " " + Trim(RS.Fields("off_nm").Value.ToString)
            Else
                MsgBox("Invalid office ID")
                txt_Component_id2.Focus()
            End If
        End If

    End Sub

    Private Sub txt_Component_id2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Component_id2.TextChanged

    End Sub

    Private Sub txt_cheque_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_cheque.KeyPress
        ' Enter chains the entry fields: reference number, then cheque, then description.
        If e.KeyChar = Chr(13) Then
            txt_descrip.Focus()
        End If
    End Sub

    Private Sub txt_cheque_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_cheque.TextChanged

    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call Load_Calculate()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Addnew runs before Load_fg.
        Call Addnew()
        Call Load_fg()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' The dialog returns its choice through KIDP and KNMP; an empty KIDP means nothing was
        ' picked.
        Call Frm_Donnor_item.ShowDialog()
        If KIDP = "" Then
            txtdonnor_id.Focus()
        Else
            txtdonnor_id.Text = KIDP
            txtdonnor_nm.Text = KNMP
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Call Frm_Of_component_Item.ShowDialog()
        ' The dialog returns its choice through Cat_id and Cat_nm; an empty Cat_id sends focus
        ' back to the id box.
        If Cat_id = "" Then
            txt_Component_id.Focus()
        Else
            txt_Component_id.Text = Cat_id
            txt_Component_nm.Text = Cat_nm
            ' As Enter in the id box does: the combo sets txt_Component_id2, the unit saved and numbered.
            Cmb_Component.Text = Trim(Cat_id) + Space(11 - Len(Trim(Cat_id))) + " " + Trim(Cat_nm)
        End If
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' Only reads Contract_id as it already stands; an empty value just moves focus to the
        ' field.
        If Contract_id = "" Then
            txt_descripE.Focus()
        Else
            txt_descripE.Text = Contract_id
        End If
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' The checks of the adjustment form's save, in its order; nothing is written unless all
        ' pass. laod_Save draws a new number for a new voucher whose number is taken.
        If CDbl(txtSumTotalAmountDr.Text) <> CDbl(txtSumTotalAmountCr.Text) Then
            MsgBox("ບັນຊີນີ້ບໍ່ທັນບໍ່ທັນດູນດ່ຽງ ບໍ່ສາມາດບັນທຶກໄດ້!")
        ElseIf txt_Component_id.Text = "" Then
            MsgBox("ກະລຸນາເລືອກ ໜ່ວຍງານ ກ່ອນ!")
        ElseIf CDbl(txtSumAmountCr.Text) = 0 Then
            MsgBox("ການລົງບັນຊີເງິນບໍ່ຖຶກຕ້ອງ ບໍ່ສາມາດບັນທຶກໄດ້!")
        ElseIf FG.Rows = 1 Then
            MsgBox("ທ່ານຍັງບໍ່ທັນໄດ້ເລືອກລາຍການສິນຄ້າ")
        Else
            ' A voucher saved without a reference number takes the bill number as its reference.
            If Txt_Referno.Text = "" Then
                Txt_Referno.Text = txtBill_no.Text
            End If
            ' A Visitor user leaves here after the reference default is applied, with nothing
            ' saved and no message shown.
            If MD_STUSER = "Visitor" Then Exit Sub
            ' Printing and the success message follow the save, in that order.
            Call laod_Save()
            Call chek_print()
            MsgBox("ບັນທຶກສຳເລັດ", MsgBoxStyle.OkOnly)
        End If
    End Sub

    Private Sub Txt_Referno_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Referno.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter on the reference number moves the cursor to the cheque field.
                Call txt_cheque.Focus()
        End Select
    End Sub
End Class
