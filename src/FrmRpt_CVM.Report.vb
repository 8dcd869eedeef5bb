' Builds and previews a report from the CVM table, plus two routines that fill
' budget-versus-payment work tables. Button3_Click validates the quantity boxes, then calls
' ADD_Header and SUM_OPENSUPP so CVM is refreshed before it is read. It then loads CVM joined to
' the user's office row into the form-level recordset rs and binds that to one of two Crystal
' Reports layouts. SUM_OPENSUPP works only through SQL on Conn: it zeroes CVM and CVM_Item, calls
' Barrance, copies balances from RPT_Barande into CVM_Item, totals them into CVM_Item_sum and maps
' chosen summary rows onto CVM columns. Load_insert_Cmbgrp and Load_insert_year rebuild
' Rpt_Account and Rpt_Pay for the picked date range.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource


Partial Public Class FrmRpt_CVM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the report button: checks input, refreshes CVM, loads it with office details and
    ''' shows the chosen layout in a maximized FrmPreview window.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The check uses the same chk_kip/CheckBox5 condition that guards the CDbl quantity
        ' updates in SUM_OPENSUPP, so only that combination needs numeric text; both boxes must
        ' pass, e.g. "12" and "abc" is refused.
        If chk_kip.Checked = True AndAlso CheckBox5.Checked = False AndAlso (Not IsNumeric(txtQty_lit.Text) OrElse Not IsNumeric(txtQty.Text)) Then
            MsgBox("Quantity must be a number", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If
        ' Order matters: SUM_OPENSUPP must finish its updates before the SELECT below, or the
        ' report shows the previous run's CVM values.
        ADD_Header()
        SUM_OPENSUPP()
        ' The CROSS JOIN adds the single office row's name, address, phone and logo to every CVM
        ' row; apostrophes in Off_Id are doubled so the value stays inside its SQL literal. If no
        ' office matches, the join yields no rows and the empty-data message appears.
        Dim STR As String = " SELECT      CVM.*,   dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                     "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo   FROM         CVM  CROSS JOIN         dbo.AP_Office    where 1=1    and  " & _
                     "AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "'  "
        ' Fills the form-level rs, which both layouts below use as their data source.
        LoadRs(STR, rs)
        If rs.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        Else
            ' Rdo_kip picks CrystalReport_CVM; otherwise the income-by-detail layout is used with
            ' the same text fields.
            If Rdo_kip.Checked = True Then
                Dim rpt As New CrystalReport_CVM
                Dim frm As New FrmPreview
                Dim Coa As TextObject
                If chk_kip.Checked = True Then
                Else
                End If
                ' Objects are looked up by their names in the report layout, so "Text24", "Text1"
                ' and the rest must exist there as text objects for these assignments to work.
                Coa = rpt.ReportDefinition.ReportObjects("Text24")
                Coa.Text = txtheader1.Text
                Coa = rpt.ReportDefinition.ReportObjects("Text1")
                Coa.Text = txtNo_id.Text
                Coa = rpt.ReportDefinition.ReportObjects("Text5")
                Coa.Text = txtSig1.Text
                Coa = rpt.ReportDefinition.ReportObjects("Text7")
                Coa.Text = txtSig2.Text
                Coa = rpt.ReportDefinition.ReportObjects("Text4")
                Coa.Text = txtSig3.Text
                Coa = rpt.ReportDefinition.ReportObjects("Text3")
                Coa.Text = txtSig4.Text
                Coa = rpt.ReportDefinition.ReportObjects("Text2")
                Coa.Text = txtplace.Text
                ' The data source is set after the header texts and before the viewer receives the
                ' report.
                rpt.SetDataSource(rs)
                rpt.Refresh()
                frm.ReportViewer.ReportSource = rpt
                frm.ReportViewer.DisplayGroupTree = False
                frm.WindowState = FormWindowState.Maximized
                frm.Show()
                ' Only the local variable is cleared; the viewer still holds the report, so the
                ' preview keeps working.
                rpt = Nothing
            Else
                ' This layout must define the same seven named text objects as CrystalReport_CVM.
                Dim rpt As New CrystalReport_Income_by_detail
                Dim frm As New FrmPreview
                Dim Coa As TextObject
                If Rdo_kip.Checked = True Then
                Else
                End If
                Coa = rpt.ReportDefinition.ReportObjects("Text24")
                Coa.Text = txtheader1.Text
                Coa = rpt.ReportDefinition.ReportObjects("Text1")
                Coa.Text = txtNo_id.Text
                Coa = rpt.ReportDefinition.ReportObjects("Text5")
                Coa.Text = txtSig1.Text
                Coa = rpt.ReportDefinition.ReportObjects("Text7")
                Coa.Text = txtSig2.Text
                Coa = rpt.ReportDefinition.ReportObjects("Text4")
                Coa.Text = txtSig3.Text
                Coa = rpt.ReportDefinition.ReportObjects("Text3")
                Coa.Text = txtSig4.Text
                Coa = rpt.ReportDefinition.ReportObjects("Text2")
                Coa.Text = txtplace.Text
                rpt.SetDataSource(rs)
                rpt.Refresh()
                frm.ReportViewer.ReportSource = rpt
                frm.ReportViewer.DisplayGroupTree = False
                frm.WindowState = FormWindowState.Maximized
                frm.Show()
                rpt = Nothing
            End If
        End If


    End Sub
    ''' <summary>
    ''' Rebuilds Rpt_Account (budget lines with Amount_Bj from T1) and Rpt_Pay (payments) for the
    ''' picked date range, then sets paid and remaining amounts per budget line.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        ' Both tables are emptied first, so repeated runs replace rows instead of adding
        ' duplicates.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        Dim str_Budg, str_Budg1 As String
        ' Budget rows with ST=0 go under group '01'; DT_Save is compared with yyyy-MM-dd text, so
        ' both end dates are included.
        str_Budg = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st)  " & _
        "SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
        " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
        " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
        " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "

        Conn.Execute(str_Budg)


        ' Budget rows with ST=1 go under group '02', mirroring the insert above.
        str_Budg1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st)  " & _
  "SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
  " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
  " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
  " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "

        Conn.Execute(str_Budg1)


        Dim str_Pay_s, str_Pay_e As String

        'Pay :Budget 
        str_Pay_s = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  " & _
        "SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
        " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
        " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
        " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
        " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(str_Pay_s)


        'Pay :Budget  :  GEN_JN_OUTE
        str_Pay_e = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  " & _
                  "SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                  " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                  " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                  " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                  " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(str_Pay_e)
        ' Turns negative sums positive, e.g. debit 300 and credit 500 give -200, stored as 200.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")


        ' Matches on group, category, st and account code; budget lines with no payment row keep
        ' Pay_Amt 0.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt" & _
        " from Rpt_Account ,Rpt_Pay" & _
        " where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")

        ' Example: Amount 1000 and Pay_Amt 200 give Rem_Amt 800; an unpaid line keeps Rem_Amt
        ' equal to Amount.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

    ''' <summary>
    ''' Same rebuild as Load_insert_Cmbgrp, except Amount_Bj is not in the column list.
    ''' </summary>
    Private Sub Load_insert_year()
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        Dim str_Budg, str_Budg1 As String
        str_Budg = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st)  " & _
        "SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
        " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
        " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
        " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "

        Conn.Execute(str_Budg)


        str_Budg1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st)  " & _
  "SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
  " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
  " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
  " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "

        Conn.Execute(str_Budg1)


        Dim str_Pay_s, str_Pay_e As String

        'Pay :Budget 
        str_Pay_s = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  " & _
        "SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
        " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
        " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
        " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
        " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(str_Pay_s)


        'Pay :Budget  :  GEN_JN_OUTE
        str_Pay_e = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  " & _
                  "SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                  " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                  " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                  " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                  " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(str_Pay_e)
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")


        ' Same four-key match as in Load_insert_Cmbgrp; unmatched budget lines keep Pay_Amt 0.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt" & _
        " from Rpt_Account ,Rpt_Pay" & _
        " where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")

        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub
    ''' <summary>
    ''' Recomputes CVM's figures from account balances, but only when chk_kip is ticked and
    ''' CheckBox5 is not; otherwise CVM keeps whatever it held before.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim Fromyear, Toyear As Integer
        Dim STR As String
        ' Format returns the four-digit year as text, converted to Integer; e.g. a date in 2024
        ' gives 2024, then 2023 after the decrement below.
        Fromyear = Format(dpFromDate.Value, "yyyy")
        Toyear = Format(dpToDate.Value, "yyyy")

        Fromyear = Fromyear - 1
        Toyear = Toyear - 1
        If chk_kip.Checked = True Then
            If CheckBox5.Checked = False Then

                ' Every measure is zeroed first, so rows or items with no matching source data
                ' show 0 instead of an older run's value.
                STR = "    update CVM set  Quantity=0 ,Income=0 ,Payment=0 ,C1=0 ,C2=0 ,Elct=0 ,V1_V2=0 ,VV=0 ,CC=0 ,Profit=0 ,Interest=0 "
                Conn.Execute(STR)
                STR = "    update CVM_Item set  Total_amt=0 ,Total_amt2=0 "
                Conn.Execute(STR)
                ' Barrance runs before any read of RPT_Barande below.
                Call Barrance()


                ' Items with List_id 0 take closing balances; chk picks the side: DR, CR, DR-CR or
                ' CR-DR. Example: closing debit 500 and credit 200 give 300 for 'DR-CR' and -300
                ' for 'CR-DR'.
                STR = "  update CVM_Item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= CVM_Item.ac_code and CVM_Item.chk='DR' and CVM_Item.List_id=0   "
                Conn.Execute(STR)
                STR = "  update CVM_Item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= CVM_Item.ac_code and CVM_Item.chk='CR' and CVM_Item.List_id=0   "
                Conn.Execute(STR)
                STR = "  update CVM_Item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= CVM_Item.ac_code and CVM_Item.chk='DR-CR'  and CVM_Item.List_id=0 "
                Conn.Execute(STR)
                STR = "  update CVM_Item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= CVM_Item.ac_code and CVM_Item.chk='CR-DR'  and CVM_Item.List_id=0    "
                Conn.Execute(STR)

                ' Items with List_id 1 take period movements instead of closing balances, with the
                ' same four chk rules.
                STR = "  update CVM_Item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= CVM_Item.ac_code and CVM_Item.chk='DR-CR'  and CVM_Item.List_id=1  "
                Conn.Execute(STR)
                STR = "  update CVM_Item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= CVM_Item.ac_code and CVM_Item.chk='CR-DR'  and CVM_Item.List_id=1  "
                Conn.Execute(STR)
                STR = "  update CVM_Item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  where RPT_Barande.ac_code= CVM_Item.ac_code and CVM_Item.chk='DR'  and CVM_Item.List_id=1  "
                Conn.Execute(STR)
                STR = "  update CVM_Item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  where RPT_Barande.ac_code= CVM_Item.ac_code and CVM_Item.chk='CR'  and CVM_Item.List_id=1  "
                Conn.Execute(STR)

                ' Total_amt2 takes opening balances for every List_id; items whose chk is none of
                ' the four values keep 0 in both totals.
                STR = "  update CVM_Item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= CVM_Item.ac_code and CVM_Item.chk='DR'    "
                Conn.Execute(STR)
                STR = "  update CVM_Item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= CVM_Item.ac_code and CVM_Item.chk='CR'    "
                Conn.Execute(STR)
                STR = "  update CVM_Item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= CVM_Item.ac_code and CVM_Item.chk='DR-CR'    "
                Conn.Execute(STR)
                STR = "  update CVM_Item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= CVM_Item.ac_code and CVM_Item.chk='CR-DR'     "
                Conn.Execute(STR)
                ' Cleared before regrouping so the sums reflect only this run.
                STR = "delete CVM_Item_sum  "
                Conn.Execute(STR)

                ' One row per SF_id, Rpt_id and Rpt_id_row, adding up all matching items' totals.
                STR = " insert into  CVM_Item_sum (SF_id, Rpt_id, Rpt_id_row,Total_amt,Total_amt2) " & _
                       "     SELECT  SF_id, Rpt_id, Rpt_id_row,sum(Total_amt),sum(Total_amt2) from   CVM_Item " & _
                       " group by  SF_id, Rpt_id, Rpt_id_row "
                Conn.Execute(STR)


                ' SF_id 01 takes its quantity from txtQty_lit and 02 from txtQty. Empty or
                ' non-numeric text is refused in Button3_Click before any update runs.
                STR = "  update CVM set Quantity=  " & CDbl(txtQty_lit.Text) & "  where SF_id='01'   "
                Conn.Execute(STR)
                STR = "  update CVM set Quantity=  " & CDbl(txtQty.Text) & "  where SF_id='02'   "
                Conn.Execute(STR)
                ' Each CVM column comes from a fixed Rpt_id_row: 6 Income, 7 Payment, 8 C1, 9 C2,
                ' 10 V1_V2, 11 VV, 12 CC. Elct, Profit and Interest are not set here and keep the
                ' zero from the reset.
                STR = "  update CVM set Income=CVM_Item_sum.Total_amt " & _
                             " from CVM_Item_sum  where CVM.SF_id= CVM_Item_sum.SF_id and CVM_Item_sum.Rpt_id_row='6' " & _
                             " and CVM_Item_sum.Rpt_id='Income'   "
                Conn.Execute(STR)

                ' Unlike the other mappings, this one matches on Rpt_id_row alone, with no Rpt_id
                ' condition.
                STR = "  update CVM set Payment=CVM_Item_sum.Total_amt " & _
                             " from CVM_Item_sum  where CVM.SF_id= CVM_Item_sum.SF_id and CVM_Item_sum.Rpt_id_row='7'  "
                Conn.Execute(STR)

                STR = "  update CVM set C1=CVM_Item_sum.Total_amt " & _
                             " from CVM_Item_sum  where CVM.SF_id= CVM_Item_sum.SF_id and CVM_Item_sum.Rpt_id_row='8' and CVM_Item_sum.Rpt_id='C1'  "
                Conn.Execute(STR)

                STR = "  update CVM set C2=CVM_Item_sum.Total_amt " & _
                             " from CVM_Item_sum  where CVM.SF_id= CVM_Item_sum.SF_id and CVM_Item_sum.Rpt_id_row='9' and CVM_Item_sum.Rpt_id='C2'  "
                Conn.Execute(STR)


                STR = "  update CVM set V1_V2=CVM_Item_sum.Total_amt " & _
                             " from CVM_Item_sum  where CVM.SF_id= CVM_Item_sum.SF_id and CVM_Item_sum.Rpt_id_row='10' and CVM_Item_sum.Rpt_id='V1_V2'  "
                Conn.Execute(STR)

                STR = "  update CVM set VV=CVM_Item_sum.Total_amt " & _
                             " from CVM_Item_sum  where CVM.SF_id= CVM_Item_sum.SF_id and CVM_Item_sum.Rpt_id_row='11' and CVM_Item_sum.Rpt_id='VV'  "
                Conn.Execute(STR)

                STR = "  update CVM set CC=CVM_Item_sum.Total_amt " & _
                             " from CVM_Item_sum  where CVM.SF_id= CVM_Item_sum.SF_id and CVM_Item_sum.Rpt_id_row='12' and CVM_Item_sum.Rpt_id='CC'  "
                Conn.Execute(STR)

            Else

            End If
        End If

    End Sub
    ''' <summary>
    ''' Replaces the form-level rs with a new recordset before calling Load_BILL_Plaid_date_Plaid,
    ''' so rs no longer refers to the recordset it held before.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New ADODB.Recordset
        Call Load_BILL_Plaid_date_Plaid()


    End Sub

End Class
