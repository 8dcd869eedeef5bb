' Builds and previews income-by-category reports, with an item-level or a category-level layout
' chosen by CheckBox5. Button3_Click first runs the header and rate setup and flags the offices
' picked in grid FG1 in AP_Office. It then fills the caption text boxes in English or Lao
' according to AllUser.Lang and calls SUM_OPENSUPP. Finally it reads the report rows into the
' shared rs, writes the captions into the report's text objects and shows the result in a
' maximised FrmPreview. loaddate turns the month and year pickers into a first-to-last-day range,
' and Inst copies that range's supplier bills and payments into RPT_OPEN_SUPP.
Partial Public Class FrmRpt_Fixacc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CloseFrom runs before Me.Close, so whatever it does happens while the form and its controls
    ''' still exist.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call CloseFrom()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Only forwards to UPDATE_Edit_Header; Button3_Click calls it first, before rates, office
    ''' flags or report tables are touched.
    ''' </summary>
    Private Sub ADD_Header()
        Call UPDATE_Edit_Header()
    End Sub
    ''' <summary>
    ''' Derives the whole calendar month picked in dpMonth and dpYear. The from-date is written as
    ''' text in day/month/year order, so the picker has to parse that order.
    ''' </summary>
    Private Sub loaddate()
        dpFromDate.Text = "01" + "/" + dpMonth.Text + "/" + dpYear.Text
        ' The order of the two steps matters: first jump to the first day of the next month, then
        ' step back one day to get the month's last day. For month 04 this gives day 30, and for
        ' month 02 in a leap year day 29, with no table of month lengths.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, CDate(dpFromDate.Value))
        dpToDate.Value = DateAdd(DateInterval.Day, -1, CDate(dpToDate.Value))

    End Sub
    ''' <summary>
    ''' Fills RPT_OPEN_SUPP with six inserts over the dpFromDate to dpToDate range. BETWEEN includes
    ''' both ends, and the dates are sent as yyyy-MM-dd text. Nothing here empties the table first,
    ''' so each call appends rows.
    ''' </summary>
    Private Sub Inst()
        Dim Sql As String
        Dim Sql1 As String
        Dim Sql2 As String
        Dim Sql3 As String
        Dim Sql4 As String
        Dim Sql5 As String

        ' Bills from Stock_in go in with one insert per currency. Each row gets its Bill_Amt in
        ' the column for its currency (LAK, THB or USD), and the other amount columns are left out
        ' of the insert. Rows in any other currency are not copied.
        Sql = " INSERT INTO RPT_OPEN_SUPP " & _
                      "( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
                      " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                      " FROM  dbo.Stock_in " & _
                      " where 1=1 AND  Stock_in.Curr='LAK'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(Sql)


        Sql1 = " INSERT INTO RPT_OPEN_SUPP " & _
               "( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
                      " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
                      " FROM  dbo.Stock_in " & _
                      " where 1=1 AND  Stock_in.Curr='THB'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(Sql1)

        Sql2 = " INSERT INTO RPT_OPEN_SUPP " & _
                     "( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
                      " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                      " FROM  dbo.Stock_in " & _
                      " where 1=1 AND  Stock_in.Curr='USD'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"
        Conn.Execute(Sql2)

        ' Payments from Bill_paid_SuppNEW follow the same per-currency split. Lft_no and Lft_Dt go
        ' into Bill_Plaid and Dt_Plaid, and Paid_All goes into the matching PAY_AMT column. A bill
        ' row and a payment row therefore never share a line.
        Sql3 = " INSERT INTO RPT_OPEN_SUPP " & _
                     "( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
                      " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                      " FROM  dbo.Bill_paid_SuppNEW " & _
                      " where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(Sql3)


        Sql4 = " INSERT INTO RPT_OPEN_SUPP " & _
               "( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
                      " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                      " FROM  dbo.Bill_paid_SuppNEW " & _
                      " where 1=1 AND  Bill_paid_SuppNEW.Curr='THB'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(Sql4)

        Sql5 = " INSERT INTO RPT_OPEN_SUPP " & _
                     "( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
                      " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                      " FROM  dbo.Bill_paid_SuppNEW " & _
                      " where 1=1 AND  Bill_paid_SuppNEW.Curr='USD'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(Sql5)

    End Sub

    ''' <summary>
    ''' Each branch ends either in a preview window or, when the selected rows are empty, in a
    ''' message and an early exit with no preview. The office flags and caption texts set above that
    ''' point stay as set either way.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim I As Integer
        Dim mm As Integer
        Dim str_Midl As String
        Dim strSql As String


        Call ADD_Header()

        Call RateSetting()
        ' Clears every office flag before the grid loop, so only the offices picked in this run
        ' end up with Ck=1.
        Conn.Execute("UPDATE AP_Office Set Ck=0")
        ' Every grid row, row 0 included, is checked. A row counts as picked when its column 0
        ' holds anything other than "0", and its column 1 holds the office code.
        For I = 0 To FG1.Rows - 1
            If FG1.TextMatrix(I, 0) <> "0" Then
                Dim offCode As String = Replace(FG1.TextMatrix(I, 1), "'", "''")
                ' The >= and <= pair on the same prefix works as an equality test on the first
                ' Len(code) characters. For example, code 0102 flags 010203 and 01020304 but not
                ' 0103. Only ids 6 or 8 characters long qualify, and quotes in the code are
                ' doubled before it is embedded.
                AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(I, 1)) & "')>='" & offCode & "' and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(I, 1)) & "')<='" & offCode & "' and  (len(AP_Office.off_id)=6 or len(AP_Office.off_id)=8)   "
                str_Midl = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " & AllUser.Office_code & ""
                Conn.Execute(str_Midl)
            End If
        Next I
        ' Leaves the Ck='1' filter fragment in Sql, which is not declared in this method, and
        ' clears S_code and Open_code alongside it.
        Sql = "and AP_Office.ck='1'   "
        AllUser.S_code = ""
        AllUser.Open_code = ""
        ' AllUser.Lang True selects the English captions and False the Lao ones. Both branches
        ' test the options in the same order, so OptMonth wins over OptGrp, and so on.
        If AllUser.Lang = True Then
            If OptMonth.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                txtT4.Text = "To " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")
            Else
                If OptGrp.Checked = True Then
                    txtT1.Text = "This Year:"
                    txtT2.Text = ""
                    txtT3.Text = "Previous"
                    txtT4.Text = ""
                Else
                    ' The six-month and month-to-month options leave txtT1 to txtT4 holding
                    ' whatever they held before.
                    If Opt6month.Checked = True Then

                    Else
                        If OptMonth_to_month.Checked = True Then

                        Else
                            ' The yearly case labels the earlier column with the prior year
                            ' number: a DT_year1 year of Y shows Y-1.
                            mm = Year(DT_year1.Value)
                            mm = mm - 1
                            txtT1.Text = "This Year:"
                            txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                            txtT3.Text = "Previous"
                            txtT4.Text = CStr(mm)
                        End If

                    End If
                End If
            End If
        Else
            If OptMonth.Checked = True Then
                txtT1.Text = "ຄ່າຫຼຸ້ຍຫ້ຽນ:"
                txtT2.Text = "ໃນເດືອນ " & Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ຄ່າຫຼຸ້ຍຫ້ຽນສະສົມ"
                txtT4.Text = "ຜ່ານມາຮອດ " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")
            Else
                If OptGrp.Checked = True Then
                    txtT1.Text = "ຄ່າຫຼຸ້ຍຫ້ຽນໃນງວດນີ້"
                    txtT2.Text = ""
                    txtT3.Text = "ຄ່າຫຼຸ້ຍຫ້ຽນ"
                    txtT4.Text = "ຜ່ານມາ"
                Else
                    If Opt6month.Checked = True Then

                    Else
                        If OptMonth_to_month.Checked = True Then

                        Else
                            mm = Year(DT_year1.Value)
                            mm = mm - 1
                            txtT1.Text = "ຄ່າຫຼຸ້ຍຫ້ຽນປີນີ້:"
                            txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                            txtT3.Text = "ຄ່າຫຼຸ້ຍຫ້ຽນ"
                            txtT4.Text = "ປີຜ່ານມາ " & CStr(mm)
                        End If
                    End If
                End If
            End If
        End If
        ' Runs only after the office flags and captions are in place.
        Call SUM_OPENSUPP()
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
        ' Checked gives the item-level report built from RPT_In_come_by_cat_item, and unchecked
        ' gives the category-level report built from RPT_In_come_by_cat.
        If CheckBox5.Checked = True Then

            ' Copies either the English (sf_nm_E) or the Lao (sf_nm) category name onto every item
            ' row by sf_id, so the item report shows names in the chosen language.
            If AllUser.Lang = True Then
                strSql = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm_E from RPT_In_come_by_cat where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                Conn.Execute(strSql)

            Else
                strSql = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm from RPT_In_come_by_cat where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                Conn.Execute(strSql)

            End If

            ' The cross join with the single AP_Office row for AllUser.Off_Id repeats that
            ' office's name, address, phone and logo on every item row for the report's
            ' letterhead. Items whose AC_code has no ACC_CODE match drop out because of the inner
            ' join.
            strSql = "    SELECT    RPT_In_come_by_cat_item.sf_id,  RPT_In_come_by_cat_item.sf_nm,   RPT_In_come_by_cat_item.AC_code as AC_code_item ,  ACC_CODE.Name_L,ACC_CODE.Name_E , RPT_In_come_by_cat_item.amt_dr   ,       RPT_In_come_by_cat_item.amt_cr   , RPT_In_come_by_cat_item.Total_amt   ,RPT_In_come_by_cat_item.Total_amt2   ,     dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL,    dbo.AP_Office.Off_ProvL,   dbo.AP_Office.Tel, dbo.AP_Office.Fax,  dbo.AP_Office.com_logo      FROM        RPT_In_come_by_cat_item INNER JOIN                 ACC_CODE ON RPT_In_come_by_cat_item.AC_code = ACC_CODE.AC_code      CROSS JOIN            dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & AllUser.Off_Id & "' order by RPT_In_come_by_cat_item.sf_id , RPT_In_come_by_cat_item.AC_code  "

            Call LoadRs(strSql, rs)
            ' Nothing is shown when the query returns no rows.
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
            If AllUser.Lang = True Then
                Dim cryRpt As New CrystalReport_Income_by_cat_Item_E
                Dim frm As New FrmPreview
                Dim Rpt2 As CrystalDecisions.CrystalReports.Engine.TextObject
                ' Each caption is written by looking up a text object in the report definition by
                ' its name. A name that is missing from the report layout fails at this lookup.
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text9")
                Rpt2.Text = txtT1.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text6")
                Rpt2.Text = txtT2.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text21")
                Rpt2.Text = txtT3.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text12")
                Rpt2.Text = txtT4.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text24")
                Rpt2.Text = txtheader1.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text1")
                ' The report heading is the adjustment label followed directly by txtNo_id, with
                ' no separator between them.
                Rpt2.Text = AllUser.Head_RPT & txtNo_id.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text5")
                Rpt2.Text = txtSig1.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text7")
                Rpt2.Text = txtSig2.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text4")
                Rpt2.Text = txtSig3.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text3")
                Rpt2.Text = txtSig4.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text2")
                Rpt2.Text = txtplace.Text
                ' The captions are written before the data source is bound and the report is
                ' refreshed.
                cryRpt.SetDataSource(rs)
                cryRpt.Refresh()
                frm.ReportViewer.ReportSource = cryRpt
                frm.ReportViewer.DisplayGroupTree = False
                frm.WindowState = FormWindowState.Maximized
                frm.Show()
                ' Only the local variable is cleared; the report stays in use through the viewer's
                ' ReportSource.
                cryRpt = Nothing
            Else
                ' The Lao item report uses the same text object names and the same steps as the
                ' English one, with only the report class changed.
                Dim cryRpt As New CrystalReport_Income_by_cat_Item
                Dim frm As New FrmPreview
                Dim Rpt2 As CrystalDecisions.CrystalReports.Engine.TextObject
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text9")
                Rpt2.Text = txtT1.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text6")
                Rpt2.Text = txtT2.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text21")
                Rpt2.Text = txtT3.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text12")
                Rpt2.Text = txtT4.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text24")
                Rpt2.Text = txtheader1.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text1")
                Rpt2.Text = AllUser.Head_RPT & txtNo_id.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text5")
                Rpt2.Text = txtSig1.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text7")
                Rpt2.Text = txtSig2.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text4")
                Rpt2.Text = txtSig3.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text3")
                Rpt2.Text = txtSig4.Text
                Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text2")
                Rpt2.Text = txtplace.Text
                cryRpt.SetDataSource(rs)
                cryRpt.Refresh()
                frm.ReportViewer.ReportSource = cryRpt
                frm.ReportViewer.DisplayGroupTree = False
                frm.WindowState = FormWindowState.Maximized
                frm.Show()
                cryRpt = Nothing
            End If
        Else
            ' Both SF_nm and SF_nm_E are selected, so one layout serves both languages, with rows
            ' ordered by sf_id. The same single-office cross join supplies the letterhead.
            strSql = " SELECT  RPT_In_come_by_cat.no, RPT_In_come_by_cat.SF_id, RPT_In_come_by_cat.AC_code, RPT_In_come_by_cat.SF_nm, RPT_In_come_by_cat.SF_nm_E, RPT_In_come_by_cat.Total , RPT_In_come_by_cat.amt   ,    RPT_In_come_by_cat.amt2    , RPT_In_come_by_cat.open_amt  , RPT_In_come_by_cat.close_amt , RPT_In_come_by_cat.Grp ,  dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo   FROM         RPT_In_come_by_cat  CROSS JOIN         dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & AllUser.Off_Id & "' order by RPT_In_come_by_cat.sf_id "

            Call LoadRs(strSql, rs)
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
            Dim cryRpt As New CrystalReport_Fixacc
            Dim frm As New FrmPreview
            Dim Rpt2 As CrystalDecisions.CrystalReports.Engine.TextObject
            If chk_kip.Checked = True Then
            Else
            End If


            Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text9")
            Rpt2.Text = txtT1.Text
            Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text6")
            Rpt2.Text = txtT2.Text
            Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text21")
            Rpt2.Text = txtT3.Text
            ' In this layout txtT4 goes to Text11, whereas the item reports put it in Text12.
            Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text11")
            Rpt2.Text = txtT4.Text
            Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text24")
            Rpt2.Text = txtheader1.Text
            Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text1")
            Rpt2.Text = AllUser.Head_RPT & txtNo_id.Text
            Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text5")
            Rpt2.Text = txtSig1.Text
            Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text7")
            Rpt2.Text = txtSig2.Text
            Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text4")
            Rpt2.Text = txtSig3.Text
            Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text3")
            Rpt2.Text = txtSig4.Text
            Rpt2 = cryRpt.ReportDefinition.ReportObjects("Text2")
            Rpt2.Text = txtplace.Text

            cryRpt.SetDataSource(rs)
            cryRpt.Refresh()
            frm.ReportViewer.ReportSource = cryRpt
            frm.ReportViewer.DisplayGroupTree = False
            frm.WindowState = FormWindowState.Maximized
            frm.Show()
            cryRpt = Nothing
        End If

    End Sub
End Class
