' Builds and previews a liability financial statement for the offices ticked in grid FG1.
' Button3_Click clears and then sets the Ck flag in AP_Office for the selected offices. It fills
' the period captions in English or Lao and picks a heading, then calls SUM_OPENSUPP. Next it
' queries either the item-level table or the summary table, cross-joined with the user's own
' office row, and shows the matching Crystal report in a maximised FrmPreview. Load_insert_Cmbgrp
' separately rebuilds Rpt_Account and Rpt_Pay from budget and journal data for the chosen date
' range. It then matches payments to budget lines to get remaining amounts.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmRpt_Financial_statment
    Inherits System.Windows.Forms.Form

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' ADD_Header and RateSetting run before any office flag or caption is set, so whatever
        ' they prepare is already in place when SUM_OPENSUPP runs.
        ADD_Header()
        RateSetting()
        Dim i As Integer
        Dim OPT As String
        ' Clears every office flag first, so only the rows selected in this run end up with Ck=1;
        ' without it, offices flagged by an earlier run would stay in the filter.
        MDConnection.Conn.Execute("UPDATE AP_Office Set Ck=0")
        For i = 0 To FG1.Rows - 1
            ' A row whose first column is "0" is skipped; any other value selects it. Column 1
            ' holds the office code prefix.
            If FG1.TextMatrix(i, 0) <> "0" Then
                ' The two bounds on left(off_id, n) are the same value, so the test is prefix
                ' equality, where n is the length of the code. For example, code "01" has n=2, so
                ' off_id "010203" matches. Only ids of length 6 or 8 are flagged.
                ' AllUser.Office_code keeps the last selected row's condition after the loop.
                AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')>='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "' and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')<='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "' and  (len(AP_Office.off_id)=6 or len(AP_Office.off_id)=8)   "
                OPT = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " & AllUser.Office_code & ""
                MDConnection.Conn.Execute(OPT)
            End If
        Next
        ' Sql holds this ck='1' fragment while SUM_OPENSUPP runs. It is overwritten by the report
        ' query further down.
        Sql = "and AP_Office.ck='1'   "
        ' S_code and Open_code are emptied before SUM_OPENSUPP, so values left from a previous
        ' report do not carry over.
        AllUser.S_code = ""
        AllUser.Open_code = ""
        ' Despite its name, Month holds a year number. In the yearly branch a DT_year1 value in
        ' year Y gives Y − 1 for the previous-period caption.
        Dim Month As Integer

        ' Lang True selects English captions; otherwise the Lao captions below are used. The
        ' Opt6month and OptMonth_to_month branches leave txtT1–txtT4 as they were.
        If AllUser.Lang = True Then

            If OptMonth.Checked Then
                txtT1.Text = "This Year:" : txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                ' The previous-period caption is the month before dpMonth. DateAdd rolls back
                ' across the year, so a January dpMonth prints "To 12/" with the prior year.
                txtT3.Text = "Previous" : txtT4.Text = "To " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")

            ElseIf OptGrp.Checked Then
                txtT1.Text = "This Year:" : txtT2.Text = ""
                txtT3.Text = "Previous" : txtT4.Text = ""

            ElseIf Opt6month.Checked Then

            ElseIf OptMonth_to_month.Checked Then

            Else
                ' Reached when no other period option is checked, which means yearly mode, keyed
                ' on DT_year1.
                Month = VB.DateAndTime.Year(DT_year1.Value) - 1

                txtT1.Text = "This Year:" : txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous" : txtT4.Text = Month

            End If

        Else

        ' Same period logic as the English branch, with Lao captions.
        If OptMonth.Checked Then
            txtT1.Text = "ເດືອນນີ້ ປິດບັນຊີ ວັນທີ:" : txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
            txtT3.Text = "ເດືອນຜ່ານມາ" : txtT4.Text = "ຮອດ " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")

        ElseIf OptGrp.Checked Then
            txtT1.Text = "ເຄື່ອນໄຫວໃນງວດນີ້" : txtT2.Text = ""
            txtT3.Text = "ງວດຜ່ານມາ" : txtT4.Text = ""

        ElseIf Opt6month.Checked Then

        ElseIf OptMonth_to_month.Checked Then

        Else

            Month = VB.DateAndTime.Year(DT_year1.Value) - 1

            txtT1.Text = "ປີນີ້ ປິດບັນຊີ ວັນທີ:" : txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
            txtT3.Text = "ປີຜ່ານມາ" : txtT4.Text = Month

        End If
         End If

        ' Index 0 means no heading. In English mode, indexes 1 and 2 map to fixed texts and any
        ' higher index leaves Head_RPT unchanged. In Lao mode the combo's displayed text is used
        ' as-is.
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

        ' SUM_OPENSUPP runs after the office flags, captions and header fields are set. The report
        ' tables below are read only after it returns.
        SUM_OPENSUPP()

        ' CheckBox5 chooses the item-level report (per account code); otherwise the summary report
        ' from RPT_BLS_liability is shown.
        If CheckBox5.Checked = True Then
            If AllUser.Lang = True Then
                ' Overwrites sf_nm in every item row with the English name from the matching
                ' RPT_BLS_liability row (joined on sf_id). The item report therefore shows the
                ' chosen language through a single column. Each run rewrites the column again.
                OPT = "  update RPT_BLS_liability_item set sf_nm=RPT_BLS_liability.sf_nm_E from RPT_BLS_liability where RPT_BLS_liability_item.sf_id=RPT_BLS_liability.sf_id   "
                MDConnection.Conn.Execute(OPT)
            Else
                ' Same copy using the local-language name sf_nm, so switching language back
                ' restores those names.
                OPT = "  update RPT_BLS_liability_item set sf_nm=RPT_BLS_liability.sf_nm from RPT_BLS_liability where RPT_BLS_liability_item.sf_id=RPT_BLS_liability.sf_id   "
                MDConnection.Conn.Execute(OPT)
            End If

            ' The inner join to ACC_CODE drops item rows whose AC_code has no account entry. The
            ' cross join with the single AP_Office row for AllUser.Off_Id repeats the office name,
            ' address and logo on every row for the report header. Single quotes in the id are
            ' doubled before concatenation.
            Sql = "    SELECT   RPT_BLS_liability_item.sf_id,  RPT_BLS_liability_item.sf_nm,   RPT_BLS_liability_item.AC_code as AC_code_item ,  ACC_CODE.Name_L,ACC_CODE.Name_E , RPT_BLS_liability_item.amt_dr  ,  " & _
                  "     RPT_BLS_liability_item.amt_cr   , RPT_BLS_liability_item.Total_amt    ,RPT_BLS_liability_item.Total_amt2    ,      dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, " & _
                  "dbo.AP_Office.Off_DistL,    dbo.AP_Office.Off_ProvL,   dbo.AP_Office.Tel, dbo.AP_Office.Fax,  " & _
                  "dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE , AP_Office.com_logo      FROM        RPT_BLS_liability_item INNER JOIN                " & _
                  " ACC_CODE ON RPT_BLS_liability_item.AC_code = ACC_CODE.AC_code      " & _
                  "CROSS JOIN            dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' " & _
                  "order by RPT_BLS_liability_item.sf_id , RPT_BLS_liability_item.AC_code  "
            ' An empty result shows a message and leaves the method before any report object is
            ' created.
            LoadRs(Sql, rs)
            If rs.RecordCount = 0 Then MsgBox("Data empty", vbInformation, "Check") : Exit Sub

            If AllUser.Lang = True Then

                ' English layout of the item report; the Lao layout below receives the same set of
                ' values.
                Dim objrpt = New CrystalReport_BLS_liability_item_E
                Dim fm = New FrmPreview

                If chk_kip.Checked = True Then
                Else
                End If

                Dim txtObj As CrystalDecisions.CrystalReports.Engine.TextObject

                ' Text objects are looked up by their designer names, so these names must exist in
                ' the report layout. The item layouts take the date caption in Text18, while the
                ' summary layouts use Text6.
                txtObj = objrpt.ReportDefinition.ReportObjects("Text9")
                txtObj.Text = txtT1.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                txtObj.Text = txtT2.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text21")
                txtObj.Text = txtT3.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text24")
                txtObj.Text = txtheader1.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text1")
                ' The heading chosen from ComboBox1 is prefixed directly to txtNo_id, with no
                ' separator added.
                txtObj.Text = AllUser.Head_RPT & txtNo_id.Text


                txtObj = objrpt.ReportDefinition.ReportObjects("Text5")
                txtObj.Text = txtSig1.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text7")
                txtObj.Text = txtSig2.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text4")
                txtObj.Text = txtSig3.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text3")
                txtObj.Text = txtSig4.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                txtObj.Text = txtplace.Text


                ' Text objects are filled before the data source is attached and the report
                ' refreshed. The preview then shows the finished report.
                objrpt.SetDataSource(rs)
                objrpt.Refresh()
                fm.ReportViewer.ReportSource = objrpt
                fm.ReportViewer.DisplayGroupTree = False
                fm.WindowState = FormWindowState.Maximized
                fm.Show()
                ' Only clears the local reference; the viewer still holds the report object it is
                ' displaying.
                objrpt = Nothing

            Else
                ' Lao layout of the item report, filled exactly as the English one.
                Dim objrpt = New CrystalReport_BLS_liability_item
                Dim fm = New FrmPreview

                If chk_kip.Checked = True Then
                Else
                End If

                Dim txtObj As CrystalDecisions.CrystalReports.Engine.TextObject

                txtObj = objrpt.ReportDefinition.ReportObjects("Text9")
                txtObj.Text = txtT1.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                txtObj.Text = txtT2.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text21")
                txtObj.Text = txtT3.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text24")
                txtObj.Text = txtheader1.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text1")
                txtObj.Text = AllUser.Head_RPT & txtNo_id.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text5")
                txtObj.Text = txtSig1.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text7")
                txtObj.Text = txtSig2.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text4")
                txtObj.Text = txtSig3.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text3")
                txtObj.Text = txtSig4.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                txtObj.Text = txtplace.Text

                objrpt.SetDataSource(rs)
                objrpt.Refresh()
                fm.ReportViewer.ReportSource = objrpt
                fm.ReportViewer.DisplayGroupTree = False
                fm.WindowState = FormWindowState.Maximized
                fm.Show()
                objrpt = Nothing
            End If

        Else

            ' The summary query returns both SF_nm and SF_nm_E along with the amount columns. The
            ' same office cross join supplies header data on every row.
            Sql = " SELECT      RPT_BLS_liability.SF_id,RPT_BLS_liability.no, RPT_BLS_liability.AC_code, RPT_BLS_liability.SF_nm, RPT_BLS_liability.SF_nm_E, RPT_BLS_liability.grp, RPT_BLS_liability.Total  ," & _
          " RPT_BLS_liability.amt   ,  RPT_BLS_liability.amt2     , RPT_BLS_liability.open_amt   , RPT_BLS_liability.close_amt   ,  dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL," & _
          " dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax,   dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE  , AP_Office.com_logo   FROM         RPT_BLS_liability " & _
          " CROSS JOIN         dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' order by RPT_BLS_liability.sf_id  "
            ' As in the item branch, an empty result stops here with a message.
            LoadRs(Sql, rs)
            If rs.RecordCount = 0 Then MsgBox("Data empty", vbInformation, "Check") : Exit Sub

            If AllUser.Lang = True Then
                ' English summary layout; the date caption goes to Text6 rather than Text18.
                Dim objrpt = New CrystalReport_BLS_liability_E
                Dim fm = New FrmPreview

                If chk_kip.Checked = True Then
                Else
                End If

                Dim txtObj As CrystalDecisions.CrystalReports.Engine.TextObject

                txtObj = objrpt.ReportDefinition.ReportObjects("Text9")
                txtObj.Text = txtT1.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text6")
                txtObj.Text = txtT2.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text21")
                txtObj.Text = txtT3.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text24")
                txtObj.Text = txtheader1.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text1")
                txtObj.Text = AllUser.Head_RPT & txtNo_id.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text5")
                txtObj.Text = txtSig1.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text7")
                txtObj.Text = txtSig2.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text4")
                txtObj.Text = txtSig3.Text


                txtObj = objrpt.ReportDefinition.ReportObjects("Text3")
                txtObj.Text = txtSig4.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                txtObj.Text = txtplace.Text

                objrpt.SetDataSource(rs)
                objrpt.Refresh()
                fm.ReportViewer.ReportSource = objrpt
                fm.ReportViewer.DisplayGroupTree = False
                fm.WindowState = FormWindowState.Maximized
                fm.Show()
                objrpt = Nothing

            Else
                ' CrystalReport_Financ is the non-English summary layout, fed with identical
                ' captions and data.
                Dim objrpt = New CrystalReport_Financ
                Dim fm = New FrmPreview

                If chk_kip.Checked = True Then
                Else
                End If

                Dim txtObj As CrystalDecisions.CrystalReports.Engine.TextObject

                txtObj = objrpt.ReportDefinition.ReportObjects("Text9")
                txtObj.Text = txtT1.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text6")
                txtObj.Text = txtT2.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text21")
                txtObj.Text = txtT3.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text24")
                txtObj.Text = txtheader1.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text1")
                txtObj.Text = AllUser.Head_RPT & txtNo_id.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text5")
                txtObj.Text = txtSig1.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text7")
                txtObj.Text = txtSig2.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text4")
                txtObj.Text = txtSig3.Text


                txtObj = objrpt.ReportDefinition.ReportObjects("Text3")
                txtObj.Text = txtSig4.Text

                txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                txtObj.Text = txtplace.Text

                objrpt.SetDataSource(rs)
                objrpt.Refresh()
                fm.ReportViewer.ReportSource = objrpt
                fm.ReportViewer.DisplayGroupTree = False
                fm.WindowState = FormWindowState.Maximized
                fm.Show()
                objrpt = Nothing
            End If
        End If

    End Sub
    ''' <summary>
    ''' Empties Rpt_Account and Rpt_Pay, then refills them for dpFromDate to dpToDate (inclusive,
    ''' compared as yyyy-MM-dd text). Budget lines go into Rpt_Account and summed journal movements
    ''' into Rpt_Pay. The remaining amount is computed per budget line.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        Dim OPT As String

        ' Both tables are cleared entirely, so rerunning for another range does not append
        ' duplicate rows.
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")

        ' Budget rows with ST=0 become group '01' under the common Grp_All '00'. Amt fills Amount
        ' and T1 fills Amount_Bj. Pay_Amt and Rem_Amt start at 0 and are set by the updates at the
        ' end.
        OPT = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st)  " & _
                "SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st  FROM  dbo.AP_Budget INNER JOIN " & _
                " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(OPT)

        ' Budget rows with ST=1 become group '02'; otherwise the insert is the same as the one
        ' above.
        OPT = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st)  " & _
                "SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st  FROM dbo.AP_Budget INNER JOIN " & _
                " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(OPT)

        ' For group '01' (st 0), sums debit minus credit per header H_id and account code from the
        ' PayS/OUTS journals dated in the range.
        OPT = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
              " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
              " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
              " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
              " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
              " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(OPT)

        ' Group '02' (st 1) takes its sums from the PayE/OUTE journals, keyed the same way.
        OPT = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
             " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
               " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
             " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
             " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
             " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
             " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(OPT)

        ' Negative sums are flipped to positive, so Amt is the magnitude. For example, dr 100 and
        ' cr 250 gives −150, stored as 150.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' A payment row attaches to a budget line only when group, category (Cat_id = H_id), st
        ' and account code all match. Budget lines without a match keep Pay_Amt 0.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay " & _
                                  "where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Remaining is budget minus paid, for example 1000 − 150 = 850. An unmatched line keeps
        ' its full Amount as remaining.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

End Class
