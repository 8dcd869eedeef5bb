' Builds the data behind a balance-sheet style report and shows it through Crystal Reports in a
' maximised FrmPreview window. Button3_Click first resets and then re-marks the offices picked in
' the FG1 grid through the AP_Office Ck flag. It calls ADD_Header, RateSetting and SUM_OPENSUPP,
' sets the period captions for the chosen language and period option, and then shows either the
' item-level report from RPT_BLS_item or the summary report from RPT_BLS, each joined to the
' AP_Office row for Off_Id. Load_insert_Cmbgrp separately empties and refills the Rpt_Account and
' Rpt_Pay tables from budget and payment journals for the chosen date range, and then works out
' the paid and remaining amounts. The two methods share state through module-level variables such
' as rs, Head_RPT and Office_code, and through these database tables.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class FrmRpt_BLS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole report in a fixed order: mark the offices, prepare the shared filter values,
    ''' compute the captions and the heading, fill the report tables, then load rs and bind it to
    ''' one of four report classes.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ADD_Header()
        Call RateSetting()

        Dim S As String

        ' Clears every office's Ck flag first, so that only the rows picked in this run are
        ' marked. Without this, offices chosen in an earlier run would stay marked.
        MDConnection.Conn.Execute("UPDATE AP_Office Set Ck=0")

        '******เอาเฉพาะหน่วยงานที่เราเลือกเท่านั้น *******
        Dim I As Integer
        ' Walks every grid row, starting at row 0. A row is used unless column 0 is exactly "0",
        ' and column 1 holds the office id prefix for that row.
        For I = 0 To FG1.Rows - 1
            If FG1.TextMatrix(I, 0) <> "0" Then
                ' The >= and <= tests on the same value act as an equality test on the leftmost
                ' Len(prefix) characters of off_id. Only ids of length 6 or 8 qualify. For
                ' example, prefix "01" marks "010203" and "01020304" but not "0102030" or
                ' "020101". Single quotes in the prefix are doubled.
                Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(I, 1)) & "')>='" & Replace(FG1.TextMatrix(I, 1), "'", "''") & "' and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(I, 1)) & "')<='" & Replace(FG1.TextMatrix(I, 1), "'", "''") & "' and  (len(AP_Office.off_id)=6 or len(AP_Office.off_id)=8)   "
                ' WHERE 1=1 lets Office_code start with "and".
                S = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " & Office_code & ""
                MDConnection.Conn.Execute(S)
            End If
        Next I
        '******************************************

        Sql = "and AP_Office.ck='1'   "

        ' S_code and Open_code are emptied, and Sql is set to the Ck filter just above, before
        ' SUM_OPENSUPP runs.
        S_code = ""
        Open_code = ""

        SUM_OPENSUPP()

        '********************
        Dim myMonth As Integer

        ' Lang True picks the English captions; otherwise Lao captions are used. When Opt6month or
        ' OptMonth_to_month is selected, txtT1 to txtT4 are left as they were.
        If Lang = True Then
            If OptMonth.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                ' DateAdd goes back one calendar month, so a selected month 03 gives "To 02/" of
                ' the same year, and month 01 gives 12 of the previous year.
                txtT4.Text = "To " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")
            ElseIf OptGrp.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = ""
                txtT3.Text = "Previous"
                txtT4.Text = ""
            ElseIf Opt6month.Checked = True Then

            ElseIf OptMonth_to_month.Checked = True Then

            Else
                ' myMonth holds a year here, not a month. A selected year Y shows Y-1 in txtT4.
                myMonth = Year(DT_year1.Value)
                myMonth = myMonth - 1
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                txtT4.Text = myMonth
            End If

        Else
            ' The Lao branch sets the same four captions under the same conditions as the English
            ' branch.
            If OptMonth.Checked = True Then
                txtT1.Text = "ເດືອນນີ້ ປິດບັນຊີ ວັນທີ:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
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
                myMonth = Year(DT_year1.Value)
                myMonth = myMonth - 1
                txtT1.Text = "ປີນີ້ ປິດບັນຊີ ວັນທີ:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ປີຜ່ານມາ"
                txtT4.Text = myMonth
            End If
        End If

        ' Index 0 gives an empty heading. In English, only indexes 1 and 2 set Head_RPT, so any
        ' other index keeps the value left from the previous run. In Lao, the combo text is used
        ' as it is.
        If ComboBox1.SelectedIndex > 0 Then
            If Lang = True Then
                If ComboBox1.SelectedIndex = 1 Then
                    Head_RPT = "Before Adjustment"
                ElseIf ComboBox1.SelectedIndex = 2 Then
                    Head_RPT = "After Adjustment"
                End If
            Else : Head_RPT = ComboBox1.Text
            End If
        Else : Head_RPT = ""
        End If

        ' CheckBox5 chooses the item-level report, which lists accounts under each line, over the
        ' summary report built from RPT_BLS.
        If CheckBox5.Checked = True Then
            If Lang = True Then
                ' Copies the English or Lao line name from RPT_BLS into each item row with the
                ' same sf_id, so that the item report shows names in the chosen language.
                S = "  update RPT_BLS_item set sf_nm=RPT_BLS.sf_nm_E from RPT_BLS where RPT_BLS_item.sf_id=RPT_BLS.sf_id   "
                MDConnection.Conn.Execute(S)
            Else
                S = "  update RPT_BLS_item set sf_nm=RPT_BLS.sf_nm from RPT_BLS where RPT_BLS_item.sf_id=RPT_BLS.sf_id   "
                MDConnection.Conn.Execute(S)
            End If

            ' Null amt_fix values become 0. In SQL, null plus a number is null, so without this
            ' the zero-sum filter below would drop those rows whatever their other amounts.
            S = "  update RPT_BLS_item set amt_fix=0 where amt_fix is null  "
            MDConnection.Conn.Execute(S)


            '******************
            Dim sqlw As String

            ' RadioButton6 hides items whose three amounts add up to zero. For example, 100 +
            ' (-100) + 0 is dropped, while 100 + 0 + 0 is kept.
            If RadioButton6.Checked = True Then
                sqlw = " and  RPT_BLS_item.Total_amt +  RPT_BLS_item.Total_amt2  +  RPT_BLS_item.amt_fix  <>0   "
            Else : sqlw = ""

            End If
            '**********************************

            S = "    SELECT   RPT_BLS_item.grp, RPT_BLS_item.sf_id,  RPT_BLS_item.sf_nm,   RPT_BLS_item.AC_code as AC_code_item ,  ACC_CODE.Name_L,ACC_CODE.Name_E , RPT_BLS_item.amt_dr  ,       RPT_BLS_item.amt_cr   , RPT_BLS_item.Total_amt  ,RPT_BLS_item.Total_amt2   , RPT_BLS_item.amt_fix   ,     dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL,    dbo.AP_Office.Off_ProvL,   dbo.AP_Office.Tel, dbo.AP_Office.Fax,  dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE ,AP_Office.com_logo       FROM        RPT_BLS_item INNER JOIN                 ACC_CODE ON RPT_BLS_item.AC_code = ACC_CODE.AC_code      CROSS JOIN            dbo.AP_Office    where 1=1 " & sqlw & "    and  AP_Office.off_id='" & Replace(Off_Id, "'", "''") & "' order by RPT_BLS_item.sf_id , RPT_BLS_item.AC_code  "

            ' LoadRs fills the shared recordset rs. The cross join limited to one off_id copies
            ' that office's name, address and logo onto every item row. If Off_Id matches no
            ' office, no rows come back.
            LoadRs(S, rs)
            ' With no rows the method stops here, and no preview window is opened.
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If

            ' All four report branches below follow the same steps and differ only in the report
            ' class they create.
            If Lang = True Then
                Dim rpt As New CrystalReport_BLS_Item_E
                Dim F As New FrmPreview
                Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                If chk_kip.Checked = True Then
                Else
                End If

                ' Text objects are looked up by their design name, so every name used here must
                ' exist in each of the four report layouts.
                txt = rpt.ReportDefinition.ReportObjects.Item("Text15")
                txt.Text = txtT1.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text19")
                txt.Text = txtT2.Text


                txt = rpt.ReportDefinition.ReportObjects.Item("Text13")
                txt.Text = txtT3.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text24")
                txt.Text = txtheader1.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text1")
                ' The heading and txtNo_id are joined with no separator between them.
                txt.Text = Head_RPT & txtNo_id.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text5")
                txt.Text = txtSig1.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text7")
                txt.Text = txtSig2.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text4")
                txt.Text = txtSig3.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text3")
                txt.Text = txtSig4.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text2")
                txt.Text = txtplace.Text


                ' The captions are set before the data is bound and refreshed, so the preview
                ' shows both.
                rpt.SetDataSource(rs)
                rpt.Refresh()
                F.ReportViewer.ReportSource = rpt
                F.ReportViewer.DisplayGroupTree = False
                ' A value of 2 is FormWindowState.Maximized.
                F.WindowState = 2
                F.Show()
                ' This clears only the local variable; the viewer still holds the report object.
                rpt = Nothing
            Else
                ' Lao item report: the same caption and binding steps as the English branch.
                Dim rpt As New CrystalReport_BLS_Item
                Dim F As New FrmPreview
                Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                If chk_kip.Checked = True Then
                Else
                End If

                txt = rpt.ReportDefinition.ReportObjects.Item("Text15")
                txt.Text = txtT1.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text19")
                txt.Text = txtT2.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text13")
                txt.Text = txtT3.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text24")
                txt.Text = txtheader1.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text1")
                txt.Text = Head_RPT & txtNo_id.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text5")
                txt.Text = txtSig1.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text7")
                txt.Text = txtSig2.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text4")
                txt.Text = txtSig3.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text3")
                txt.Text = txtSig4.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text2")
                txt.Text = txtplace.Text


                rpt.SetDataSource(rs)
                rpt.Refresh()
                F.ReportViewer.ReportSource = rpt
                F.ReportViewer.DisplayGroupTree = False
                F.WindowState = 2
                F.Show()
                rpt = Nothing
            End If


        Else
            ' The summary path also turns null amt_fix into 0, this time in RPT_BLS, before
            ' reading it.
            S = "  update RPT_BLS  set amt_fix=0 where amt_fix is null  "
            MDConnection.Conn.Execute(S)

            '***********
            Dim RES As String = " SELECT       RPT_BLS.*,    dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax,  dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE ,AP_Office.com_logo   FROM         RPT_BLS  CROSS JOIN         dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(Off_Id, "'", "''") & "'  order by RPT_BLS.sf_id "
            '*************

            LoadRs(RES, rs)
            ' The same empty-data check as the item path; no preview is opened.
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
            ' English summary report: the same caption objects and binding steps.
            If Lang = True Then
                Dim rpt As New CrystalReport_BLS_E
                Dim F As New FrmPreview
                Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                If chk_kip.Checked = True Then
                Else
                End If

                txt = rpt.ReportDefinition.ReportObjects.Item("Text15")
                txt.Text = txtT1.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text19")
                txt.Text = txtT2.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text13")
                txt.Text = txtT3.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text24")
                txt.Text = txtheader1.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text1")
                txt.Text = Head_RPT & txtNo_id.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text5")
                txt.Text = txtSig1.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text7")
                txt.Text = txtSig2.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text4")
                txt.Text = txtSig3.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text3")
                txt.Text = txtSig4.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text2")
                txt.Text = txtplace.Text


                rpt.SetDataSource(rs)
                rpt.Refresh()
                F.ReportViewer.ReportSource = rpt
                F.ReportViewer.DisplayGroupTree = False
                F.WindowState = 2
                F.Show()
                rpt = Nothing
            Else
                ' Lao summary report: the same caption objects and binding steps.
                Dim rpt As New CrystalReport_BLS
                Dim F As New FrmPreview
                Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                If chk_kip.Checked = True Then
                Else
                End If

                txt = rpt.ReportDefinition.ReportObjects.Item("Text15")
                txt.Text = txtT1.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text19")
                txt.Text = txtT2.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text13")
                txt.Text = txtT3.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text24")
                txt.Text = txtheader1.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text1")
                txt.Text = Head_RPT & txtNo_id.Text


                txt = rpt.ReportDefinition.ReportObjects.Item("Text5")
                txt.Text = txtSig1.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text7")
                txt.Text = txtSig2.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text4")
                txt.Text = txtSig3.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text3")
                txt.Text = txtSig4.Text

                txt = rpt.ReportDefinition.ReportObjects.Item("Text2")
                txt.Text = txtplace.Text


                rpt.SetDataSource(rs)
                rpt.Refresh()
                F.ReportViewer.ReportSource = rpt
                F.ReportViewer.DisplayGroupTree = False
                F.WindowState = 2
                F.Show()
                rpt = Nothing
            End If


        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the budget-versus-payment comparison. It loads budget rows and net payment rows for
    ''' dpFromDate to dpToDate, matches them, and then stores the paid and remaining amounts.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        Dim s As String
        ' Both work tables are emptied completely on each call, so their contents reflect only the
        ' latest date range.
        s = "DELETE Rpt_Account "
        Call Conn.Execute(s)

        Call Conn.Execute("DELETE Rpt_Pay ")

        'ກ. ຈ່າຍເປັນເງິນສົດ
        s = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
            " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
            " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
            " FROM  dbo.AP_Budget INNER JOIN " & _
            " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & " AND ST=0 "
        ' Budget rows with ST=0 go in as group '01'. Amount comes from Amt and Amount_Bj from T1,
        ' while Pay_Amt and Rem_Amt start at 0 until the updates below. BETWEEN includes both end
        ' dates.
        Call Conn.Execute(s)

        'ຂ. ເງິນໂອນທັງໝົດ
        s = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
           " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
           " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
           " FROM dbo.AP_Budget INNER JOIN " & _
           " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & " AND ST=1 "
        ' Budget rows with ST=1 go in as group '02', with the same columns and date range.
        Call Conn.Execute(s)

        'ข້ອມູນໃບເບີກຈ່າຍ T,F,Z ເງິນສົດ
        s = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
        " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
        " FROM         dbo.AP_Gen_Account_PayS INNER JOIN  dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify   WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
        " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        ' Nets debit minus credit per H_id and account from the PayS journal, stored as group '01'
        ' with st 0. For example, dr 500 and cr 200 give 300.
        Call Conn.Execute(s)

        'ข້ອມູນໃບເບີກຈ່າຍ D,N,M ເງິນໂອນ
        s = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
        " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
        " FROM         dbo.AP_Gen_Account_PayE INNER JOIN  dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify   WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
        " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        ' Does the same for the PayE journal, stored as group '02' with st 1 so that it pairs with
        ' the ST=1 budget rows.
        Call Conn.Execute(s)

        ' Negative nets are flipped, so a credit-heavy -300 becomes 300 and every Amt is
        ' non-negative before matching.
        Call Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' Matches on group, category (H_id against K_ID), st and account. Budget rows with no
        ' matching payment keep Pay_Amt 0. Grouping in the inserts leaves at most one payment row
        ' per key.
        Call Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")

        ' Remaining is budget minus paid; for example, 1000 - 300 = 700. Unmatched rows keep their
        ' whole Amount.
        Call Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub
End Class
