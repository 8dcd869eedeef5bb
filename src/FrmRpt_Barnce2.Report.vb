' Previews a Crystal report of per-account opening, period and closing debit and credit amounts,
' and fills the Rpt_Account and Rpt_Pay work tables for the dates picked on this form.
' Button3_Click runs ADD_Header and SUM_OPENSUPP first, then queries RPT_Barande, joined to
' account names and office header fields, into rs. It chooses one of two report classes and fills
' their text objects from the form's text boxes. Load_insert_Cmbgrp and Load_insert_year each
' empty both work tables on the shared connection, load budget rows and summed journal payments,
' then write each payment total and remaining amount onto the matching budget row.
Partial Public Class FrmRpt_Barnce2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ADD_Header and SUM_OPENSUPP run before the SELECT, so whatever they write to the database is
    ''' already in place when RPT_Barande is read.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ADD_Header()
        SUM_OPENSUPP()
        Dim strSQL As String
        ' The CROSS JOIN repeats the office name, address, phone, fax and logo on every account
        ' row, and the off_id filter keeps the office of AllUser. Quotes in Off_Id are doubled
        ' before being placed in the literal. A row is kept only when its opening and period
        ' amounts add to more than zero. A row with open_amt_dr 0, open_amt_cr 0, amt_dr 0 and
        ' amt_cr 50 adds to 50 and is kept, while an all-zero row is dropped.
        strSQL = " SELECT     RPT_Barande.ac_code, RPT_Barande.ac_name, RPT_Barande.open_amt_dr, RPT_Barande.open_amt_cr, RPT_Barande.amt_dr, RPT_Barande.amt_cr, RPT_Barande.close_amt_dr, " & _
" RPT_Barande.close_amt_cr, Acc_Code.Name_L ,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
"     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, " & _
"dbo.AP_Office.com_logo    FROM       RPT_Barande INNER JOIN        ACC_CODE ON RPT_Barande.ac_code = ACC_CODE.AC_CODE " & _
" CROSS JOIN       dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' and RPT_Barande.open_amt_dr+ " & _
" RPT_Barande.open_amt_cr+  RPT_Barande.amt_dr+ RPT_Barande.amt_cr >0  order by  RPT_Barande.ac_code "
        LoadRs(strSQL, rs)
        ' An empty result only shows a message, and no report object or preview window is created.
        If rs.RecordCount = 0 Then
            MsgBox("Data empty", vbInformation + vbOKOnly + vbDefaultButton1, "Check")
        Else
            ' Rdo_kip selects the report class, CrystalReport_Barance here or
            ' CrystalReport_Barance_USD below. Both branches fill the same named text objects, so
            ' any object renamed in one report design must also be renamed in the other.
            If Rdo_kip.Checked = True Then
                Dim rpt As CrystalReport_Barance
                rpt = New CrystalReport_Barance
                Dim FrmPreview As FrmPreview
                FrmPreview = New FrmPreview

                ' Text20 takes a currency caption chosen by Rdo_kip. The remaining objects take
                ' the report number, heading, four signature names and place straight from the
                ' form's text boxes.
                Dim newField2 As CrystalDecisions.CrystalReports.Engine.TextObject
                If Rdo_kip.Checked = True Then
                    newField2 = rpt.ReportDefinition.ReportObjects("Text20")
                    newField2.Text = "ສະກຸນເງິນ : LAK"
                Else
                    newField2 = rpt.ReportDefinition.ReportObjects("Text20")
                    newField2.Text = "ສະກຸນເງິນ : USD"
                End If

                newField2 = rpt.ReportDefinition.ReportObjects("Text14")
                newField2.Text = txtNo_id.Text

                newField2 = rpt.ReportDefinition.ReportObjects("Text2")
                newField2.Text = txtheader1.Text

                newField2 = rpt.ReportDefinition.ReportObjects("Text45")
                newField2.Text = txtSig1.Text

                newField2 = rpt.ReportDefinition.ReportObjects("Text46")
                newField2.Text = txtSig2.Text

                newField2 = rpt.ReportDefinition.ReportObjects("Text47")
                newField2.Text = txtSig3.Text

                newField2 = rpt.ReportDefinition.ReportObjects("Text18")
                newField2.Text = txtSig4.Text

                newField2 = rpt.ReportDefinition.ReportObjects("Text48")
                newField2.Text = txtplace.Text

                ' The recordset is bound as the data source only after every text object has been
                ' set, and Refresh makes the report read it before it is handed to the viewer.
                rpt.SetDataSource(rs)
                rpt.Refresh()
                ' The viewer keeps its own reference to the report, so clearing rpt afterwards
                ' does not close the preview that is already shown.
                FrmPreview.ReportViewer.ReportSource = rpt
                FrmPreview.ReportViewer.DisplayGroupTree = False
                FrmPreview.WindowState = FormWindowState.Maximized
                FrmPreview.Show()
                rpt = Nothing
            Else
                Dim rpt As CrystalReport_Barance_USD
                rpt = New CrystalReport_Barance_USD
                Dim FrmPreview As FrmPreview
                FrmPreview = New FrmPreview

                Dim newField2 As CrystalDecisions.CrystalReports.Engine.TextObject
                If Rdo_kip.Checked = True Then
                    newField2 = rpt.ReportDefinition.ReportObjects("Text20")
                    newField2.Text = "ສະກຸນເງິນ : LAK"
                Else
                    newField2 = rpt.ReportDefinition.ReportObjects("Text20")
                    newField2.Text = "ສະກຸນເງິນ : USD"
                End If
                newField2 = rpt.ReportDefinition.ReportObjects("Text14")
                newField2.Text = txtNo_id.Text

                newField2 = rpt.ReportDefinition.ReportObjects("Text2")
                newField2.Text = txtheader1.Text

                newField2 = rpt.ReportDefinition.ReportObjects("Text45")
                newField2.Text = txtSig1.Text

                newField2 = rpt.ReportDefinition.ReportObjects("Text46")
                newField2.Text = txtSig2.Text

                newField2 = rpt.ReportDefinition.ReportObjects("Text47")
                newField2.Text = txtSig3.Text

                newField2 = rpt.ReportDefinition.ReportObjects("Text18")
                newField2.Text = txtSig4.Text

                newField2 = rpt.ReportDefinition.ReportObjects("Text48")
                newField2.Text = txtplace.Text

                ' The data binding and preview steps repeat those of the kip branch, now applied
                ' to the USD report class.
                rpt.SetDataSource(rs)
                rpt.Refresh()
                FrmPreview.ReportViewer.ReportSource = rpt
                FrmPreview.ReportViewer.DisplayGroupTree = False
                FrmPreview.WindowState = FormWindowState.Maximized
                FrmPreview.Show()
                rpt = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' The order of steps matters. Both tables are emptied, budget rows and payment totals are
    ''' inserted, payment totals are made positive, and only then are they copied onto the budget
    ''' rows before the remainders are computed.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        Dim strSQL, strSQL1, strSQL2, strSQL3 As String

        ' Emptying both tables first keeps a previous run's rows from being summed into this one,
        ' since every INSERT below adds rows without checking for existing ones.
        strSQL = "DELETE Rpt_Account "
        MDConnection.Conn.Execute(strSQL)
        strSQL1 = "DELETE Rpt_Pay "
        MDConnection.Conn.Execute(strSQL1)

        ' Budget rows with ST=0 go into group '01' with st 0, and ST=1 rows go into group '02'
        ' with st 1. The payment rows below use the same pairing, so the later join matches on
        ' both columns. Pay_Amt and Rem_Amt start at 0, and T1 is copied into Amount_Bj.
        strSQL = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
             " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
             " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st  FROM  dbo.AP_Budget INNER JOIN " & _
             " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
             " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(strSQL)
        strSQL1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
             " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
             " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st  FROM dbo.AP_Budget INNER JOIN " & _
             " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
             " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(strSQL1)

        ' Journal lines from the S tables are summed per H_id and account as debit minus credit,
        ' becoming group '01' with st 0. The E tables give group '02' with st 1. Both date limits
        ' are inclusive through BETWEEN.
        strSQL2 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
        " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
        " FROM         dbo.AP_Gen_Account_PayS INNER JOIN  dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
        " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
        " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(strSQL2)

        strSQL3 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
      " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
      " FROM         dbo.AP_Gen_Account_PayE INNER JOIN  dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
      " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
      " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(strSQL3)

        ' Turning negative totals positive makes credit-heavy sums comparable with budget amounts.
        ' For example, dr 100 and cr 300 gives -200, which is stored as 200.
        strSQL1 = "UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 "
        MDConnection.Conn.Execute(strSQL1)

        ' Each budget row takes the payment total that matches it on group, category, st and
        ' account code. A row with no matching payment keeps Pay_Amt 0.
        strSQL = "UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  "
        MDConnection.Conn.Execute(strSQL)
        ' This runs after Pay_amt is filled. For example, Amount 500 with Pay_Amt 200 leaves
        ' Rem_Amt 300, and an unmatched row keeps its full Amount.
        strSQL = "UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt"
        MDConnection.Conn.Execute(strSQL)

    End Sub

    ''' <summary>
    ''' Fills the work tables in the same way and order as Load_insert_Cmbgrp, except that Amount_Bj
    ''' is left out of the budget INSERTs and takes no value from T1.
    ''' </summary>
    Private Sub Load_insert_year()
        Dim strSQL, strSQL1, strSQL2, strSQL3 As String

        strSQL = "DELETE Rpt_Account "
        MDConnection.Conn.Execute(strSQL)
        strSQL1 = "DELETE Rpt_Pay "
        MDConnection.Conn.Execute(strSQL1)

        ' The column list has no Amount_Bj, so the selected values line up as Amt to Amount and
        ' two zeros to Pay_Amt and Rem_Amt.
        strSQL = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
             " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
             " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st  FROM  dbo.AP_Budget INNER JOIN " & _
             " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
             " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(strSQL)

        strSQL1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
             " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
             " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st  FROM dbo.AP_Budget INNER JOIN " & _
             " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
             " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(strSQL1)

        strSQL2 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
        " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
        " FROM         dbo.AP_Gen_Account_PayS INNER JOIN  dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
        " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
        " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(strSQL2)
        strSQL3 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
      " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
      " FROM         dbo.AP_Gen_Account_PayE INNER JOIN  dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
      " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
      " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(strSQL3)
        ' The payment totals must be made positive before the join update below, or negative sums
        ' would be copied into Pay_amt as they are.
        strSQL1 = "UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 "
        MDConnection.Conn.Execute(strSQL1)


        ' The same four-key match as the other routine, so the group and st values inserted above
        ' must stay paired as '01' with 0 and '02' with 1.
        strSQL = "UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  "
        MDConnection.Conn.Execute(strSQL)
        ' Rem_Amt is derived last, after Pay_amt holds the matched payment totals.
        strSQL = "UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt"
        MDConnection.Conn.Execute(strSQL)

    End Sub

End Class
