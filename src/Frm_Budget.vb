' Edits one yearly expense-plan row in AP_Budget. The row is keyed by year, account code, unit and
' donor, and holds a total amount spread over twelve month boxes entered from month 10 round to
' month 9. On load the form picks the currency, fills the donor and unit lists, then either reads
' the row named by shared AllUser and MDOffice values or clears the boxes and draws a new plan
' number. Enter in the amount box spreads the amount evenly; Enter in a month box reformats every
' box and recomputes total, difference and the two half-year sums. Save inserts a new row, or in
' edit mode deletes and re-inserts the key, and writes an AP_History row after each. State is
' shared through AllUser (edit flag, office filter, picked account, the RSC recordset) and through
' the id text boxes that the combo handlers keep in step with the names.
Imports ADODB
Public Class Frm_Budget

    Private G_cat As String

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a '...' SQL literal without closing it
    ''' early; for example a'b becomes a''b. Text values in this class's SQL pass through here,
    ''' while numbers and formatted dates are joined in directly.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Order matters: language first, then exchange rates so the currency radio handlers have rates
    ''' to read, then the currency from AllUser.MD_Curr, the lists, the start date, and last the
    ''' edit-or-new branch, which relies on the lists and rates already being set. A currency other
    ''' than LAK, THB or USD leaves both radio and combo unselected.
    ''' </summary>
    Private Sub Frm_Budget_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call MultiLangauge.Loadlang()
        Call MultiLangauge.SetControlText(Me)
        Call MultiLangauge.ChgChildForm()
        Call MDRateSetting.RateSetting()
        If AllUser.MD_Curr = "LAK" Then
            ' Checking a radio raises its CheckedChanged, which fills txtRate with 1 for LAK or
            ' the THB or USD rate. Setting CMB_Curr.SelectedIndex raises
            ' CMB_Curr_SelectedIndexChanged, which checks the same radio again.
            RadioButton1.Checked = True
            CMB_Curr.SelectedIndex = 0
        ElseIf AllUser.MD_Curr = "THB" Then
            RadioButton2.Checked = True
            CMB_Curr.SelectedIndex = 1
        ElseIf AllUser.MD_Curr = "USD" Then
            RadioButton3.Checked = True
            CMB_Curr.SelectedIndex = 2
        End If

        Dim MdYear, d As Integer

        Call load_combo()
        MdYear = Date.Today.Year
        MdYear = Format(CDate(AllUser.MWorkSetting), "yyyy")
        d = Format(CDate(AllUser.MWorkSetting), "MM")

        ' The period start is January 1 of the working-setting year. Editdata replaces it with the
        ' stored date, and addnew recomputes it from DT_year1.
        dpFromDate.Value = Format(CDate("1/01/" & MdYear), "dd/MM/yyyy")
        ' AllUser.EditActive is set by whoever opens the form: True loads the stored row, anything
        ' else starts a fresh plan with a new number.
        If AllUser.EditActive = True Then
            Call Editdata()
        Else
            AllUser.EditActive = False
            Call addnew()
        End If
    End Sub

    ''' <summary>
    ''' Fills the donor and unit lists. Selecting index 0 raises each combo's SelectedIndexChanged,
    ''' so txtdonnor_id and txt_Component_id hold the first item's ids before Editdata or addnew
    ''' runs.
    ''' </summary>
    Private Sub load_combo()
        cmb_donnor.Items.Clear()
        Call load_Cmb("select Don_nm_l from AP_Donnor   ", "Don_nm_l", cmb_donnor)
        If cmb_donnor.Items.Count > 0 Then
            cmb_donnor.SelectedIndex = 0
        End If

        ' The unit filter is written to the shared AllUser.S_code and replaces whatever it held.
        ' Office "00" sees every office whose id is longer than five characters. Any other office
        ' sees only ids that begin with its own id, because the >= and <= on the same prefix
        ' together mean equality: Off_Id 0102 matches 0102xx but not 0103xx.
        If AllUser.Off_Id = "00" Then
            AllUser.S_code = "    and   len(AP_Office.off_id)>5    "
        Else
            AllUser.S_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & SqlText(AllUser.Off_Id) & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & SqlText(AllUser.Off_Id) & "'  and   len(AP_Office.off_id)>5    "
        End If
        ' The "where 1=1" lets the filter, which begins with "and", be appended as it stands.
        Call load_Cmb("select off_nm from AP_Office  where  1=1 " & AllUser.S_code & " ", "off_nm", Cmb_Component)
        If Cmb_Component.Items.Count > 0 Then
            Cmb_Component.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Reads the row for account AllUser.Acc_Code, unit AllUser.SaleID_PO and year MDOffice.Acc1,
    ''' so the caller sets these before opening in edit mode. The inner joins drop a row whose
    ''' office, account or donor is missing from its table. With no row, the boxes keep what load
    ''' left in them.
    ''' </summary>
    Private Sub Editdata()

        Dim Mysql As String
        Dim rs As New Recordset
        Mysql = "SELECT     AP_Budget.*, AP_Office.off_nm, AP_Office.off_nmE, AP_Office.off_StrtL, AP_Office.off_StrtE, AP_Office.off_NoL, AP_Office.off_NoE, AP_Office.off_VillageL, AP_Office.Off_VillageE, " & _
                               "  AP_Office.Off_DistL, AP_Office.Off_DistE, AP_Office.Off_ProvL, AP_Office.Off_ProvE, AP_Office.Tel, AP_Office.Fax, AP_Office.Logo, AP_Office.Logo_W, AP_Office.Logo_H, AP_Office.TIN,  " & _
                  "     AP_Office.Bnk1, AP_Office.Bnk2, AP_Office.Bnk3, AP_Office.Acc1, AP_Office.Acc2, AP_Office.Acc3, AP_Office.com_logo, AP_Office.ISO_logo, AP_Office.Signatur_1, AP_Office.Signatur_2, " & _
                  "   AP_Office.Signatur_3, AP_Office.Signatur_4, AP_Office.Signatur_5, AP_Office.Locate_Bill, AP_Office.Signatur_E1, AP_Office.Signatur_E2, AP_Office.Signatur_E3, AP_Office.Signatur_E4, " & _
                  "    AP_Office.Signatur_E5, AP_Office.Locate_BillE,  AP_Donnor.Don_Sym, AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E,ACC_CODE.ac_code,ACC_CODE.Name_L,ACC_CODE.Name_E " & _
                         "        FROM         AP_Budget INNER JOIN " & _
                  "       AP_Office ON AP_Budget.com_ID = AP_Office.off_id INNER JOIN " & _
                  "            ACC_CODE ON AP_Budget.ac_code = ACC_CODE.ac_code INNER JOIN " & _
                  "          AP_Donnor ON AP_Budget.Don_ID = AP_Donnor.Don_ID    where AP_Budget.Ac_code = N'" & SqlText(AllUser.Acc_Code) & "'  and  AP_Budget.com_id = N'" & SqlText(AllUser.SaleID_PO) & "' and  AP_Budget.year1 = N'" & SqlText(MDOffice.Acc1) & "'  "
        Call LoadRs(Mysql, rs)
        With rs
            If .RecordCount > 0 Then
                txt_no.Text = Trim((.Fields("Auto_no").Value).ToString)
                DT_come.Value = Trim((.Fields("DT_Save").Value).ToString)
                ' Setting DT_year1 raises DT_year1_ValueChanged, which resets dpFromDate to
                ' January 1. The next line runs after that handler, so the stored start date wins.
                DT_year1.Value = Trim((.Fields("DT_Year1").Value).ToString)
                dpFromDate.Value = Trim((.Fields("DT_Year1").Value).ToString)

                ' The name combos may raise their change handlers, which look ids up by name. The
                ' id boxes are set straight from the row just after, so Save uses the stored ids.
                cmb_donnor.Text = Trim((.Fields("Don_Nm_L").Value).ToString)
                Cmb_Component.Text = Trim((.Fields("off_nm").Value).ToString)
                txtdonnor_id.Text = Trim((.Fields("don_id").Value).ToString)
                txt_Component_id.Text = Trim((.Fields("com_id").Value).ToString)
                txtAcc_code.Text = Trim((.Fields("ac_code").Value).ToString)
                txtAcc_nm.Text = Trim((.Fields("Name_L").Value).ToString)
                ' Currency is set before the rate, so any rate a radio handler writes is then
                ' overwritten by the stored Rate_i.
                CMB_Curr.Text = Trim((.Fields("Curr_i").Value).ToString)
                txtRate.Text = Format(CDbl(.Fields("Rate_i").Value), "##,##0.00")
                txtAmt.Text = Format(CDbl(.Fields("Amt").Value), "##,##0.00")
                ' The percentage is shown without decimals, while the amounts keep two places.
                txtpercen.Text = Format(CDbl(.Fields("percen").Value), "##,##0")
                txtT10.Text = Format(CDbl(.Fields("T10").Value), "##,##0.00")
                txtT11.Text = Format(CDbl(.Fields("T11").Value), "##,##0.00")
                txtT12.Text = Format(CDbl(.Fields("T12").Value), "##,##0.00")
                txtT1.Text = Format(CDbl(.Fields("T1").Value), "##,##0.00")
                txtT2.Text = Format(CDbl(.Fields("T2").Value), "##,##0.00")
                txtT3.Text = Format(CDbl(.Fields("T3").Value), "##,##0.00")
                txtT4.Text = Format(CDbl(.Fields("T4").Value), "##,##0.00")
                txtT5.Text = Format(CDbl(.Fields("T5").Value), "##,##0.00")
                txtT6.Text = Format(CDbl(.Fields("T6").Value), "##,##0.00")
                txtT7.Text = Format(CDbl(.Fields("T7").Value), "##,##0.00")
                txtT8.Text = Format(CDbl(.Fields("T8").Value), "##,##0.00")
                txtT9.Text = Format(CDbl(.Fields("T9").Value), "##,##0.00")
                txtTotal.Text = Format(CDbl(.Fields("Total").Value), "##,##0.00")
                txtDift.Text = Format(CDbl(.Fields("Dift").Value), "##,##0.00")

                txtsum1.Text = Format(CDbl(.Fields("sum6_ton").Value), "##,##0.00")
                txtsum2.Text = Format(CDbl(.Fields("sum6_thay").Value), "##,##0.00")
            End If
        End With
    End Sub
    ''' <summary>
    ''' Resets the form for a new plan. Currency goes back to index 0, the LAK entry, whatever load
    ''' picked from AllUser.MD_Curr. The plan number is drawn afresh for DT_year1's year, and the
    ''' account code must be entered again before Save accepts the plan.
    ''' </summary>
    Private Sub addnew()
        txtAcc_code.Text = ""
        txtAcc_nm.Text = ""
        DT_come.Value = AllUser.MWorkSetting
        txtAmt.Text = "0.00"
        txtT10.Text = "0.00"
        txtT11.Text = "0.00"
        txtT12.Text = "0.00"
        txtT1.Text = "0.00"
        txtT2.Text = "0.00"
        txtT3.Text = "0.00"
        txtT4.Text = "0.00"
        txtT5.Text = "0.00"
        txtT6.Text = "0.00"
        txtT7.Text = "0.00"
        txtT8.Text = "0.00"
        txtT9.Text = "0.00"
        txtTotal.Text = "0.00"
        txtDift.Text = "0.00"
        txtpercen.Text = "0"
        txtsum1.Text = "0"
        txtsum2.Text = "0"

        CMB_Curr.SelectedIndex = 0
        ' The period start follows the year currently shown in DT_year1, not the working-setting
        ' year used during load.
        dpFromDate.Value = "1/01/" & Format(DT_year1.Value, "yyyy")
        Call AutoNumber()
    End Sub
    Private Sub loadCMB()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Frm_Acccode_items.ShowDialog()
    End Sub

    Private Sub LoadData_CV()
        Dim Mysql As String
        Dim rs As New Recordset
        Mysql = "SELECT    AP_CV.*, AP_Village.Vl_nm, AP_District.Dt_id, AP_District.Dt_nm, AP_Province.PV_ID, AP_Province.PV_nm, " & _
                "   AP_Village_1.Vl_nm AS Vl_nm1, AP_District_1.Dt_nm AS Dt_nm1, AP_Province_1.PV_nm AS PV_nm1 " & _
                "   FROM         AP_CV INNER JOIN " & _
                "   AP_Village ON AP_CV.BVill_ID = AP_Village.Vl_ID INNER JOIN " & _
                "   AP_District ON AP_Village.Dt_id = AP_District.Dt_id INNER JOIN " & _
                "  AP_Province ON AP_District.PV_id = AP_Province.PV_ID INNER JOIN " & _
                "  AP_Village AS AP_Village_1 ON AP_CV.Add_Vill_ID = AP_Village_1.Vl_ID INNER JOIN " & _
                "  AP_District AS AP_District_1 ON AP_Village_1.Dt_id = AP_District_1.Dt_id INNER JOIN " & _
                "   AP_Province AS AP_Province_1 ON AP_District_1.PV_id = AP_Province_1.PV_ID" & _
                 " WHERE 1=1  AND AP_CV.E_ID=N'" & SqlText(AllUser.CustID) & "' "
        Call LoadRs(Mysql, rs)
        With rs
            If .RecordCount <> 0 Then
            End If
        End With
    End Sub

    Private Sub Bclos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bclos.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' addnew runs before the flag is cleared and draws its number without checking the flag.
    ''' Clearing the flag afterwards makes the next Save treat an existing year, account, unit and
    ''' donor as a duplicate instead of replacing it.
    ''' </summary>
    Private Sub Badd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Badd.Click
        Call addnew()
        AllUser.EditActive = False
    End Sub
    ''' <summary>
    ''' Plan numbers count per year of DT_year1. The first row, ordered by Auto_no descending, gives
    ''' its last six characters; Val reads them, one is added, and the result is padded to six
    ''' digits. For example, last six 000041 gives "&lt;year&gt;-000042". No row for the year, or
    ''' text that Val reads as 0, gives 000001. A counter at 999999 formats to seven digits.
    ''' </summary>
    Private Sub AutoNumber()
        Dim retVal As String
        Dim rs As New Recordset


        Call LoadRs("SELECT   top 1 right(Auto_no,6) As Auto_no   from AP_Budget  WHERE 1=1 and year(DT_Year1)='" & Year(DT_year1.Value) & "'   Order by Auto_no DESC", rs)

        If rs.RecordCount <> 0 Then
            retVal = Format(Val(Mid$(rs.Fields("Auto_no").Value, 1, 6)) + 1, "000000")
        Else
            retVal = "000001"
        End If
        txt_no.Text = Year(DT_year1.Value) & "-" & Trim(retVal.ToString)
    End Sub

    ''' <summary>
    ''' Save button. An empty account code stops with a prompt and puts focus on the code box. A
    ''' blank number is drawn first, so the insert has an Auto_no.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If txtAcc_code.Text = "" Then
            MsgBox("ໃສ່ລະຫັດ ບັນຊີ ກ່ອນ")
            txtAcc_code.Focus()
            Exit Sub
        End If
        If txt_no.Text = "" Then
            Call AutoNumber()
        End If
        Call Save()
    End Sub
    ''' <summary>
    ''' Looks up the key: the year of DT_year1 as yyyy, plus account, unit and donor. No row means
    ''' insert and log. A row found in edit mode means replace and log. A row found otherwise only
    ''' shows a message with the account, its name and the year, and nothing is written.
    ''' </summary>
    Private Sub Save()
        Dim Mysql As String
        Dim rs As New Recordset


        Call LoadRs("SELECT * FROM  AP_Budget WHERE  Year1=N'" & Format(DT_year1.Value, "yyyy") & "' and Ac_code = '" & SqlText(txtAcc_code.Text) & "'    and com_ID = '" & SqlText(txt_Component_id.Text) & "' and don_id = '" & SqlText(txtdonnor_id.Text) & "'", rs)
        If rs.RecordCount = 0 Then

            ' Year1 holds DT_year1's year, while DT_Year1 holds the period start from dpFromDate.
            ' off_id is the user's office from AllUser, while com_ID is the chosen unit. Amounts
            ' go through CDbl, which reads the grouping commas the boxes are formatted with, and
            ' lst_updt takes the server's Getdate().
            Mysql = "INSERT INTO   AP_Budget (Auto_no,DT_Save, DT_Year1, Year1, Ac_code, off_id, com_ID,  Don_ID, Amt, Curr_i, Rate_i,percen, T10, T11, T12, T1, T2, T3, T4, T5, T6, T7, T8, T9,Total,Dift, sum6_ton,sum6_thay, lst_updt, lst_usr, Pc_nm) " & _
                     " VALUES(N'" & SqlText(txt_no.Text) & "', N'" & Format(DT_come.Value, "yyyy-MM-dd") & "', N'" & Format(dpFromDate.Value, "yyyy-MM-dd") & "', N'" & Format(DT_year1.Value, "yyyy") & "', N'" & SqlText(txtAcc_code.Text) & "', N'" & SqlText(AllUser.Off_Id) & "', N'" & SqlText(txt_Component_id.Text) & "', N'" & SqlText(txtdonnor_id.Text) & "', " & CDbl(txtAmt.Text) & ", N'" & SqlText(CMB_Curr.Text) & "', " & CDbl(txtRate.Text) & ", " & CDbl(txtpercen.Text) & ", " & CDbl(txtT10.Text) & ", " & CDbl(txtT11.Text) & ", " & CDbl(txtT12.Text) & ", " & CDbl(txtT1.Text) & ", " & CDbl(txtT2.Text) & ", " & CDbl(txtT3.Text) & ", " & CDbl(txtT4.Text) & ", " & CDbl(txtT5.Text) & ", " & CDbl(txtT6.Text) & ", " & CDbl(txtT7.Text) & ", " & CDbl(txtT8.Text) & ", " & CDbl(txtT9.Text) & ", " & CDbl(txtTotal.Text) & ", " & CDbl(txtDift.Text) & ", " & CDbl(txtsum1.Text) & ", " & CDbl(txtsum2.Text) & ", Getdate(), N'" & SqlText(AllUser.MUserName) & "', N'" & SqlText(AllUser.COMPUTER_NM) & "')"
            Conn.Execute(Mysql)

            MsgBox("Save complete!")
            ' The log row records the trimmed plan number and who saved it. The user details are
            ' read from the login form's boxes and from AllUser, so those values must still be
            ' present at save time.
            Mysql = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to,LastUser, pcName) " & _
                   " VALUES(N'" & SqlText(Trim(txt_no.Text)) & "', Getdate(),  N'ບັນທຶກ ແຜນການລາຍຈ່າຍ' , N'" & SqlText(FrmLogin.txtUserID.Text) & "', N'" & SqlText(FrmLogin.txtdp.Text) & "', N'" & SqlText(FrmLogin.Cmb_Depart.Text) & "', N'" & SqlText(AllUser.MUserName) & "', '" & SqlText(AllUser.COMPUTER_NM) & "')"
            Conn.Execute(Mysql)
        Else
            If AllUser.EditActive = True Then

                ' Replacing deletes every row with this year, account, unit and donor, then
                ' inserts one new row, so the key holds one row afterwards. The delete must run
                ' first or the insert adds a second row. The insert's text is built before the
                ' delete, so a box that CDbl cannot read stops the save with the plan still stored.
                Mysql = "INSERT INTO   AP_Budget (Auto_no,DT_Save, DT_Year1, Year1, Ac_code, off_id, com_ID,  Don_ID, Amt, Curr_i, Rate_i,percen, T10, T11, T12, T1, T2, T3, T4, T5, T6, T7, T8, T9,Total,Dift,sum6_ton,sum6_thay,  lst_updt, lst_usr, Pc_nm) " & _
                        " VALUES(N'" & SqlText(txt_no.Text) & "', N'" & Format(DT_come.Value, "yyyy-MM-dd") & "', N'" & Format(dpFromDate.Value, "yyyy-MM-dd") & "', N'" & Format(DT_year1.Value, "yyyy") & "', N'" & SqlText(txtAcc_code.Text) & "', N'" & SqlText(AllUser.Off_Id) & "', N'" & SqlText(txt_Component_id.Text) & "', N'" & SqlText(txtdonnor_id.Text) & "', " & CDbl(txtAmt.Text) & ", N'" & SqlText(CMB_Curr.Text) & "', " & CDbl(txtRate.Text) & ", " & CDbl(txtpercen.Text) & ", " & CDbl(txtT10.Text) & ", " & CDbl(txtT11.Text) & ", " & CDbl(txtT12.Text) & ", " & CDbl(txtT1.Text) & ", " & CDbl(txtT2.Text) & ", " & CDbl(txtT3.Text) & ", " & CDbl(txtT4.Text) & ", " & CDbl(txtT5.Text) & ", " & CDbl(txtT6.Text) & ", " & CDbl(txtT7.Text) & ", " & CDbl(txtT8.Text) & ", " & CDbl(txtT9.Text) & ", " & CDbl(txtTotal.Text) & ", " & CDbl(txtDift.Text) & ", " & CDbl(txtsum1.Text) & ", " & CDbl(txtsum2.Text) & ", Getdate(), N'" & SqlText(AllUser.MUserName) & "', N'" & SqlText(AllUser.COMPUTER_NM) & "')"
                ' The delete uses the same four key values as the lookup at the top of Save, so it
                ' removes the rows that led into this branch.
                Conn.Execute(" delete AP_Budget where  Year1=N'" & Format(DT_year1.Value, "yyyy") & "' and Ac_code = '" & SqlText(txtAcc_code.Text) & "'    and com_ID = '" & SqlText(txt_Component_id.Text) & "' and don_id = '" & SqlText(txtdonnor_id.Text) & "' ")
                Conn.Execute(Mysql)

                MsgBox("Save complete!")
                Mysql = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to,LastUser, pcName) " & _
                        " VALUES(N'" & SqlText(Trim(txt_no.Text)) & "', Getdate(),  N'ແກ້ໄຂ ແຜນການລາຍຈ່າຍ' , N'" & SqlText(FrmLogin.txtUserID.Text) & "', N'" & SqlText(FrmLogin.txtdp.Text) & "', N'" & SqlText(FrmLogin.Cmb_Depart.Text) & "', N'" & SqlText(AllUser.MUserName) & "', '" & SqlText(AllUser.COMPUTER_NM) & "')"
                Conn.Execute(Mysql)
            Else
                MsgBox("ເລກບັຍຊີ  : " & txtAcc_code.Text & ", " & txtAcc_nm.Text & "  ປະຈຳປີ:  " & Format(DT_year1.Value, "yyyy") & " ມີແລ້ວ")
            End If
        End If

    End Sub
    Private Sub txtson_Money_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub DT_to_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub DT_come_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_come.ValueChanged

    End Sub
    Private Sub txtamout_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
        End Select
    End Sub
    Private Sub txtamout_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub txtamout_study_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub txtqty_days_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub txtRode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub txtsakha_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub TxtPersonNmL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Picking a year moves the period start to January 1 of that year.
    ''' </summary>
    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        Dim Y As Integer
        Y = DT_year1.Value.Year
        dpFromDate.Value = Format(CDate("1/01/" & Y), "dd/MM/yyyy")
        ' A new plan's number takes the picked year and that year's counter; edit keeps the loaded one.
        If AllUser.EditActive = False Then Call AutoNumber()
    End Sub
    ''' <summary>
    ''' A year picked as Y gives a period from October 1 of Y−1 to September 30 of Y. Setting
    ''' DT_year1 then raises DT_year1_ValueChanged, which sets dpFromDate again, to January 1 of
    ''' Y−1, and for a new plan draws a number for Y−1.
    ''' </summary>
    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim Y As Integer
        Y = DT_year2.Value.Year
        dpFromDate.Value = Format(CDate("1/10/" & Y - 1), "dd/MM/yyyy")
        dpToDate.Value = "30/09/" & Y
        DT_year1.Value = Format(CDate("1/10/" & Y - 1), "dd/MM/yyyy")
    End Sub


    ''' <summary>
    ''' Runs on every key: a non-numeric box is reset to 0.00 before the key is checked. On Enter
    ''' the amount is spread over the months and focus moves to month 10, the first box in the entry
    ''' order.
    ''' </summary>
    Private Sub txtAmt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAmt.KeyDown
        If IsNumeric(txtAmt.Text) = False Then
            txtAmt.Text = "0.00"
            Exit Sub
        End If
        Select Case e.KeyCode
            Case Keys.Enter
                Call calcu()
                txtT10.Focus()
                Call Amount_USD()
        End Select
    End Sub
    ''' <summary>
    ''' Splits txtAmt evenly across the twelve month boxes. Each share is rounded to two places for
    ''' display, and Total adds the rounded shares, so Dift shows the rounding left over: 100 gives
    ''' 8.33 per month, Total 99.96, Dift 0.04. sum1 adds months 1 to 6 and sum2 months 7 to 12,
    ''' both shown without decimals, so 49.98 shows as 50.
    ''' </summary>
    Private Sub calcu()

        ' Reformatting first puts grouping commas in txtAmt. The lines below read it back through
        ' CDbl, which accepts that separator.
        txtAmt.Text = Format((CDbl(txtAmt.Text)), "#,##0.00")
        txtT10.Text = Format(CDbl(txtAmt.Text) / 12, "#,##0.00")
        txtT11.Text = Format((CDbl(txtAmt.Text) / 12), "#,##0.00")
        txtT12.Text = Format((CDbl(txtAmt.Text) / 12), "#,##0.00")
        txtT1.Text = Format((CDbl(txtAmt.Text) / 12), "#,##0.00")
        txtT2.Text = Format((CDbl(txtAmt.Text) / 12), "#,##0.00")
        txtT3.Text = Format((CDbl(txtAmt.Text) / 12), "#,##0.00")
        txtT4.Text = Format((CDbl(txtAmt.Text) / 12), "#,##0.00")
        txtT5.Text = Format((CDbl(txtAmt.Text) / 12), "#,##0.00")
        txtT6.Text = Format((CDbl(txtAmt.Text) / 12), "#,##0.00")
        txtT7.Text = Format((CDbl(txtAmt.Text) / 12), "#,##0.00")
        txtT8.Text = Format((CDbl(txtAmt.Text) / 12), "#,##0.00")
        txtT9.Text = Format((CDbl(txtAmt.Text) / 12), "#,##0.00")


        txtTotal.Text = Format(CDbl(txtT10.Text) + CDbl(txtT11.Text) + CDbl(txtT12.Text) + CDbl(txtT1.Text) + CDbl(txtT2.Text) + CDbl(txtT3.Text) + CDbl(txtT4.Text) + CDbl(txtT5.Text) + CDbl(txtT6.Text) + CDbl(txtT7.Text) + CDbl(txtT8.Text) + CDbl(txtT9.Text), "#,##0.00")
        txtDift.Text = Format((CDbl(txtAmt.Text) - CDbl(txtTotal.Text)), "#,##0.00")

        txtsum1.Text = Format(CDbl(txtT1.Text) + CDbl(txtT2.Text) + CDbl(txtT3.Text) + CDbl(txtT4.Text) + CDbl(txtT5.Text) + CDbl(txtT6.Text), "#,##0")
        txtsum2.Text = Format(CDbl(txtT7.Text) + CDbl(txtT8.Text) + CDbl(txtT9.Text) + CDbl(txtT10.Text) + CDbl(txtT11.Text) + CDbl(txtT12.Text), "#,##0")
    End Sub
    ''' <summary>
    ''' Any text IsNumeric rejects, such as an empty box or a lone minus sign, becomes 0.00 at once.
    ''' Setting the text raises this handler again, but 0.00 is numeric, so it stops there. The
    ''' month boxes below follow the same rule.
    ''' </summary>
    Private Sub txtAmt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmt.TextChanged
        If IsNumeric(txtAmt.Text) = False Then
            txtAmt.Text = "0.00"

        End If

    End Sub


    ''' <summary>
    ''' Enter in a month box recalculates and moves focus along 10, 11, 12, 1, 2 and on, the same
    ''' October-to-September order DT_year2 sets for the period.
    ''' </summary>
    Private Sub txtT10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtT10.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call Load_sum()
                txtT11.Focus()
        End Select
    End Sub

    Private Sub txtT10_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtT10.TextChanged
        If IsNumeric(txtT10.Text) = False Then
            txtT10.Text = "0.00"

        End If
    End Sub

    Private Sub txtT11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtT11.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call Load_sum()
                txtT12.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Unlike calcu, keeps the month values typed by hand and does not redistribute txtAmt. It
    ''' reformats every box to two places and recomputes Total, the two half sums and Dift = Amt −
    ''' Total. For example, Amt 1,200 with months summing to 1,150 shows Dift 50.00.
    ''' </summary>
    Private Sub Load_sum()
        txtAmt.Text = Format((CDbl(txtAmt.Text)), "#,##0.00")
        txtT10.Text = Format((CDbl(txtT10.Text)), "#,##0.00")
        txtT11.Text = Format((CDbl(txtT11.Text)), "#,##0.00")
        txtT12.Text = Format((CDbl(txtT12.Text)), "#,##0.00")
        txtT1.Text = Format((CDbl(txtT1.Text)), "#,##0.00")
        txtT2.Text = Format((CDbl(txtT2.Text)), "#,##0.00")
        txtT3.Text = Format((CDbl(txtT3.Text)), "#,##0.00")
        txtT4.Text = Format((CDbl(txtT4.Text)), "#,##0.00")
        txtT5.Text = Format((CDbl(txtT5.Text)), "#,##0.00")
        txtT6.Text = Format((CDbl(txtT6.Text)), "#,##0.00")
        txtT7.Text = Format((CDbl(txtT7.Text)), "#,##0.00")
        txtT8.Text = Format((CDbl(txtT8.Text)), "#,##0.00")
        txtT9.Text = Format((CDbl(txtT9.Text)), "#,##0.00")
        txtTotal.Text = Format(CDbl(txtT10.Text) + CDbl(txtT11.Text) + CDbl(txtT12.Text) + CDbl(txtT1.Text) + CDbl(txtT2.Text) + CDbl(txtT3.Text) + CDbl(txtT4.Text) + CDbl(txtT5.Text) + CDbl(txtT6.Text) + CDbl(txtT7.Text) + CDbl(txtT8.Text) + CDbl(txtT9.Text), "#,##0.00")
        txtsum1.Text = Format(CDbl(txtT1.Text) + CDbl(txtT2.Text) + CDbl(txtT3.Text) + CDbl(txtT4.Text) + CDbl(txtT5.Text) + CDbl(txtT6.Text), "#,##0")
        txtsum2.Text = Format(CDbl(txtT7.Text) + CDbl(txtT8.Text) + CDbl(txtT9.Text) + CDbl(txtT10.Text) + CDbl(txtT11.Text) + CDbl(txtT12.Text), "#,##0")
        txtDift.Text = Format((CDbl(txtAmt.Text) - CDbl(txtTotal.Text)), "#,##0.00")

    End Sub

    Private Sub txtT11_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtT11.TextChanged
        If IsNumeric(txtT11.Text) = False Then
            txtT11.Text = "0.00"

        End If
    End Sub

    Private Sub txtT1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtT1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call Load_sum()
                txtT2.Focus()
        End Select
    End Sub

    Private Sub txtT1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtT1.TextChanged
        If IsNumeric(txtT1.Text) = False Then
            txtT1.Text = "0.00"

        End If
    End Sub

    Private Sub txtT12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtT12.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call Load_sum()
                txtT1.Focus()
        End Select
    End Sub

    Private Sub txtT12_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtT12.TextChanged
        If IsNumeric(txtT12.Text) = False Then
            txtT12.Text = "0.00"

        End If
    End Sub

    Private Sub txtTotal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTotal.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtDift.Focus()
        End Select
    End Sub

    Private Sub txtTotal_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTotal.KeyPress

    End Sub

    Private Sub txtTotal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotal.TextChanged

    End Sub

    Private Sub dpFromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged

    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub GroupBox6_Enter(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' LAK takes rate 1, while the THB and USD handlers below take MDTHB_LAK and MDUSD_LAK.
    ''' RateSetting is called before each of these values is read.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        Call MDRateSetting.RateSetting()
        txtRate.Text = Format((1), "#,##0.00")
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        Call MDRateSetting.RateSetting()
        txtRate.Text = Format((MDRateSetting.MDTHB_LAK), "#,##0.00")
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        Call MDRateSetting.RateSetting()
        txtRate.Text = Format((MDRateSetting.MDUSD_LAK), "#,##0.00")
    End Sub

    ''' <summary>
    ''' Keeps the radios in step with the combo: index 0 checks LAK, 1 checks THB, and any other
    ''' index, including -1 with nothing selected, checks USD. That radio's handler then sets
    ''' txtRate.
    ''' </summary>
    Private Sub CMB_Curr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_Curr.SelectedIndexChanged
        If CMB_Curr.SelectedIndex = 0 Then
            RadioButton1.Checked = True
        ElseIf CMB_Curr.SelectedIndex = 1 Then
            RadioButton2.Checked = True
        Else
            RadioButton3.Checked = True
        End If
        Call Amount_USD()
    End Sub
    Private Sub Amount_USD()
    End Sub


    ''' <summary>
    ''' Drops the first ten characters of the trimmed choice and looks the rest up as a category
    ''' name; a 14-character item gives characters 11 to 14. A match fills txt_cat_id, and no match
    ''' leaves it as it was.
    ''' </summary>
    Private Sub Cmb_cat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_cat.SelectedIndexChanged

        Dim rs As New Recordset
        Dim cat As String
        cat = Trim(Cmb_cat.Text)
        Call LoadRs("Select * From AP_List_of_Category Where cat_nm_L=N'" & SqlText(Mid(Trim(cat), 11, Len(cat) - 10)) & "'  ", rs)
        If rs.RecordCount > 0 Then
            txt_cat_id.Text = Trim(rs.Fields("cat_id").Value)
        End If

    End Sub

    ''' <summary>
    ''' Copies the chosen unit's id into txt_Component_id, which Save uses as com_ID. With no match
    ''' the old id stays, and with duplicate names the first row returned is taken.
    ''' </summary>
    Private Sub Cmb_Component_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Component.SelectedIndexChanged

        Dim rs As New Recordset
        Call LoadRs("Select * From AP_Office Where off_nm=N'" & SqlText(Trim(Cmb_Component.Text)) & "'   ", rs)
        If rs.RecordCount > 0 Then
            txt_Component_id.Text = Trim(rs.Fields("off_id").Value)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for donors: the chosen name is looked up, and its Don_ID goes into txtdonnor_id
    ''' for Save.
    ''' </summary>
    Private Sub cmb_donnor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_donnor.SelectedIndexChanged
        Dim rs As New Recordset
        Call LoadRs("Select * From AP_Donnor Where Don_nm_l=N'" & SqlText(Trim(cmb_donnor.Text)) & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdonnor_id.Text = Trim(rs.Fields("Don_ID").Value)
        End If
    End Sub

    Private Sub txtT2_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtT2.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call Load_sum()
                txtT3.Focus()
        End Select
    End Sub

    Private Sub txtT2_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT2.TextChanged
        If IsNumeric(txtT2.Text) = False Then
            txtT2.Text = "0.00"
        End If
    End Sub

    Private Sub txtT3_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtT3.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call Load_sum()
                txtT4.Focus()
        End Select
    End Sub

    Private Sub txtT3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT3.TextChanged
        If IsNumeric(txtT3.Text) = False Then
            txtT3.Text = "0.00"
        End If
    End Sub

    Private Sub txtT4_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtT4.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call Load_sum()
                txtT5.Focus()
        End Select
    End Sub

    Private Sub txtT4_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT4.TextChanged
        If IsNumeric(txtT4.Text) = False Then
            txtT4.Text = "0.00"
        End If
    End Sub

    Private Sub txtT5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtT5.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call Load_sum()
                txtT6.Focus()
        End Select
    End Sub

    Private Sub txtT5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT5.TextChanged
        If IsNumeric(txtT5.Text) = False Then
            txtT5.Text = "0.00"

        End If
    End Sub

    Private Sub txtT6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtT6.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call Load_sum()
                txtT7.Focus()
        End Select
    End Sub

    Private Sub txtT6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT6.TextChanged
        If IsNumeric(txtT6.Text) = False Then

            txtT6.Text = "0.00"

        End If
    End Sub

    Private Sub txtT7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtT7.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call Load_sum()
                txtT8.Focus()
        End Select
    End Sub

    Private Sub txtT7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT7.TextChanged
        If IsNumeric(txtT7.Text) = False Then

            txtT7.Text = "0.00"

        End If
    End Sub

    Private Sub txtT8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtT8.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call Load_sum()
                txtT9.Focus()
        End Select
    End Sub

    Private Sub txtT8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT8.TextChanged
        If IsNumeric(txtT8.Text) = False Then

            txtT8.Text = "0.00"

        End If
    End Sub

    Private Sub txtT9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT9.TextChanged
        If IsNumeric(txtT9.Text) = False Then

            txtT9.Text = "0.00"

        End If
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub txtpercen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtpercen.TextChanged

    End Sub

    ''' <summary>
    ''' Enter looks the typed code up in ACC_CODE through the shared AllUser.RSC, replacing what it
    ''' held. If found, the code is replaced by its stored form and the name is filled. If not
    ''' found, both boxes are cleared and Button2_Click runs; with the code now empty, it only shows
    ''' the prompt and refocuses the box, so nothing is saved.
    ''' </summary>
    Private Sub txtAcc_code_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAcc_code.KeyPress
        If e.KeyChar = Chr(13) Then
            Call LoadRs("SELECT *  FROM ACC_CODE WHERE AC_CODE='" & SqlText(txtAcc_code.Text) & "' ", AllUser.RSC)
            If AllUser.RSC.RecordCount = 0 Then
                txtAcc_code.Text = ""
                txtAcc_nm.Text = ""
                Call Button2_Click(sender, e)
            Else
                txtAcc_code.Text = AllUser.RSC.Fields("AC_CODE").Value.ToString()
                txtAcc_nm.Text = AllUser.RSC.Fields("Name_L").Value.ToString()
            End If
        End If
    End Sub

    Private Sub txtAcc_code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAcc_code.TextChanged

    End Sub

    ''' <summary>
    ''' Opens the account picker modally and reads its choice from AllUser.MD_ACCODE and
    ''' MD_ACC_NameL after it closes. An empty code sends focus back to the code box and leaves the
    ''' current code and name as they are.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Frm_Acccode_items.ShowDialog()
        If AllUser.MD_ACCODE = "" Then
            txtAcc_code.Focus()
        Else

            txtAcc_code.Text = AllUser.MD_ACCODE
            txtAcc_nm.Text = AllUser.MD_ACC_NameL
        End If

    End Sub

    ''' <summary>
    ''' Enter shows the unit name for a typed id longer than five characters; an unknown id leaves
    ''' the combo unchanged.
    ''' </summary>
    Private Sub txt_Component_id_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Component_id.KeyPress
        If e.KeyChar = Chr(13) Then
            Dim rs As New Recordset
            Call LoadRs("SELECT *  FROM AP_Office WHERE off_id='" & SqlText(Trim(txt_Component_id.Text)) & "'  and  len(AP_Office.off_id)>5 ", rs)
            If rs.RecordCount > 0 Then
                Cmb_Component.Text = Trim((rs.Fields("off_nm").Value)).ToString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving the box checks that the id has at least six characters and exists in AP_Office. If
    ''' not, a message shows and focus is sent back to the box; if so, the combo shows the office
    ''' name.
    ''' </summary>
    Private Sub txt_Component_id_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Component_id.LostFocus
        If Len(txt_Component_id.Text) < 6 Then
            MsgBox("Invalid office ID")
            txt_Component_id.Focus()
            Exit Sub
        End If
        Dim rs As New Recordset
        Call LoadRs("SELECT *  FROM AP_Office WHERE off_id='" & SqlText(Trim(txt_Component_id.Text)) & "'  and  len(AP_Office.off_id)>5 ", rs)
        If rs.RecordCount > 0 Then
            Cmb_Component.Text = Trim((rs.Fields("off_nm").Value)).ToString
        Else
            MsgBox("Invalid office ID")
            txt_Component_id.Focus()
        End If
    End Sub

    Private Sub txt_Component_id_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Component_id.TextChanged
    End Sub

    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click

    End Sub
End Class
