Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_Income_by_detail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the report tables and opens a preview. The order matters: offices are marked before
    ''' SUM_OPENSUPP runs, and the caption boxes txtT1 to txtT4 are filled before the report objects
    ''' copy them. CheckBox5 then picks one of two reports. One is account-level, read from
    ''' RPT_In_come_by_detail_item joined to its lines. The other is line-level, read from
    ''' RPT_In_come_by_detail alone. ADD_Header and RateSetting are called before this method runs
    ''' any statement of its own.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call ADD_Header()

        Dim Sql As String
        Call RateSetting()

        Dim i As Integer
        Dim Sql_dr, Sql_cr As String
        Dim m As Integer
        ' Clears the Ck mark on every office, so only the offices picked by the loop below end
        ' with Ck=1.
        Sql = "UPDATE AP_Office Set Ck=0"
        Conn.Execute(Sql)

        ' Walks every row of FG1, including row 0. A row whose column 0 reads "0" is skipped. Any
        ' other value marks the offices that match the code in column 1. Each marked row runs its
        ' own UPDATE, so several selected codes mark the union of their offices.
        For i = 0 To FG1.Rows - 1
            If FG1.get_TextMatrix(i, 0) <> "0" Then
                ' The lower and upper bounds are the same code, so the pair works as a prefix
                ' test. With code '01' the length is 2, so off_id '010203' matches and '020101'
                ' does not. The length test then keeps only ids of 6 or 8 characters, so a
                ' 4-character id is never marked even when its prefix matches.
                Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.get_TextMatrix(i, 1)) & "')>='" & FG1.get_TextMatrix(i, 1) & "' and  left(AP_Office.off_id,'" & Len(FG1.get_TextMatrix(i, 1)) & "')<='" & FG1.get_TextMatrix(i, 1) & "' and  (len(AP_Office.off_id)=6 or len(AP_Office.off_id)=8)   "
                Sql_dr = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " & Office_code & ""
                Conn.Execute(Sql_dr)
            End If
        Next

        ' The Me qualifier is needed because the local Sql declared above hides the form field of
        ' the same name. The field receives a filter clause on the Ck mark, and S_code and
        ' Open_code are emptied.
        Me.Sql = "and AP_Office.ck='1'   "
        S_code = ""
        Open_code = ""

        ' Must run after the Ck marks are set and before the SELECT statements below, which read
        ' the tables it rebuilds.
        Call SUM_OPENSUPP()

        ' Lang True fills the captions with English text, and False with the other-language
        ' literals. The Opt6month and OptMonth_to_month branches are empty, so with either option
        ' the four caption boxes keep whatever text they held before.
        If Lang = True Then

            If OptMonth.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                ' DateAdd moves dpMonth back one month before formatting. A March value shows 03
                ' minus one, so 02 of the same year, and a January value shows 12 of the previous
                ' year.
                txtT4.Text = "To " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")
            ElseIf OptGrp.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = ""
                txtT3.Text = "Previous"
                txtT4.Text = ""
            ElseIf Opt6month.Checked = True Then
            ElseIf OptMonth_to_month.Checked = True Then
            Else
                ' m is one less than the year of DT_year1. The Integer is converted to text when
                ' it is assigned to txtT4.
                m = Year(DT_year1.Value) : m = m - 1
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                txtT4.Text = m
            End If
        Else

            If OptMonth.Checked = True Then
                txtT1.Text = "ເດືອນນີ້ ປິດບັນຊີ ວັນທີ:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ສະສົມເດືອນຜ່ານມາ"
                txtT4.Text = "ຮອດ " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")
            ElseIf OptGrp.Checked = True Then
                txtT1.Text = "ເຄື່ອນໄຫວໃນງວດນີ້"
                txtT2.Text = ""
                txtT3.Text = "ສະສົມງວດຜ່ານມາ"
                txtT4.Text = ""
            ElseIf Opt6month.Checked = True Then
            ElseIf OptMonth_to_month.Checked = True Then
            Else
                m = Year(DT_year1.Value) : m = m - 1
                txtT1.Text = "ປີນີ້ ປິດບັນຊີ ວັນທີ:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ປີຜ່ານມາ"
                txtT4.Text = m
            End If
        End If

        ' Index 0 clears the heading. In English mode, indexes 1 and 2 map to fixed phrases, and
        ' any higher index leaves Head_RPT as it was. In the other mode the selected item text is
        ' used as it stands.
        If ComboBox1.SelectedIndex > 0 Then
            If Lang = True Then
                If ComboBox1.SelectedIndex = 1 Then
                    Head_RPT = "Before Adjustment"
                ElseIf ComboBox1.SelectedIndex = 2 Then
                    Head_RPT = "After Adjustment"
                End If


            Else
                Head_RPT = ComboBox1.Text
            End If
        Else
            Head_RPT = ""
        End If

        ' CheckBox5 picks the account-level report. The statements below rework
        ' RPT_In_come_by_detail_item in place, so they rely on SUM_OPENSUPP having just rebuilt it
        ' with the same checkbox state. The account name is refilled by language, replacing the
        ' Name_L value SUM_OPENSUPP wrote.
        If CheckBox5.Checked = True Then
            If Lang = True Then
                Sql_dr = "  update RPT_In_come_by_detail_item set ac_nm=ACC_CODE.Name_E from ACC_CODE where RPT_In_come_by_detail_item.AC_CODE=ACC_CODE.AC_CODE   "
                Conn.Execute(Sql_dr)
            Else
                Sql_dr = "  update RPT_In_come_by_detail_item set ac_nm=ACC_CODE.Name_L from ACC_CODE where RPT_In_come_by_detail_item.AC_CODE=ACC_CODE.AC_CODE   "
                Conn.Execute(Sql_dr)
            End If


            ' Removes rows without an account code. The chk='Cal' placeholder rows that
            ' SUM_OPENSUPP inserts do not supply AC_code. When the column takes NULL, they go too,
            ' together with the amounts the calculation blocks wrote into them.
            Sql_dr = " delete RPT_In_come_by_detail_item where ac_code is null   "
            Conn.Execute(Sql_dr)

            ' grp_id becomes the first character of the account code, replacing the two-character
            ' value set earlier, so account '6101' gets '6'. The next update then moves accounts
            ' starting with '60' into group 7. '6001' ends in group 7 and '6101' stays in 6, so
            ' the two updates must run in this order.
            Sql_dr = " update  RPT_In_come_by_detail_item set  grp_id = left(ac_code,1) "
            Conn.Execute(Sql_dr)
            Sql_dr = " update  RPT_In_come_by_detail_item set  grp_id = 7 where left(ac_code,2)='60' "
            Conn.Execute(Sql_dr)

            ' Two statements are sent in one batch. Every row receives the same group totals. If
            ' the group 6 rows hold Total_amt 100 and 50, each row's Total_amt_Dr becomes 150.
            ' When no row has the group, the subquery returns no row and the column is set to NULL
            ' on every row.
            Sql_dr = "  update RPT_In_come_by_detail_item set Total_amt_Dr =   " & _
                     "( select  SUM (Total_amt) from RPT_In_come_by_detail_item    " & _
                     "where     Grp_id='6' group by Grp_id)   " & _
                     "update RPT_In_come_by_detail_item set Total_amt_cr =   " & _
                     "(select  SUM (Total_amt) from RPT_In_come_by_detail_item    " & _
                     "where     Grp_id='7' group by Grp_id)"
            Conn.Execute(Sql_dr)

            ' Repeats the group 6 and group 7 sums for Total_amt2, so the opening amounts get the
            ' same per-row group totals as the period amounts.
            Sql_dr = "  update RPT_In_come_by_detail_item set Total_amt2_Dr =   " & _
                     "( select  SUM (Total_amt2) from RPT_In_come_by_detail_item    " & _
                     "where     Grp_id='6' group by Grp_id)   " & _
                     "update RPT_In_come_by_detail_item set Total_amt2_cr =   " & _
                     "(select  SUM (Total_amt2) from RPT_In_come_by_detail_item    " & _
                     "where     Grp_id='7' group by Grp_id)"
            Conn.Execute(Sql_dr)

            ' With RadioButton6 checked, rows whose two amounts add to zero are hidden, for
            ' example 120 and -120. A row where either amount is NULL is also left out, because
            ' the sum is NULL and the comparison is not true.
            If RadioButton6.Checked = True Then
                Sql_cr = " and  RPT_In_come_by_detail_item.Total_amt +  RPT_In_come_by_detail_item.Total_amt2  <>0   "
            Else
                Sql_cr = ""
            End If
            ' The inner join keeps only item rows whose SF_id has a statement line. The cross join
            ' with AP_Office, restricted to one off_id, copies that office's listed columns onto
            ' every row. Rows are sorted by account code.
            Sql_dr = "SELECT  RPT_In_come_by_detail_item.Total_amt_Dr,RPT_In_come_by_detail_item.Total_amt_cr,RPT_In_come_by_detail_item.Total_amt2_Dr,RPT_In_come_by_detail_item.Total_amt2_cr, " & _
                    "   RPT_In_come_by_detail.order_no, RPT_In_come_by_detail_item.grp_id,RPT_In_come_by_detail_item.grp_nm,RPT_In_come_by_detail.SF_id, " & _
                    " RPT_In_come_by_detail.SF_nm, RPT_In_come_by_detail.SF_nm_E, " & _
                    " RPT_In_come_by_detail.Grp, RPT_In_come_by_detail.Total , " & _
                    " RPT_In_come_by_detail.amt , RPT_In_come_by_detail.amt2  " & _
                    "  , RPT_In_come_by_detail.open_amt  " & _
                    "  , RPT_In_come_by_detail.close_amt ," & _
                    "RPT_In_come_by_detail_item.Total_amt  ,       " & _
                   " RPT_In_come_by_detail_item.Total_amt2 ," & _
                    " RPT_In_come_by_detail_item.AC_code, " & _
                    "RPT_In_come_by_detail_item.ac_nm        " & _
                    " ,dbo.AP_Office.off_nm, " & _
                     "dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                     "      dbo.AP_Office.off_VillageL, " & _
                      "dbo.AP_Office.Off_DistL, " & _
                     "   dbo.AP_Office.Off_ProvL, " & _
                     "    dbo.AP_Office.Tel, " & _
                     "dbo.AP_Office.Fax,  " & _
                     " dbo.AP_Office.off_nmE, " & _
                     " dbo.AP_Office.off_StrtE  " & _
                    ",AP_Office.com_logo  " & _
                    " FROM         RPT_In_come_by_detail INNER JOIN " & _
                    "  RPT_In_come_by_detail_item ON RPT_In_come_by_detail.SF_id = " & _
                     " RPT_In_come_by_detail_item.SF_id     " & _
                              " CROSS JOIN           " & _
                    "  dbo.AP_Office      where 1=1 " & _
                     " " & Sql_cr & " " & _
                     " " & _
                     "   and  AP_Office.off_id='" & Off_Id & "' order by   RPT_In_come_by_detail_item.AC_code "
            LoadRs(Sql_dr, rs)

            ' An empty result shows a message and leaves without opening a preview.
            If rs.RecordCount = 0 Then MsgBox("Data empty", MsgBoxStyle.Information, "Check") : Exit Sub

            If Lang = True Then
                ' Each ReportObjects name must match a text object in this report layout. Text1
                ' gets Head_RPT followed directly by txtNo_id, with no separator between them.
                Dim Report As New CrystalReport_Income_by_detail_Item_E
                Dim rptfrm As New FrmPreview

                If chk_kip.Checked = True Then
                Else

                End If
                Dim txtObject As TextObject

                txtObject = Report.ReportDefinition.ReportObjects("Text9")
                txtObject.Text = txtT1.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text2")
                txtObject.Text = txtT2.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text21")
                txtObject.Text = txtT3.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text11")
                txtObject.Text = txtT4.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text24")
                txtObject.Text = txtheader1.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text1")
                txtObject.Text = Head_RPT & txtNo_id.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text5")
                txtObject.Text = txtSig1.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text7")
                txtObject.Text = txtSig2.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text4")
                txtObject.Text = txtSig3.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text3")
                txtObject.Text = txtSig4.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text9")
                txtObject.Text = txtT1.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text2")
                txtObject.Text = txtT2.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text21")
                txtObject.Text = txtT3.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text11")
                txtObject.Text = txtT4.Text

                ' The ADODB recordset becomes the data source, and the report is refreshed before
                ' the viewer is given it.
                Report.SetDataSource(rs)
                Report.Refresh()

                rptfrm.ReportViewer.ReportSource = Report
                rptfrm.ReportViewer.DisplayGroupTree = False
                rptfrm.WindowState = FormWindowState.Maximized
                rptfrm.Show()

                ' Only the local variable is cleared. The viewer keeps its own reference through
                ' ReportSource, so the preview stays open.
                Report = Nothing
            Else

                ' Second-language layout. The same objects are set as in the English branch except
                ' Text11, which is not assigned here.
                Dim Report As New CrystalReport_Income_by_detail_Item
                Dim rptfrm As New FrmPreview

                If chk_kip.Checked = True Then
                Else

                End If
                Dim txtObject As TextObject

                txtObject = Report.ReportDefinition.ReportObjects("Text9")
                txtObject.Text = txtT1.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text2")
                txtObject.Text = txtT2.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text21")
                txtObject.Text = txtT3.Text


                txtObject = Report.ReportDefinition.ReportObjects("Text24")
                txtObject.Text = txtheader1.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text1")
                txtObject.Text = Head_RPT & txtNo_id.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text5")
                txtObject.Text = txtSig1.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text7")
                txtObject.Text = txtSig2.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text4")
                txtObject.Text = txtSig3.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text3")
                txtObject.Text = txtSig4.Text

                Report.SetDataSource(rs)
                Report.Refresh()

                rptfrm.ReportViewer.ReportSource = Report
                rptfrm.ReportViewer.DisplayGroupTree = False
                rptfrm.WindowState = FormWindowState.Maximized
                rptfrm.Show()

                Report = Nothing

            End If

        Else
            ' Line-level report. Only RPT_In_come_by_detail is read, crossed with the chosen
            ' office and sorted by order_no. The RadioButton6 zero filter is not applied on this
            ' path.
            Sql_dr = " SELECT      RPT_In_come_by_detail.order_no, RPT_In_come_by_detail.SF_id, " & _
                    "RPT_In_come_by_detail.AC_code, RPT_In_come_by_detail.SF_nm, " & _
                    "RPT_In_come_by_detail.SF_nm_E, " & _
                    "    RPT_In_come_by_detail.Grp,  " & _
                    "RPT_In_come_by_detail.Total  ," & _
                    " RPT_In_come_by_detail.amt   ," & _
                    " RPT_In_come_by_detail.amt2   , " & _
                    "RPT_In_come_by_detail.open_amt  , " & _
                    " RPT_In_come_by_detail.close_amt  , " & _
                    " dbo.AP_Office.off_nm, " & _
                        "dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,     " & _
                        " dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, " & _
                        "dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax," & _
                        "dbo.AP_Office.off_nmE,  " & _
                        "dbo.AP_Office.off_StrtE  " & _
                        ",AP_Office.com_logo   " & _
                        " FROM         RPT_In_come_by_detail  CROSS JOIN        " & _
                      " dbo.AP_Office    where 1=1   " & _
                      "  and  AP_Office.off_id='" & Off_Id & "' order by RPT_In_come_by_detail.order_no  "

            LoadRs(Sql_dr, rs)

            If rs.RecordCount = 0 Then MsgBox("Data empty", MsgBoxStyle.Information, "Check") : Exit Sub
            If Lang = True Then
                Dim Report As New CrystalReport_Income_by_detail_E
                Dim rptfrm As New FrmPreview

                If chk_kip.Checked = True Then
                Else

                End If
                Dim txtObject As TextObject

                ' Text9 joins the first two captions with a space. Text21 and Text11 take fixed
                ' literals, and Text2 takes txtplace instead of the date caption.
                txtObject = Report.ReportDefinition.ReportObjects("Text9")
                txtObject.Text = txtT1.Text & " " & txtT2.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text21")
                txtObject.Text = "ປີກ່ອນ"

                txtObject = Report.ReportDefinition.ReportObjects("Text11")
                txtObject.Text = "ຈຳນວນເງິນ"

                txtObject = Report.ReportDefinition.ReportObjects("Text24")
                txtObject.Text = txtheader1.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text1")
                txtObject.Text = Head_RPT & txtNo_id.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text5")
                txtObject.Text = txtSig1.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text7")
                txtObject.Text = txtSig2.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text4")
                txtObject.Text = txtSig3.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text3")
                txtObject.Text = txtSig4.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text2")
                txtObject.Text = txtplace.Text
                Report.SetDataSource(rs)
                Report.Refresh()

                rptfrm.ReportViewer.ReportSource = Report
                rptfrm.ReportViewer.DisplayGroupTree = False
                rptfrm.WindowState = FormWindowState.Maximized
                rptfrm.Show()

                Report = Nothing
            Else

                Dim Report As New CrystalReport_Income_by_detail
                Dim rptfrm As New FrmPreview

                If chk_kip.Checked = True Then
                Else

                End If
                Dim txtObject As TextObject

                ' This layout receives the same values as the English one above, including the
                ' same fixed literals in Text21 and Text11 and the txtplace text in Text2.
                txtObject = Report.ReportDefinition.ReportObjects("Text9")
                txtObject.Text = txtT1.Text & " " & txtT2.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text21")
                txtObject.Text = "ປີກ່ອນ"

                txtObject = Report.ReportDefinition.ReportObjects("Text11")
                txtObject.Text = "ຈຳນວນເງິນ"

                txtObject = Report.ReportDefinition.ReportObjects("Text24")
                txtObject.Text = txtheader1.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text1")
                txtObject.Text = Head_RPT & txtNo_id.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text5")
                txtObject.Text = txtSig1.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text7")
                txtObject.Text = txtSig2.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text4")
                txtObject.Text = txtSig3.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text3")
                txtObject.Text = txtSig4.Text

                txtObject = Report.ReportDefinition.ReportObjects("Text2")
                txtObject.Text = txtplace.Text
                Report.SetDataSource(rs)
                Report.Refresh()

                rptfrm.ReportViewer.ReportSource = Report
                rptfrm.ReportViewer.DisplayGroupTree = False
                rptfrm.WindowState = FormWindowState.Maximized
                rptfrm.Show()

                Report = Nothing
            End If
        End If


    End Sub


End Class
