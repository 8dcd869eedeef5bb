' Builds and shows a Crystal Reports preview of category or item-level totals, and holds helpers
' that prepare the period and the supplier staging data. Button3_Click drives a run: it refreshes
' header data, marks the offices ticked in grid FG1 through AP_Office.Ck, fills the caption boxes
' by language and period option, and calls SUM_OPENSUPP. It then reads RPT_In_come_by_cat_item or
' RPT_In_come_by_cat into the shared recordset rs and pushes the captions into named text objects
' of the chosen report. Data passes through shared objects such as Conn, rs, Sql and AllUser
' rather than through parameters, so the office marking has to finish before anything reads Ck.
' loaddate derives a whole-month range, and Inst uses that range to copy bills and payments into
' RPT_OPEN_SUPP.
Imports ADODB
Imports System.Data.SqlClient 'Data Access
Partial Public Class FrmRpt_Declining
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs CloseFrom while the form and its controls still exist, and only then closes the form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Button3_Click calls this first, so header data is refreshed through UPDATE_Edit_Header
    ''' before offices are marked or totals are built.
    ''' </summary>
    Private Sub ADD_Header()
        UPDATE_Edit_Header()
    End Sub

    ''' <summary>
    ''' Sets dpFromDate and dpToDate to the first and last day of the month chosen in dpMonth and
    ''' dpYear; Inst reads both pickers.
    ''' </summary>
    Private Sub loaddate()

        ' The day is fixed at 01, and the text is parsed by the picker in day/month/year order.
        dpFromDate.Text = "01" & "/" & dpMonth.Text & "/" & dpYear.Text
        ' Adding one month to the 1st and then subtracting one day lands on the last day of any
        ' month. For month 04, the 1st plus one month is the 1st of 05, and one day less is the
        ' 30th of 04. For 02 in a leap year, the result is the 29th.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)

    End Sub
    ''' <summary>
    ''' Copies the period's supplier bills and payments into RPT_OPEN_SUPP with one INSERT per
    ''' source table and currency. Each row fills only the amount column of its own currency, so
    ''' LAK, THB and USD never share a column and need no conversion. Bill rows carry Bill_no and
    ''' Bill_Dt, payment rows carry Bill_Plaid and Dt_Plaid, and the other pair is left to the
    ''' table's defaults.
    ''' </summary>
    Private Sub Inst()
        Dim sql7, sql8, sql9, sql1, sql2, sql3 As String


        ' BETWEEN includes both ends, and the dates are sent as yyyy-MM-dd strings, so bills dated
        ' on the first and on the last day of the month both qualify.
        sql7 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
" SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
" FROM  dbo.Stock_in " & _
" where 1=1 AND  Stock_in.Curr='LAK'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(sql7)

        sql8 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
" SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
" FROM  dbo.Stock_in " & _
" where 1=1 AND  Stock_in.Curr='THB'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(sql8)

        sql9 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
" SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
" FROM  dbo.Stock_in " & _
" where 1=1 AND  Stock_in.Curr='USD'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"
        Conn.Execute(sql9)

        ' Payments come from Bill_paid_SuppNEW. Lft_no and Lft_Dt are stored as Bill_Plaid and
        ' Dt_Plaid, Paid_All becomes the payment amount, and the filter uses the payment date, not
        ' a bill date.
        sql1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
" SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
" FROM  dbo.Bill_paid_SuppNEW " & _
" where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        Conn.Execute(sql1)

        sql2 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
" SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
" FROM  dbo.Bill_paid_SuppNEW " & _
" where 1=1 AND  Bill_paid_SuppNEW.Curr='THB' " & _
" AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        Conn.Execute(sql2)

        sql3 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
" SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
" FROM  dbo.Bill_paid_SuppNEW " & _
" where 1=1 AND  Bill_paid_SuppNEW.Curr='USD' " & _
" AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "


        Conn.Execute(sql3)

    End Sub
    ''' <summary>
    ''' Runs the report. Steps in order: refresh headers and rates, mark the chosen offices, set the
    ''' captions, build totals, pick the header text, then load rs and show either the item-level or
    ''' the category-level report.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim sqlf, sql4 As String
        Dim show_year As Integer
        ADD_Header()
        RateSetting()

        ' Clears every office mark first, so offices ticked in an earlier run do not stay
        ' selected.
        Conn.Execute("UPDATE AP_Office Set Ck=0")
        For i = 0 To FG1.Rows - 1
                ' A row counts as ticked when column 0 holds anything other than the text "0";
                ' column 1 holds an office code prefix.
                If FG1.TextMatrix(i, 0) <> "0" Then
                    ' Comparing the left part of off_id with the code using both >= and <= makes
                    ' it an exact prefix match. For code 01, the length is 2, so left(off_id,2)
                    ' must equal 01. An office 010203 is marked because its length is 6, while a
                    ' 4-character id is never marked. Quotes in the code are doubled so they stay
                    ' inside the SQL literal.
                    AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')>='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "'" & _
                    " and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')<='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "' and  (len(AP_Office.off_id)=6 or len(AP_Office.off_id)=8)   "

                    sqlf = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " + AllUser.Office_code + ""

                    Conn.Execute(sqlf)
                End If
        Next
        ' Shared filter fragment. Any query that appends it sees only the offices marked by the
        ' loop above, so the marking must come first. S_code and Open_code are cleared so that
        ' filters from an earlier run do not narrow this one.
        Sql = "and AP_Office.ck='1'   "
        AllUser.S_code = ""
        AllUser.Open_code = ""

        ' Fills the four caption boxes, which later go into report text objects. English mode uses
        ' fixed English labels, and other modes use Lao labels with the same layout.
        If AllUser.Lang = True Then
            If OptMonth.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                ' DateAdd with "m" and -1 gives the month before dpMonth. A chosen 05 prints To
                ' 04/yyyy, and 01 rolls back to 12 of the previous year.
                txtT4.Text = "To " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")
            ElseIf OptGrp.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = ""
                txtT3.Text = "Previous"
                txtT4.Text = ""
            ElseIf Opt6month.Checked = True Then
            ElseIf OptMonth_to_month.Checked = True Then
            Else
                ' Reached when none of the four options is checked. The previous-year caption is
                ' one less than the year of DT_year1, so a DT_year1 year of N prints N-1.
                show_year = DateAndTime.Year(DT_year1.Value)
                show_year = show_year - 1
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                txtT4.Text = show_year
            End If

        Else
            ' Same selection as the English branch. Here OptGrp also fills txtT4, whereas the
            ' English OptGrp branch leaves it blank.
            If OptMonth.Checked = True Then
                txtT1.Text = "ຄ່າຫຼຸ້ຍຫ້ຽນ:"
                txtT2.Text = "ໃນເດືອນ " & Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ຄ່າຫຼຸ້ຍຫ້ຽນສະສົມ"
                txtT4.Text = "ຜ່ານມາຮອດ " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")
            ElseIf OptGrp.Checked = True Then
                txtT1.Text = "ຄ່າຫຼຸ້ຍຫ້ຽນໃນງວດນີ້"
                txtT2.Text = ""
                txtT3.Text = "ຄ່າຫຼຸ້ຍຫ້ຽນ"
                txtT4.Text = "ຜ່ານມາ"
            ElseIf Opt6month.Checked = True Then
            ElseIf OptMonth_to_month.Checked = True Then
            Else
                show_year = DateAndTime.Year(DT_year1.Value)
                show_year = show_year - 1
                txtT1.Text = "ຄ່າຫຼຸ້ຍຫ້ຽນປີນີ້:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ຄ່າຫຼຸ້ຍຫ້ຽນ"
                txtT4.Text = "ປີຜ່ານມາ " & show_year
            End If
        End If

        ' Called only after the office marks, the Sql fragment and the captions are in place.
        SUM_OPENSUPP()


        ' Index 0 leaves the header prefix blank. In English mode, indices 1 and 2 map to fixed
        ' text, and any other index keeps whatever Head_RPT already held. In other modes, the
        ' combo text itself is used.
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


        ' CheckBox5 selects the item-level report; otherwise the category-level report is shown.
        If CheckBox5.Checked = True Then
            If AllUser.Lang = True Then
                ' Copies the category name onto each item row by matching sf_id. The English name
                ' column sf_nm_E is used in English mode, so the item report shows names in the
                ' chosen language.
                sql4 = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm_E from RPT_In_come_by_cat where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                Conn.Execute(sql4)
            Else
                sql4 = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm from RPT_In_come_by_cat where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                Conn.Execute(sql4)
            End If


            Dim sqlRpt As String
            ' The INNER JOIN drops item rows whose AC_code has no ACC_CODE entry. The CROSS JOIN,
            ' restricted to the user's own office, repeats that office's name, address, contacts
            ' and logo on every row for the report header.
            sqlRpt = "    SELECT    RPT_In_come_by_cat_item.sf_id, " & _
" RPT_In_come_by_cat_item.sf_nm,  " & _
" RPT_In_come_by_cat_item.AC_code as AC_code_item , " & _
" ACC_CODE.Name_L," & _
"ACC_CODE.Name_E ," & _
" RPT_In_come_by_cat_item.amt_dr  " & _
" ,       RPT_In_come_by_cat_item.amt_cr   " & _
", RPT_In_come_by_cat_item.Total_amt  " & _
" ,RPT_In_come_by_cat_item.Total_amt2  " & _
" ,     dbo.AP_Office.off_nm, " & _
" dbo.AP_Office.off_StrtL, " & _
"dbo.AP_Office.off_NoL, " & _
"     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, " & _
"   dbo.AP_Office.Off_ProvL, " & _
"  dbo.AP_Office.Tel, dbo.AP_Office.Fax, " & _
" dbo.AP_Office.com_logo " & _
"     FROM        RPT_In_come_by_cat_item INNER JOIN  " & _
"               ACC_CODE ON RPT_In_come_by_cat_item.AC_code = ACC_CODE.AC_code " & _
     "     CROSS JOIN           " & _
" dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "'" & _
" order by RPT_In_come_by_cat_item.sf_id , " & _
"RPT_In_come_by_cat_item.AC_code  "


            ' Fills the shared recordset rs, which the report binds to below.
            LoadRs(sqlRpt, rs)

            ' With no rows, the run stops before any report or preview form is shown.
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
            ' Chooses the English report class in English mode; both branches fill the same text
            ' objects.
            If AllUser.Lang = True Then
                Dim crpt As New CrystalReport_Income_by_cat_Item_E
                Dim frm_preview As New FrmPreview
                Dim Text9 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text6 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text21 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text12 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim text24 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim text1 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text5 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text7 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text4 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text3 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text2 As CrystalDecisions.CrystalReports.Engine.TextObject

                ' Text objects are looked up by name, so these names must match the report design.
                ' Text9, Text6, Text21 and Text12 get the four captions. Text24 gets the header,
                ' Text1 the prefix plus number, Text5, Text7, Text4 and Text3 the four signatures,
                ' and Text2 the place.
                Text9 = crpt.ReportDefinition.ReportObjects("Text9")
                Text9.Text = txtT1.Text

                Text6 = crpt.ReportDefinition.ReportObjects("Text6")
                Text6.Text = txtT2.Text

                Text21 = crpt.ReportDefinition.ReportObjects("Text21")
                Text21.Text = txtT3.Text

                Text12 = crpt.ReportDefinition.ReportObjects("Text12")
                Text12.Text = txtT4.Text

                text24 = crpt.ReportDefinition.ReportObjects("Text24")
                text24.Text = txtheader1.Text


                text1 = crpt.ReportDefinition.ReportObjects("Text1")
                ' The report title is the prefix joined to the document number, for example After
                ' Adjustment followed by the text of txtNo_id.
                text1.Text = AllUser.Head_RPT & txtNo_id.Text

                Text5 = crpt.ReportDefinition.ReportObjects("Text5")
                Text5.Text = txtSig1.Text
                Text7 = crpt.ReportDefinition.ReportObjects("Text7")
                Text7.Text = txtSig2.Text
                Text4 = crpt.ReportDefinition.ReportObjects("Text4")
                Text4.Text = txtSig3.Text
                Text3 = crpt.ReportDefinition.ReportObjects("Text3")
                Text3.Text = txtSig4.Text
                Text2 = crpt.ReportDefinition.ReportObjects("Text2")
                Text2.Text = txtplace.Text
                ' Binds the ADO recordset only after every text object has been filled.
                crpt.SetDataSource(rs)
                crpt.Refresh()
                frm_preview.ReportViewer.ReportSource = crpt
                frm_preview.ReportViewer.DisplayGroupTree = False
                frm_preview.WindowState = FormWindowState.Maximized
                frm_preview.Show()
                ' Clearing the local variable does not end the report, because the preview viewer
                ' still holds it as its ReportSource.
                crpt = Nothing

            Else


                ' Same steps as the English branch, using the other report class.
                Dim crpt As New CrystalReport_Income_by_cat_Item
                Dim frm_preview As New FrmPreview
                Dim Text9 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text6 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text21 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text12 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim text24 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim text1 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text5 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text7 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text4 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text3 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text2 As CrystalDecisions.CrystalReports.Engine.TextObject

                Text9 = crpt.ReportDefinition.ReportObjects("Text9")
                Text9.Text = txtT1.Text

                Text6 = crpt.ReportDefinition.ReportObjects("Text6")
                Text6.Text = txtT2.Text

                Text21 = crpt.ReportDefinition.ReportObjects("Text21")
                Text21.Text = txtT3.Text

                Text12 = crpt.ReportDefinition.ReportObjects("Text12")
                Text12.Text = txtT4.Text

                text24 = crpt.ReportDefinition.ReportObjects("Text24")
                text24.Text = txtheader1.Text


                text1 = crpt.ReportDefinition.ReportObjects("Text1")
                text1.Text = AllUser.Head_RPT & txtNo_id.Text

                Text5 = crpt.ReportDefinition.ReportObjects("Text5")
                Text5.Text = txtSig1.Text
                Text7 = crpt.ReportDefinition.ReportObjects("Text7")
                Text7.Text = txtSig2.Text
                Text4 = crpt.ReportDefinition.ReportObjects("Text4")
                Text4.Text = txtSig3.Text
                Text3 = crpt.ReportDefinition.ReportObjects("Text3")
                Text3.Text = txtSig4.Text
                Text2 = crpt.ReportDefinition.ReportObjects("Text2")
                Text2.Text = txtplace.Text
                crpt.SetDataSource(rs)
                crpt.Refresh()
                frm_preview.ReportViewer.ReportSource = crpt
                frm_preview.ReportViewer.DisplayGroupTree = False
                frm_preview.WindowState = FormWindowState.Maximized
                frm_preview.Show()
                crpt = Nothing
            End If


            Else
                Dim sqlRpt As String
                ' Reads the category totals (Total, amt, amt2, opening and closing amounts and
                ' Grp), ordered by sf_id, with only the user's own office joined for the header
                ' fields.
                sqlRpt = " SELECT  RPT_In_come_by_cat.no, " & _
                "RPT_In_come_by_cat.SF_id, " & _
                "RPT_In_come_by_cat.AC_code, " & _
                "RPT_In_come_by_cat.SF_nm, " & _
                "RPT_In_come_by_cat.SF_nm_E, " & _
                "RPT_In_come_by_cat.Total , " & _
                "RPT_In_come_by_cat.amt   ,  " & _
                "  RPT_In_come_by_cat.amt2    ," & _
                " RPT_In_come_by_cat.open_amt  , " & _
                 "RPT_In_come_by_cat.close_amt , " & _
                 "RPT_In_come_by_cat.Grp , " & _
                 " dbo.AP_Office.off_nm, " & _
                " dbo.AP_Office.off_StrtL, " & _
                "dbo.AP_Office.off_NoL, " & _
                "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, " & _
                "dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax, " & _
                "dbo.AP_Office.com_logo " & _
                "  FROM         RPT_In_come_by_cat " & _
                " CROSS JOIN         dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' order by RPT_In_come_by_cat.sf_id "

                LoadRs(sqlRpt, rs)

                ' As in the item branch, an empty result stops the run before a preview is opened.
                If rs.RecordCount = 0 Then
                    MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                    Exit Sub
                End If

                ' This report gets no period captions; only the header, title, signatures and
                ' place are written into it.
                Dim crpt As New CrystalReport_Declining
                Dim frm_preview As New FrmPreview
                Dim text24 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim text1 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text5 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text7 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text4 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text3 As CrystalDecisions.CrystalReports.Engine.TextObject
                Dim Text2 As CrystalDecisions.CrystalReports.Engine.TextObject
                If chk_kip.Checked = True Then
                Else
                End If

                text24 = crpt.ReportDefinition.ReportObjects("Text24")
                text24.Text = txtheader1.Text


                text1 = crpt.ReportDefinition.ReportObjects("Text1")
                text1.Text = AllUser.Head_RPT & txtNo_id.Text

                Text5 = crpt.ReportDefinition.ReportObjects("Text5")
                Text5.Text = txtSig1.Text
                Text7 = crpt.ReportDefinition.ReportObjects("Text7")
                Text7.Text = txtSig2.Text
                Text4 = crpt.ReportDefinition.ReportObjects("Text4")
                Text4.Text = txtSig3.Text
                Text3 = crpt.ReportDefinition.ReportObjects("Text3")
                Text3.Text = txtSig4.Text
                Text2 = crpt.ReportDefinition.ReportObjects("Text2")
                Text2.Text = txtplace.Text
                crpt.SetDataSource(rs)
                crpt.Refresh()
                frm_preview.ReportViewer.ReportSource = crpt
                frm_preview.ReportViewer.DisplayGroupTree = False
                frm_preview.WindowState = FormWindowState.Maximized
                frm_preview.Show()
                crpt = Nothing

            End If

    End Sub

End Class
