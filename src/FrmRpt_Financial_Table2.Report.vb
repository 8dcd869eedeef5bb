' Builds and previews a financial table report for a chosen set of offices. Button3_Click runs
' header and rate setup, flags the offices picked in grid FG1 through AP_Office.Ck, fills caption
' boxes for the selected period type and language, and calls SUM_OPENSUPP. It then loads either
' the item-level table RPT_In_come_by_cat_item or the summary table RPT_In_come_by_cat into the
' shared recordset rs. Each row is joined with the user's own office row and fed to one of three
' Crystal reports shown in FrmPreview. loaddate turns the month and year pickers into a
' first-to-last-day range, and Inst copies that range's bills and payments into RPT_OPEN_SUPP, one
' statement per currency.
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.Office.Interop
Partial Public Class FrmRpt_Financial_Table2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CloseFrom is called before Me.Close, so it runs while the form and its controls still exist.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        CloseFrom()
        Me.Close()
    End Sub
#Region "add"


    ''' <summary>
    ''' Header work is handed entirely to UPDATE_Edit_Header. Button3_Click calls this first, ahead
    ''' of RateSetting and the office selection.
    ''' </summary>
    Private Sub ADD_Header()


        UPDATE_Edit_Header()

    End Sub
#End Region

    ''' <summary>
    ''' Derives the month's range from the pickers' text. The from date is assembled day-first as
    ''' "01/MM/yyyy", and the to date is the next month's first day minus one day. For month 02 in a
    ''' leap year this gives the 1st to the 29th, and for month 12 it gives the 1st to the 31st.
    ''' </summary>
    Private Sub loaddate()
        dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text
        ' Works from dpFromDate.Value, so the Text assignment above must already have been parsed
        ' into a date.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub

    ''' <summary>
    ''' Six INSERT...SELECT statements fill RPT_OPEN_SUPP for the dpFromDate..dpToDate range,
    ''' inclusive at both ends via BETWEEN. Dates are sent as yyyy-MM-dd text. Rows in a currency
    ''' other than LAK, THB or USD are not copied.
    ''' </summary>
    Private Sub Inst()
        Dim strsql_inst As String
        Dim strsql_inst2 As String
        Dim strsql_inst3 As String
        Dim strsql_inst4 As String
        Dim strsql_inst5 As String
        Dim strsql_inst8 As String


        ' Stock_in bills go into the amount column matching their currency, so each inserted row
        ' fills only one of Bill_AMT_LAK, Bill_AMT_THB or Bill_AMT_USD.
        strsql_inst = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt  FROM  dbo.Stock_in  where 1=1 AND  " & _
            "Stock_in.Curr='LAK'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(strsql_inst)
        strsql_inst8 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt FROM  dbo.Stock_in  where 1=1 AND  " & _
                  "Stock_in.Curr='THB'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(strsql_inst8)


        strsql_inst2 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt  FROM  dbo.Stock_in  where 1=1 AND  " & _
         "Stock_in.Curr='USD'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"


        MDConnection.Conn.Execute(strsql_inst2)

        ' Supplier payments from Bill_paid_SuppNEW use the separate Bill_Plaid/Dt_Plaid/PAY_AMT_*
        ' columns, which keeps them apart from the bill rows above.
        strsql_inst3 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK)  SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  " & _
        "Bill_paid_SuppNEW.Curr='LAK'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(strsql_inst3)


        strsql_inst4 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB)  SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  " & _
        "Bill_paid_SuppNEW.Curr='THB'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "


        MDConnection.Conn.Execute(strsql_inst4)

        strsql_inst5 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD)  SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  " & _
        "Bill_paid_SuppNEW.Curr='USD'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(strsql_inst5)
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim str_update As String
        Dim sSql_ADD_Header_RS As String

        ' Order matters here: header and rate setup first, then office flags, then captions, then
        ' SUM_OPENSUPP, and only after that the report query.
        ADD_Header()
        Call RateSetting()
        ' Clears every office flag first, so only rows ticked in this run end up with Ck=1.
        MDConnection.Conn.Execute("UPDATE AP_Office Set Ck=0")
        Dim i As Integer
        For i = 0 To FG1.Rows - 1
            ' A first-column value other than "0" means the row is selected. Row 0 is included in
            ' the loop.
            If FG1.TextMatrix(i, 0) <> "0" Then
                ' Matches offices whose id starts with the row's code, with the >= and <= on the
                ' same prefix acting as an equality. The id must also be 6 or 8 characters long.
                ' For example, code "01" flags "010203" and "01020304" but not "0102". The filter
                ' is kept in shared AllUser.Office_code.
                AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')>='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "' and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')<='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "' and  (len(AP_Office.off_id)=6 or len(AP_Office.off_id)=8)   "
                str_update = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " & AllUser.Office_code & ""
                MDConnection.Conn.Execute(str_update)
            End If
        Next

        Dim i_month As Integer
        Dim strsql As String
        ' The shared Sql filter, along with the cleared S_code and Open_code, is set before
        ' SUM_OPENSUPP is called.
        Sql = "and AP_Office.ck='1'   "
        AllUser.S_code = ""
        AllUser.Open_code = ""
        ' AllUser.Lang True selects the English captions. Otherwise the Lao captions in the second
        ' block are used.
        If AllUser.Lang = True Then

            If OptMonth.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                ' The previous-period caption is dpMonth minus one month. For month 03 it shows
                ' "To 02/yyyy" of the same year, and for month 01 it rolls back to 12 of the prior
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
                ' Year mode labels the comparison column with the year before DT_year1. Opt6month
                ' and OptMonth_to_month leave all four captions as they were.
                i_month = Year(DT_year1.Value)
                i_month = i_month - 1
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                txtT4.Text = i_month
            End If

        Else
            ' Same branch layout as the English block, with Lao caption text and the same date and
            ' year values.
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
                i_month = Year(DT_year1.Value)
                i_month = i_month - 1
                txtT1.Text = "ປີນີ້ ປິດບັນຊີ ວັນທີ:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ປີຜ່ານມາ"
                txtT4.Text = i_month
            End If
        End If

        SUM_OPENSUPP()

        ' Index 0 gives no title prefix. In English, only indexes 1 and 2 set a fixed label, so
        ' any higher index keeps whatever Head_RPT already held. Other languages use the combo's
        ' own text.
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


        ' When checked, the item-level report is produced, broken down by account code. Otherwise
        ' the summary report is produced.
        If CheckBox5.Checked = True Then


            If AllUser.Lang = True Then
                ' Before reading, the shared item names are overwritten from the category table,
                ' picking the English or the local name so the report shows one language.
                strsql = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm_E from RPT_In_come_by_cat where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                MDConnection.Conn.Execute(strsql)
            Else
                strsql = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm from RPT_In_come_by_cat where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                MDConnection.Conn.Execute(strsql)
            End If
            ' The INNER JOIN drops items whose AC_code has no ACC_CODE row. The CROSS JOIN,
            ' restricted to the user's Off_Id, attaches that office's address and logo to every
            ' row. Quotes in Off_Id are doubled.
            sSql_ADD_Header_RS = "    SELECT    " & _
                             " RPT_In_come_by_cat_item.sf_id, " & _
                             " RPT_In_come_by_cat_item.sf_nm, " & _
                             " RPT_In_come_by_cat_item.AC_code as AC_code_item , " & _
                             " ACC_CODE.Name_L,ACC_CODE.Name_E , RPT_In_come_by_cat_item.amt_dr   ,       RPT_In_come_by_cat_item.amt_cr   , RPT_In_come_by_cat_item.Total_amt   ,RPT_In_come_by_cat_item.Total_amt2   , " & _
                             "    dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,     " & _
                             " dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL,    dbo.AP_Office.Off_ProvL,   dbo.AP_Office.Tel, dbo.AP_Office.Fax, " & _
                             " dbo.AP_Office.com_logo     " & _
                             " FROM        RPT_In_come_by_cat_item INNER JOIN                " & _
                             "  ACC_CODE ON RPT_In_come_by_cat_item.AC_code = ACC_CODE.AC_code      CROSS JOIN            dbo.AP_Office    " & _
                             " where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' order by RPT_In_come_by_cat_item.sf_id , RPT_In_come_by_cat_item.AC_code  "

            ' Loads into the shared recordset rs, which SetDataSource below hands to the report.
            MDConnection.LoadRs(sSql_ADD_Header_RS, rs)

            ' An empty result stops with a message, and no report or preview form is created.
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
            If AllUser.Lang = True Then
                Dim rpt As New CrystalReport_Income_by_cat_Item_E

                Dim frm As New FrmPreview
                Dim txt As TextObject

                ' Report text objects are looked up by name, so these names must match those in
                ' the report design. Text9, Text6 and Text21 take the period captions.
                txt = rpt.ReportDefinition.ReportObjects("Text9")
                txt.Text = txtT1.Text

                txt = rpt.ReportDefinition.ReportObjects("Text6")
                txt.Text = txtT2.Text

                txt = rpt.ReportDefinition.ReportObjects("Text21")
                txt.Text = txtT3.Text

                txt = rpt.ReportDefinition.ReportObjects("Text12")
                txt.Text = txtT4.Text

                txt = rpt.ReportDefinition.ReportObjects("Text24")
                txt.Text = txtheader1.Text

                txt = rpt.ReportDefinition.ReportObjects("Text1")
                ' The report title is the heading chosen from ComboBox1 followed directly by the
                ' document number, with no separator.
                txt.Text = AllUser.Head_RPT & txtNo_id.Text


                txt = rpt.ReportDefinition.ReportObjects("Text5")
                txt.Text = txtSig1.Text

                txt = rpt.ReportDefinition.ReportObjects("Text7")
                txt.Text = txtSig2.Text


                txt = rpt.ReportDefinition.ReportObjects("Text4")
                txt.Text = txtSig3.Text

                txt = rpt.ReportDefinition.ReportObjects("Text3")
                txt.Text = txtSig4.Text

                txt = rpt.ReportDefinition.ReportObjects("Text2")
                txt.Text = txtplace.Text

                ' Data is bound after the text objects are filled, and Refresh runs before the
                ' report goes to the viewer.
                rpt.SetDataSource(rs)
                rpt.Refresh()

                frm.ReportViewer.ReportSource = rpt
                ' Hides the group tree panel and shows the preview maximized.
                frm.ReportViewer.DisplayGroupTree = False
                frm.WindowState = FormWindowState.Maximized
                frm.Show()

                ' Clears only the local reference. The viewer still holds the report through
                ' ReportSource.
                rpt = Nothing
            Else


                ' The local-language item report takes the same text-object names and data as the
                ' English one above.
                Dim rpt As New CrystalReport_Income_by_cat_Item

                Dim frm As New FrmPreview
                Dim txt As TextObject

                txt = rpt.ReportDefinition.ReportObjects("Text9")
                txt.Text = txtT1.Text

                txt = rpt.ReportDefinition.ReportObjects("Text6")
                txt.Text = txtT2.Text

                txt = rpt.ReportDefinition.ReportObjects("Text21")
                txt.Text = txtT3.Text

                txt = rpt.ReportDefinition.ReportObjects("Text12")
                txt.Text = txtT4.Text

                txt = rpt.ReportDefinition.ReportObjects("Text24")
                txt.Text = txtheader1.Text

                txt = rpt.ReportDefinition.ReportObjects("Text1")
                txt.Text = AllUser.Head_RPT & txtNo_id.Text


                txt = rpt.ReportDefinition.ReportObjects("Text5")
                txt.Text = txtSig1.Text

                txt = rpt.ReportDefinition.ReportObjects("Text7")
                txt.Text = txtSig2.Text


                txt = rpt.ReportDefinition.ReportObjects("Text4")
                txt.Text = txtSig3.Text

                txt = rpt.ReportDefinition.ReportObjects("Text3")
                txt.Text = txtSig4.Text

                txt = rpt.ReportDefinition.ReportObjects("Text2")
                txt.Text = txtplace.Text

                rpt.SetDataSource(rs)
                rpt.Refresh()

                frm.ReportViewer.ReportSource = rpt
                frm.ReportViewer.DisplayGroupTree = False
                frm.WindowState = FormWindowState.Maximized
                frm.Show()

                rpt = Nothing

            End If

        Else
            ' The summary query carries both SF_nm and SF_nm_E, along with opening, period and
            ' closing amounts. Only the single user's office row is joined, and results are
            ' ordered by SF_id.
            sSql_ADD_Header_RS = " SELECT  RPT_In_come_by_cat.no, RPT_In_come_by_cat.SF_id, RPT_In_come_by_cat.AC_code, RPT_In_come_by_cat.SF_nm, RPT_In_come_by_cat.SF_nm_E, RPT_In_come_by_cat.Total , RPT_In_come_by_cat.amt   ,    RPT_In_come_by_cat.amt2    , RPT_In_come_by_cat.open_amt  , RPT_In_come_by_cat.close_amt , RPT_In_come_by_cat.Grp ,  dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,     " & _
                                " dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo   FROM         RPT_In_come_by_cat  CROSS JOIN         dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' order by RPT_In_come_by_cat.sf_id "

            MDConnection.LoadRs(sSql_ADD_Header_RS, rs)

            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
            ' The summary report uses one design for both languages. The language difference comes
            ' only from the caption text set above.
            Dim rpt As New CrystalReport_Financial_Table2

            Dim frm As New FrmPreview
            Dim txt As TextObject

            txt = rpt.ReportDefinition.ReportObjects("Text9")
            txt.Text = txtT1.Text

            txt = rpt.ReportDefinition.ReportObjects("Text6")
            txt.Text = txtT2.Text

            txt = rpt.ReportDefinition.ReportObjects("Text21")
            txt.Text = txtT3.Text

            ' In this design the fourth caption goes to Text11, whereas the item-level reports use
            ' Text12.
            txt = rpt.ReportDefinition.ReportObjects("Text11")
            txt.Text = txtT4.Text

            txt = rpt.ReportDefinition.ReportObjects("Text24")
            txt.Text = txtheader1.Text

            txt = rpt.ReportDefinition.ReportObjects("Text1")
            txt.Text = AllUser.Head_RPT & txtNo_id.Text


            txt = rpt.ReportDefinition.ReportObjects("Text5")
            txt.Text = txtSig1.Text

            txt = rpt.ReportDefinition.ReportObjects("Text7")
            txt.Text = txtSig2.Text


            txt = rpt.ReportDefinition.ReportObjects("Text4")
            txt.Text = txtSig3.Text

            txt = rpt.ReportDefinition.ReportObjects("Text3")
            txt.Text = txtSig4.Text

            txt = rpt.ReportDefinition.ReportObjects("Text2")
            txt.Text = txtplace.Text

            rpt.SetDataSource(rs)
            rpt.Refresh()

            frm.ReportViewer.ReportSource = rpt
            frm.ReportViewer.DisplayGroupTree = False
            frm.WindowState = FormWindowState.Maximized
            frm.Show()

            ' Only the local variable is released. FrmPreview keeps the report displayed.
            rpt = Nothing
        End If
    End Sub


End Class
