' Event handlers for an account-adjustment journal form. They cover cascading department and
' sub-department combos that turn names into ids, Enter-key focus chains between entry fields,
' currency conversion of the entered amount, office lookups, printing a saved entry through a
' Crystal report, and saving with balance checks plus a history row. Each lookup builds SQL text
' with single quotes doubled, and LoadRs runs it into an ADODB recordset. Picker dialogs hand back
' their choice through shared variables that the handlers read once ShowDialog returns. The print
' handlers and the component combo all load into the shared recordset RSC, so each load replaces
' what the one before left there.
Imports ADODB
Imports AxVSFlex8U
Partial Public Class Frm_Acc_Adjust
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each combo shows names, and the text box beside it holds the id looked up for the chosen
    ''' name. The two selection handlers below keep each pair in step.
    ''' </summary>
    Friend WithEvents CMB_nmK As System.Windows.Forms.ComboBox
    Friend WithEvents txtK_id As System.Windows.Forms.TextBox
    Friend WithEvents CMB_Depart_sub_nm As System.Windows.Forms.ComboBox
    Friend WithEvents txtDepart_sub_id As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Finds the department id by exact name and then refills the sub-department combo for that id.
    ''' If no department row matches, txtK_id keeps its earlier value, and that earlier value
    ''' filters the sub-department list.
    ''' </summary>
    Private Sub CMB_nmK_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_nmK.SelectedIndexChanged
        Dim Rs As Recordset
        Rs = New Recordset
        With Rs
            ' The N prefix makes the literal Unicode, so names in non-Latin script compare
            ' correctly.
            LoadRs("Select Depart_nm,Depart_id From Depart Where   Depart_nm =N'" & Replace(Trim(CMB_nmK.Text), "'", "''") & "'", Rs)
            If .RecordCount > 0 Then
                txtK_id.Text = Trim(.Fields("Depart_id").Value)
            End If
        End With
        ' Cleared first so the items loaded next are the only ones in the list.
        CMB_Depart_sub_nm.Items.Clear()
        Call load_Cmb(" SELECT Depart_sub_nm,Depart_id FROM Depart_sub where 1=1 AND Depart_id='" & Replace(txtK_id.Text, "'", "''") & "'  ORDER BY Depart_sub_ID ", "Depart_sub_nm", CMB_Depart_sub_nm)
        ' After Clear the index is -1, so setting it to 0 changes the selection and raises
        ' CMB_Depart_sub_nm_SelectedIndexChanged, which fills txtDepart_sub_id.
        If CMB_Depart_sub_nm.Items.Count > 0 Then
            CMB_Depart_sub_nm.SelectedIndex = 0
        Else
            ' With no sub-departments, both the id and the text are blanked so no value from the
            ' previous department is left behind.
            txtDepart_sub_id.Text = ""

            CMB_Depart_sub_nm.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Looks up the sub-department id by name alone, without the department id. If two departments
    ''' share a sub-department name, the first returned row decides the id.
    ''' </summary>
    Private Sub CMB_Depart_sub_nm_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_Depart_sub_nm.SelectedIndexChanged
        Dim Rs As Recordset
        Rs = New Recordset
        With Rs
            LoadRs("Select Depart_sub_nm,Depart_sub_ID From Depart_sub Where   Depart_sub_nm =N'" & Replace(Trim(CMB_Depart_sub_nm.Text), "'", "''") & "'", Rs)
            If .RecordCount > 0 Then
                txtDepart_sub_id.Text = Trim(.Fields("Depart_sub_ID").Value)

            End If

        End With

        ' Changing the sub-department clears these two dependent fields so they must be entered
        ' again.
        txt_kid.Text = ""
        txtSupp_Nm.Text = ""

    End Sub

    ''' <summary>
    ''' Enter moves focus along a fixed chain: reference number, then description, then component
    ''' id.
    ''' </summary>
    Private Sub Txt_Referno_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Txt_Referno.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call txt_descrip.Focus()
        End Select
    End Sub

    Private Sub Txt_Referno_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_Referno.TextChanged

    End Sub

    Private Sub txt_descrip_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_descrip.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call txt_Component_id.Focus()
        End Select
    End Sub

    Private Sub txt_descrip_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_descrip.TextChanged

    End Sub
    ''' <summary>
    ''' SelectAll after focusing lets the next keystrokes replace the old amount instead of
    ''' appending to it.
    ''' </summary>
    Private Sub txt_descripE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_descripE.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call txtAmount.Focus()
                Call txtAmount.SelectAll()
        End Select
    End Sub

    Private Sub txt_descripE_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_descripE.TextChanged

    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call Load_Calculate()
    End Sub

    ''' <summary>
    ''' Prints the entry numbered in txtBill_no. The query inner-joins the header to book, donor,
    ''' office and item rows on certify, so if any of those rows is missing there is no result and
    ''' the "Data empty" message shows.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim FrmVew As FrmPreview
        Dim Ctpt As CrystalReport_ACC_GEN
        Dim Rs As ADODB.Recordset

        Dim str As String

        Rs = RSC

        str = " SELECT     dbo.AP_ACC_Adjust.*, AP_Donnor.Don_Sym, AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E,     dbo.books.bookname,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo,      dbo.AP_ACC_Adjust_Item.code_dr, dbo.AP_ACC_Adjust_Item.code_cr, dbo.AP_ACC_Adjust_Item.ac_code, dbo.AP_ACC_Adjust_Item.ac_name,dbo.AP_ACC_Adjust_Item.amount_dr, dbo.AP_ACC_Adjust_Item.amount_cr, dbo.AP_ACC_Adjust_Item.Curr_i,     dbo.AP_ACC_Adjust_Item.Rate_i, dbo.AP_ACC_Adjust_Item.amt_dr, dbo.AP_ACC_Adjust_Item.amt_cr , dbo.AP_ACC_Adjust_Item.Activity_id,dbo.AP_ACC_Adjust_Item.cat_id, AP_ACC_Adjust_Item.amt_USD_dr,AP_ACC_Adjust_Item.amt_USD_cr                     FROM         dbo.AP_ACC_Adjust INNER JOIN                      books ON AP_ACC_Adjust.Book = books.bookid INNER JOIN      AP_Donnor ON AP_ACC_Adjust.don_id = AP_Donnor.Don_ID INNER JOIN      AP_Office ON AP_ACC_Adjust.Com_id = AP_Office.off_id INNER JOIN     dbo.AP_ACC_Adjust_Item ON dbo.AP_ACC_Adjust.certify = dbo.AP_ACC_Adjust_Item.certify      WHERE  ( AP_ACC_Adjust.certify = '" & Replace(txtBill_no.Text, "'", "''") & "')    "

        Call LoadRs(str, RSC)

        If Rs.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If

        FrmVew = New FrmPreview
        Ctpt = New CrystalReport_ACC_GEN
        ' The report is bound to RSC, the recordset LoadRs just filled, and is shown maximized at
        ' 100% zoom without the group tree.
        Ctpt.SetDataSource(RSC)
        Ctpt.Refresh()
        FrmVew.ReportViewer.ReportSource = Ctpt
        FrmVew.ReportViewer.Zoom(100)
        FrmVew.ReportViewer.DisplayGroupTree = False
        FrmVew.WindowState = FormWindowState.Maximized
        FrmVew.Show()
        Rs = Nothing
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click

    End Sub

    ''' <summary>
    ''' Frm_Donnor_item is modal and leaves its choice in KIDP/KNMP. An empty KIDP means nothing was
    ''' picked, so focus goes back to the donor id box.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Call Frm_Donnor_item.ShowDialog()
        If KIDP = "" Then
            txtdonnor_id.Focus()
        Else
            txtdonnor_id.Text = KIDP
            txtdonnor_nm.Text = KNMP
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the donor picker, using Cat_id/Cat_nm from the component dialog.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Call Frm_Of_component_Item.ShowDialog()
        If Cat_id = "" Then
            txt_Component_id.Focus()
        Else
            txt_Component_id.Text = Cat_id
            txt_Component_nm.Text = Cat_nm
        End If
    End Sub

    Private Sub txtAmount_Later_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount_Later.TextChanged

    End Sub

    ''' <summary>
    ''' On Enter, a rate below 1 becomes 1.00, and the LAK and USD amounts are recomputed. For USD,
    ''' the USD amount is the amount itself and LAK is rate × amount. For THB, LAK is rate × amount
    ''' and USD is LAK / MDUSD_LAK. Any other currency is taken as LAK already, and USD is amount /
    ''' MDUSD_LAK. Example: THB, amount 100, rate 250 gives LAK 25,000.00; with MDUSD_LAK 20,000
    ''' that is USD 1.25.
    ''' </summary>
    Private Sub txtRate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRate.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                If txtRate.Text < 1 Then txtRate.Text = "1.00"
                ' The rate is reformatted with grouping and two decimals before use; CDbl below
                ' parses the formatted text back into a number.
                txtRate.Text = Format(CDbl(txtRate.Text), "##,##0.00")

                If CMB_Curr.Text = "USD" Then
                    txtAmount_USD.Text = Format(CDbl(txtAmount.Text), "#,##0.00")
                    txtAmount_Lak.Text = Format(CDbl(txtRate.Text) * CDbl(txtAmount.Text), "#,##0.00")
                Else
                    If CMB_Curr.Text = "THB" Then
                        txtAmount_Lak.Text = Format(CDbl(txtRate.Text) * CDbl(txtAmount.Text), "#,##0.00")
                        txtAmount_USD.Text = Format(CDbl(txtAmount_Lak.Text) / MDUSD_LAK, "#,##0.00")
                    Else
                        txtAmount_Lak.Text = Format(CDbl(txtAmount.Text), "#,##0.00")
                        txtAmount_USD.Text = Format(CDbl(txtAmount.Text) / MDUSD_LAK, "#,##0.00")
                    End If

                End If
        End Select


    End Sub

    Private Sub txtRate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate.TextChanged

    End Sub

    ''' <summary>
    ''' Copies the shared Contract_id into the second description field, or just focuses that field
    ''' when Contract_id is empty.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        If Contract_id = "" Then
            txt_descripE.Focus()
        Else
            txt_descripE.Text = Contract_id
        End If
    End Sub

    ''' <summary>
    ''' Addnew runs before Load_fg, so the grid is reloaded for the new blank entry.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Call Addnew()
        Call Load_fg()
    End Sub

    ''' <summary>
    ''' Save runs only when four checks pass in order: debit and credit totals are equal, a
    ''' component is chosen, the credit sum is not zero, and the grid has more than one row. Only
    ''' the first failed check shows its message.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        If CDbl(txtSumTotalAmountDr.Text) <> CDbl(txtSumTotalAmountCr.Text) Then
            MsgBox("ບັນຊີນີ້ບໍ່ທັນບໍ່ທັນດູນດ່ຽງ ບໍ່ສາມາດບັນທຶກໄດ້!")
        ElseIf txt_Component_id.Text = "" Then
            MsgBox("ກະລຸນາເລືອກ ໜ່ວຍງານ ກ່ອນ!")
        ElseIf CDbl(txtSumAmountCr.Text) = 0 Then
            MsgBox("ການລົງບັນຊີເງິນບໍ່ຖຶກຕ້ອງ ບໍ່ສາມາດບັນທຶກໄດ້!")
        ElseIf FG.Rows = 1 Then
            MsgBox("ທ່ານຍັງບໍ່ທັນໄດ້ເລືອກລາຍການສິນຄ້າ")
        Else
            Dim Rec3 As Recordset
            Dim strsql, strsql3 As String
            ' For a new entry whose bill number already exists in gen_jn, AutoNumber is called.
            ' The check looks at gen_jn, not at AP_ACC_Adjust.
            If EditActive = False Then 'Auto Number
                Rec3 = New Recordset
                strsql = "Select * FROM gen_jn  WHERE certify=N'" & Replace(txtBill_no.Text, "'", "''") & "'   "
                Call LoadRs(strsql, Rec3)
                If Rec3.RecordCount > 0 Then
                    Call AutoNumber()
                End If
            End If

            ' An empty reference number takes the bill number, so the saved header always has one.
            If Txt_Referno.Text = "" Then
                Txt_Referno.Text = txtBill_no.Text
            End If

            ' A Visitor user leaves here with no message. By this point the bill number and
            ' reference may already have been changed on screen.
            If MD_STUSER = "Visitor" Then Exit Sub
            ' The header is saved before its items, and the history row is written only after both
            ' calls return.
            Call save()
            Call SaveItems_E()


            ' The history row records the bill number, server time from Getdate(), a fixed action
            ' label, the login form's user, office and department, the user name and the computer
            ' name.
            strsql3 = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to,LastUser, pcName) " & _
                         " VALUES(N'" & Replace(txtBill_no.Text, "'", "''") & "', Getdate(),  N'Insert GENERAL JOURNAL' , N'" & Replace(FrmLogin.txtUserID.Text, "'", "''") & "', N'" & Replace(FrmLogin.txtdp.Text, "'", "''") & "', N'" & Replace(FrmLogin.Cmb_Depart.Text, "'", "''") & "', N'" & Replace(MUserName, "'", "''") & "', '" & Replace(COMPUTER_NM, "'", "''") & "')"
            Conn.Execute(strsql3)
            MsgBox("ບັນທຶກສຳເລັດ", MsgBoxStyle.OkOnly)
        End If
    End Sub

    ''' <summary>
    ''' Same print as Button1 but without the donor join. Header and items must also both have
    ''' date_work in the year of OPDate, passed as four-digit text that SQL Server compares against
    ''' YEAR().
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim FrmVew As FrmPreview
        Dim Ctpt As CrystalReport_ACC_GEN
        Dim Rs As ADODB.Recordset

        Dim str As String

        Rs = RSC

        str = " SELECT     dbo.AP_ACC_Adjust.*,      dbo.books.bookname,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo,      dbo.AP_ACC_Adjust_Item.code_dr, dbo.AP_ACC_Adjust_Item.code_cr, dbo.AP_ACC_Adjust_Item.ac_code, dbo.AP_ACC_Adjust_Item.ac_name,dbo.AP_ACC_Adjust_Item.amount_dr, dbo.AP_ACC_Adjust_Item.amount_cr, dbo.AP_ACC_Adjust_Item.Curr_i,     dbo.AP_ACC_Adjust_Item.Rate_i, dbo.AP_ACC_Adjust_Item.amt_dr, dbo.AP_ACC_Adjust_Item.amt_cr , dbo.AP_ACC_Adjust_Item.Activity_id,dbo.AP_ACC_Adjust_Item.cat_id, AP_ACC_Adjust_Item.amt_USD_dr,AP_ACC_Adjust_Item.amt_USD_cr                     FROM         dbo.AP_ACC_Adjust INNER JOIN                      books ON AP_ACC_Adjust.Book = books.bookid  INNER JOIN      AP_Office ON AP_ACC_Adjust.Com_id = AP_Office.off_id INNER JOIN     dbo.AP_ACC_Adjust_Item ON dbo.AP_ACC_Adjust.certify = dbo.AP_ACC_Adjust_Item.certify      WHERE    AP_ACC_Adjust.certify = N'" & Replace(txtBill_no.Text, "'", "''") & "'  " & _
               "and year(AP_ACC_Adjust.date_work)='" & Format(CDate(OPDate), "yyyy") & "'   and year(AP_ACC_Adjust_Item.date_work)='" & Format(CDate(OPDate), "yyyy") & "'    "

        Call LoadRs(str, RSC)

        If Rs.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If

        FrmVew = New FrmPreview
        Ctpt = New CrystalReport_ACC_GEN
        Ctpt.SetDataSource(RSC)
        Ctpt.Refresh()
        FrmVew.ReportViewer.ReportSource = Ctpt
        FrmVew.ReportViewer.Zoom(100)
        FrmVew.ReportViewer.DisplayGroupTree = False
        FrmVew.WindowState = FormWindowState.Maximized
        FrmVew.Show()
        Rs = Nothing
    End Sub

    Private Sub txtdonnor_id_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtdonnor_id.TextChanged

    End Sub

    ''' <summary>
    ''' S_code is set to a shared filter for offices whose id prefix, of Off_Id's length, equals
    ''' Off_Id (the &gt;= and &lt;= bounds are the same value). The lookup here does not use it.
    ''' </summary>
    Private Sub txt_Component_id_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Component_id.KeyPress
        If e.KeyChar = Chr(13) Then
            Dim Rec As Recordset
            Dim strsql As String
            S_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Replace(Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Replace(Off_Id, "'", "''") & "'    "
            Rec = New Recordset

            With Rec
                ' len(off_id)>5 accepts only ids of at least six characters, the same limit the
                ' LostFocus check applies.
                strsql = "  Select * From AP_Office Where  off_id='" & Replace(Trim(txt_Component_id.Text), "'", "''") & "'   and  len(AP_Office.off_id)>5   "
                Call LoadRs(strsql, Rec)
                If .RecordCount <> 0 Then
                    txt_Component_id.Text = .Fields("off_id").Value.ToString
                    txt_Component_nm.Text = .Fields("off_nm").Value.ToString
                    txt_Component_id.SelectAll()
                    ' Moving focus to txtAmount raises txt_Component_id_LostFocus, so after Enter
                    ' the office lookup runs a second time.
                    txtAmount.Focus()
                Else
                    MsgBox("Invalid office ID")
                    txt_Component_id.Focus()
                    Exit Sub
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Ids shorter than six characters are rejected at once. A longer id with no matching office
    ''' just keeps focus and shows no message, leaving txt_Component_nm unchanged.
    ''' </summary>
    Private Sub txt_Component_id_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Component_id.LostFocus
        If Len(txt_Component_id.Text) < 6 Then
            MsgBox("Invalid office ID")
            txt_Component_id.Focus()

            Exit Sub
        End If
        Dim Rs As Recordset
        Rs = New Recordset
        With Rs
            LoadRs("SELECT *  FROM AP_Office WHERE off_id='" & Replace(Trim(txt_Component_id.Text), "'", "''") & "'  and  len(AP_Office.off_id)>5 ", Rs)
            If .RecordCount > 0 Then
                txt_Component_nm.Text = Trim(.Fields("off_nm").Value).ToString

            Else
                txt_Component_id.Focus()
                Exit Sub
            End If
        End With
    End Sub

    Private Sub txt_Component_id_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Component_id.TextChanged

    End Sub

    Private Sub Cmb_Component_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Component.SelectedIndexChanged
        Dim MethCMB As String = Trim(Cmb_Component.Text)
        Dim SelOff_id As String
        ' The combo text is read as the id in its first 12 characters and the name from the 12th
        ' character on; both must match one AP_Office row. Text shorter than 11 characters gives
        ' Mid a negative length, which throws.
        SelOff_id = Strings.Left(MethCMB, 12)
        SelOff_id = Trim(SelOff_id)
        Dim strsql As String = "Select off_id From AP_Office Where off_nm=N'" & Replace(Trim(Mid(Trim(MethCMB), 12, (Len(MethCMB) - 11))), "'", "''") & "' and   off_id = '" & Replace(Trim(SelOff_id), "'", "''") & "'   "

        ' The lookup result goes into the shared RSC, replacing any report data held there.
        ' txt_Component_id changes only when both id and name match a row.
        Call LoadRs(strsql, RSC)
        If RSC.RecordCount > 0 Then
            txt_Component_id.Text = Trim(RSC.Fields("off_id").Value)

        End If
    End Sub

End Class
