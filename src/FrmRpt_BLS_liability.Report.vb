' Builds and previews a balance-sheet liability report for the offices the user ticks in grid FG1.
' Button3_Click flags the chosen offices in AP_Office.Ck, sets the period labels in the chosen
' language, and fills the heading text. It then queries either the per-account item table or the
' summary table, joined to the current office's header columns. Finally it pushes the label and
' signature texts into a Crystal report and opens it in a maximised FrmPreview. Load_insert_Cmbgrp
' separately rebuilds the Rpt_Account and Rpt_Pay work tables for the date range, setting each
' budget line's paid and remaining amounts.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class FrmRpt_BLS_liability
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters here: the office flags and the Sql filter are set before SUM_OPENSUPP runs.
    ''' The label texts are filled before they are copied into the report objects.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim I, M As Integer
        Dim S, Str_off, Str_Join, S_id_Dept As String
        Dim Rpt As CrystalDecisions.CrystalReports.Engine.TextObject

        ADD_Header()

        RateSetting()

        ' Clears every office flag first, so offices ticked in an earlier run do not stay
        ' selected.
        MDConnection.Conn.Execute("UPDATE AP_Office Set Ck=0")

        For I = 0 To FG1.Rows - 1
            ' Rows whose first grid column is "0" are unticked and skipped. Each ticked row adds
            ' its offices to the flagged set, so the result is the union of all ticked codes.
            If FG1.get_TextMatrix(I, 0) <> "0" Then
                ' Applying both >= and <= to the same left() prefix means the prefix must equal
                ' the grid code. For example, code "01" matches off_id "010203" or "01020304", but
                ' only ids of length 6 or 8 qualify.
                AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.get_TextMatrix(I, 1)) & "')>='" & Replace(FG1.get_TextMatrix(I, 1), "'", "''") & "' and  left(AP_Office.off_id,'" & Len(FG1.get_TextMatrix(I, 1)) & "')<='" & Replace(FG1.get_TextMatrix(I, 1), "'", "''") & "' and  (len(AP_Office.off_id)=6 or len(AP_Office.off_id)=8)   "
                S = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " & AllUser.Office_code & ""
                MDConnection.Conn.Execute(S)
            End If
        Next
        ' Sql limits AP_Office to the offices flagged above. It is set before SUM_OPENSUPP is
        ' called, and the S_code and Open_code filters are cleared at the same point.
        Sql = "and AP_Office.ck='1'   "
        AllUser.S_code = ""
        AllUser.Open_code = ""

        If AllUser.Lang = True Then
            If OptMonth.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = Format(Me.dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                ' Steps back one month from dpMonth. A March value gives "To 02/" of the same
                ' year, while January rolls back to "12/" of the previous year.
                txtT4.Text = "To " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")
            ElseIf OptGrp.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = ""
                txtT3.Text = "Previous"
                txtT4.Text = ""
            ElseIf Opt6month.Checked = True Then

            ElseIf OptMonth_to_month.Checked = True Then

            Else
                ' The previous-period label is the year of DT_year1 minus one. If DT_year1 falls
                ' in year Y, txtT4 shows Y-1.
                M = Year(DT_year1.Value)
                M = M - 1
                txtT1.Text = "This Year:"
                txtT2.Text = Format(Me.dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                txtT4.Text = M
            End If
        Else
            ' These are the same four labels as the English branch above, in the local language.
            If OptMonth.Checked = True Then
                txtT1.Text = "ເດືອນນີ້ ປິດບັນຊີ ວັນທີ:"
                txtT2.Text = Format(Me.dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ເດືອນຜ່ານມາ"
                txtT4.Text = "ຮອດ " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")
            ElseIf OptGrp.Checked = True Then
                txtT1.Text = "ເຄື່ອນໄຫວໃນງວດນີ້"
                txtT2.Text = ""
                txtT3.Text = "ງວດຜ່ານມາ"
                txtT4.Text = ""
            ElseIf Opt6month.Checked = True Then

            ElseIf OptMonth_to_month.Checked = True Then

            Else

                M = Year(DT_year1.Value)
                M = M - 1
                txtT1.Text = "ປີນີ້ ປິດບັນຊີ ວັນທີ:"
                txtT2.Text = Format(Me.dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ປີຜ່ານມາ"
                txtT4.Text = M
            End If

        End If

        Call SUM_OPENSUPP()


        ' Index 0 means no heading prefix. In English, indexes 1 and 2 map to fixed texts;
        ' otherwise the combo's own text is used as is.
        If ComboBox1.SelectedIndex > 0 Then
            If AllUser.Lang = True Then
                If ComboBox1.SelectedIndex = 1 Then
                    AllUser.Head_RPT = "Before Adjustment"
                ElseIf ComboBox1.SelectedIndex = 2 Then
                    AllUser.Head_RPT = "After Adjustment"
                End If
            Else
                AllUser.Head_RPT = ComboBox1.Text
            End If
        Else
            AllUser.Head_RPT = ""
        End If

        ' When checked, the report shows per-account item rows. Otherwise it uses the summary rows
        ' from RPT_BLS_liability.
        If CheckBox5.Checked = True Then

            If AllUser.Lang = True Then
                ' Copies the English or local section name from the summary table onto every item
                ' row with the same sf_id. This way the item report prints names in the chosen
                ' language.
                S = "  update RPT_BLS_liability_item set sf_nm=RPT_BLS_liability.sf_nm_E from RPT_BLS_liability where RPT_BLS_liability_item.sf_id=RPT_BLS_liability.sf_id   "
                MDConnection.Conn.Execute(S)
            Else
                S = "  update RPT_BLS_liability_item set sf_nm=RPT_BLS_liability.sf_nm from RPT_BLS_liability where RPT_BLS_liability_item.sf_id=RPT_BLS_liability.sf_id   "
                MDConnection.Conn.Execute(S)
            End If

            If RadioButton6.Checked = True Then
                ' This hides rows whose two totals sum to zero, including offsetting values. For
                ' example, Total_amt 5 with Total_amt2 -5 is also hidden.
                Str_Join = " and  RPT_BLS_liability_item.Total_amt +  RPT_BLS_liability_item.Total_amt2  <>0  "
            Else
                Str_Join = ""
            End If


            '    '////////Query Data
            S = "    SELECT   RPT_BLS_liability_item.sf_id,  RPT_BLS_liability_item.sf_nm,   " & _
            "RPT_BLS_liability_item.AC_code as AC_code_item ,  ACC_CODE.Name_L,ACC_CODE.Name_E , RPT_BLS_liability_item.amt_dr  ,       RPT_BLS_liability_item.amt_cr   , RPT_BLS_liability_item.Total_amt    ,RPT_BLS_liability_item.Total_amt2    ,      dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL,    dbo.AP_Office.Off_ProvL,   dbo.AP_Office.Tel, dbo.AP_Office.Fax,  dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE ,AP_Office.com_logo  " & _
            "     FROM        RPT_BLS_liability_item INNER JOIN                 ACC_CODE ON RPT_BLS_liability_item.AC_code = ACC_CODE.AC_code     " & _
            " CROSS JOIN            dbo.AP_Office    where 1=1  " & Str_Join & "   and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' order by RPT_BLS_liability_item.sf_id , RPT_BLS_liability_item.AC_code  "

            ' LoadRs fills rs with the query result, and the checks and report data source below
            ' read from it.
            LoadRs(S, rs)

            ' An empty result, such as when no office matches Off_Id, shows a message and stops
            ' before any report is built.
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If

            If AllUser.Lang = True Then
                ' The _E report class is the English layout. The other branch below uses the
                ' local-language layout, with the same object names.
                Dim R As New CrystalReport_BLS_liability_item_E
                Dim frm1 As New FrmPreview

                If chk_kip.Checked = True Then

                Else

                End If

                ' Text objects are looked up by name in the report layout, so each name here must
                ' exist in that report.
                Rpt = R.ReportDefinition.ReportObjects("Text9")
                Rpt.Text = txtT1.Text

                Rpt = R.ReportDefinition.ReportObjects("Text18")
                Rpt.Text = txtT2.Text

                Rpt = R.ReportDefinition.ReportObjects("Text21")
                Rpt.Text = txtT3.Text


                Rpt = R.ReportDefinition.ReportObjects("Text24")
                Rpt.Text = txtheader1.Text

                Rpt = R.ReportDefinition.ReportObjects("Text1")
                ' The heading is the adjustment prefix followed directly by the number text, with
                ' no separator.
                Rpt.Text = AllUser.Head_RPT & txtNo_id.Text



                Rpt = R.ReportDefinition.ReportObjects("Text5")
                Rpt.Text = txtSig1.Text
                Rpt = R.ReportDefinition.ReportObjects("Text7")
                Rpt.Text = txtSig2.Text
                Rpt = R.ReportDefinition.ReportObjects("Text4")
                Rpt.Text = txtSig3.Text

                Rpt = R.ReportDefinition.ReportObjects("Text3")
                Rpt.Text = txtSig4.Text

                Rpt = R.ReportDefinition.ReportObjects("Text2")
                Rpt.Text = txtplace.Text

                ' The data source is set after all text objects are filled. Setting R to Nothing
                ' only drops the local reference; the viewer still holds the report.
                R.SetDataSource(rs)
                R.Refresh()
                frm1.ReportViewer.ReportSource = R
                frm1.ReportViewer.DisplayGroupTree = False
                frm1.WindowState = FormWindowState.Maximized
                frm1.Show()
                R = Nothing
            Else
                Dim R As New CrystalReport_BLS_liability_item
                Dim frm1 As New FrmPreview

                If chk_kip.Checked = True Then

                Else

                End If

                Rpt = R.ReportDefinition.ReportObjects("Text9")
                Rpt.Text = txtT1.Text

                Rpt = R.ReportDefinition.ReportObjects("Text18")
                Rpt.Text = txtT2.Text

                Rpt = R.ReportDefinition.ReportObjects("Text21")
                Rpt.Text = txtT3.Text


                Rpt = R.ReportDefinition.ReportObjects("Text24")
                Rpt.Text = txtheader1.Text

                Rpt = R.ReportDefinition.ReportObjects("Text1")
                Rpt.Text = AllUser.Head_RPT & txtNo_id.Text



                Rpt = R.ReportDefinition.ReportObjects("Text5")
                Rpt.Text = txtSig1.Text
                Rpt = R.ReportDefinition.ReportObjects("Text7")
                Rpt.Text = txtSig2.Text
                Rpt = R.ReportDefinition.ReportObjects("Text4")
                Rpt.Text = txtSig3.Text

                Rpt = R.ReportDefinition.ReportObjects("Text3")
                Rpt.Text = txtSig4.Text

                Rpt = R.ReportDefinition.ReportObjects("Text2")
                Rpt.Text = txtplace.Text

                R.SetDataSource(rs)
                R.Refresh()
                frm1.ReportViewer.ReportSource = R
                frm1.ReportViewer.DisplayGroupTree = False
                frm1.WindowState = FormWindowState.Maximized
                frm1.Show()
                R = Nothing
            End If
        Else

            '    '////////Query Data
            S = " SELECT      RPT_BLS_liability.SF_id,RPT_BLS_liability.no, RPT_BLS_liability.AC_code, RPT_BLS_liability.SF_nm, RPT_BLS_liability.SF_nm_E, RPT_BLS_liability.grp, RPT_BLS_liability.Total  , RPT_BLS_liability.amt   ,  RPT_BLS_liability.amt2     , RPT_BLS_liability.open_amt   , RPT_BLS_liability.close_amt   ,  dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax,   dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE  ,AP_Office.com_logo   FROM         RPT_BLS_liability  CROSS JOIN         dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' order by RPT_BLS_liability.sf_id  "

            ' Unlike the item query, this summary query has no zero-row filter. It is ordered only
            ' by sf_id.
            LoadRs(S, rs)

            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If

            If AllUser.Lang = True Then
                Dim R As New CrystalReport_BLS_liability_E
                Dim frm1 As New FrmPreview
                If chk_kip.Checked = True Then

                Else

                End If

                Rpt = R.ReportDefinition.ReportObjects("Text9")
                Rpt.Text = txtT1.Text

                ' In the summary layout, the date label sits in Text6, where the item layout uses
                ' Text18.
                Rpt = R.ReportDefinition.ReportObjects("Text6")
                Rpt.Text = txtT2.Text

                Rpt = R.ReportDefinition.ReportObjects("Text21")
                Rpt.Text = txtT3.Text


                Rpt = R.ReportDefinition.ReportObjects("Text24")
                Rpt.Text = txtheader1.Text

                Rpt = R.ReportDefinition.ReportObjects("Text1")
                Rpt.Text = AllUser.Head_RPT & txtNo_id.Text

                Rpt = R.ReportDefinition.ReportObjects("Text5")
                Rpt.Text = txtSig1.Text
                Rpt = R.ReportDefinition.ReportObjects("Text7")
                Rpt.Text = txtSig2.Text
                Rpt = R.ReportDefinition.ReportObjects("Text4")
                Rpt.Text = txtSig3.Text

                Rpt = R.ReportDefinition.ReportObjects("Text3")
                Rpt.Text = txtSig4.Text

                Rpt = R.ReportDefinition.ReportObjects("Text2")
                Rpt.Text = txtplace.Text

                R.SetDataSource(rs)
                R.Refresh()
                frm1.ReportViewer.ReportSource = R
                frm1.ReportViewer.DisplayGroupTree = False
                frm1.WindowState = FormWindowState.Maximized
                frm1.Show()
                R = Nothing
            Else
                Dim R As New CrystalReport_BLS_liability
                Dim frm1 As New FrmPreview

                If chk_kip.Checked = True Then

                Else

                End If

                Rpt = R.ReportDefinition.ReportObjects("Text9")
                Rpt.Text = txtT1.Text

                Rpt = R.ReportDefinition.ReportObjects("Text6")
                Rpt.Text = txtT2.Text

                Rpt = R.ReportDefinition.ReportObjects("Text21")
                Rpt.Text = txtT3.Text


                Rpt = R.ReportDefinition.ReportObjects("Text24")
                Rpt.Text = txtheader1.Text

                Rpt = R.ReportDefinition.ReportObjects("Text1")
                Rpt.Text = AllUser.Head_RPT & txtNo_id.Text

                Rpt = R.ReportDefinition.ReportObjects("Text5")
                Rpt.Text = txtSig1.Text
                Rpt = R.ReportDefinition.ReportObjects("Text7")
                Rpt.Text = txtSig2.Text
                Rpt = R.ReportDefinition.ReportObjects("Text4")
                Rpt.Text = txtSig3.Text

                Rpt = R.ReportDefinition.ReportObjects("Text3")
                Rpt.Text = txtSig4.Text

                Rpt = R.ReportDefinition.ReportObjects("Text2")
                Rpt.Text = txtplace.Text

                R.SetDataSource(rs)
                R.Refresh()
                frm1.ReportViewer.ReportSource = R
                frm1.ReportViewer.DisplayGroupTree = False
                frm1.WindowState = FormWindowState.Maximized
                frm1.Show()
                R = Nothing
            End If
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds two work tables for the dpFromDate–dpToDate range. Rpt_Account holds budget lines
    ''' and Rpt_Pay holds summed payments; each budget line then gets its paid and remaining
    ''' amounts.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        Dim S As String


        ' Both work tables are emptied first, so each run reflects only the current date range.
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")

        ' Budget rows with ST=0 go into group 01 and rows with ST=1 into group 02 (next insert).
        ' Both start with Pay_Amt and Rem_Amt at 0.
        S = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st)  " & _
            "SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID,  dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st  " & _
            "FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(S)

        S = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st)  " & _
           "SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID,  dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st  " & _
           "FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(S)

        ' Payments are summed as debit minus credit per H_id and account. Journal source S is
        ' tagged st 0 and group 01, and source E (next insert) is tagged st 1 and group 02,
        ' matching the budget groups.
        S = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  " & _
            "SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0  " & _
            "FROM         dbo.AP_Gen_Account_PayS INNER JOIN  dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify   WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(S)

        S = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  " & _
            "SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1  " & _
            "FROM         dbo.AP_Gen_Account_PayE INNER JOIN  dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify   WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(S)

        ' Turns negative sums positive so paid amounts subtract correctly below. For example, -300
        ' becomes 300.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' A payment is matched to a budget line only when group, category, st and account all
        ' agree. Unmatched budget lines keep Pay_Amt 0.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Runs after the copy, so for example Amount 1000 with a matched payment of 300 gives 700.
        ' An unmatched line's remainder equals its Amount.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

End Class
