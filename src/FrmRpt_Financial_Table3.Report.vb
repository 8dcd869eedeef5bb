' Builds and previews a Crystal Reports income-by-category table for the offices ticked in the FG1
' grid, and can also stage supplier bills and payments for a date range. Button3_Click drives the
' report path. It flags offices in AP_Office, fills the period caption boxes by language and
' period option, and calls SUM_OPENSUPP. It then picks a heading and loads either item-level or
' category-level rows into the shared rs recordset through LoadRs. The caption text is copied into
' named report text objects before FrmPreview shows the report. Shared state passes through Conn,
' AllUser, the Sql string and rs. Inst reads dpFromDate and dpToDate, which loaddate fills from
' the month and year pickers.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Partial Public Class FrmRpt_Financial_Table3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CloseFrom runs before the form is closed, so any cleanup it does happens while the form's
    ''' controls still exist.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets up the report header by delegating entirely to UPDATE_Edit_Header; Button3_Click calls
    ''' it first.
    ''' </summary>
    Private Sub ADD_Header()
        UPDATE_Edit_Header()

    End Sub
    ''' <summary>
    ''' Works out the first and last day of the chosen month from the text of dpMonth and dpYear, so
    ''' those pickers must display just the month number and the year.
    ''' </summary>
    Private Sub loaddate()
        dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text
        ' Adding one month and then stepping back one day gives the month's last day without a
        ' days-per-month table. For month 02, the start is the 1st of February, plus a month is
        ' the 1st of March, and minus a day is the 28th or 29th.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub
    Private Sub Inst()
        Dim strSQL, strSQL1, strSQL2, strsql3 As String

        ' Each currency gets its own insert so that Bill_Amt lands in the amount column named for
        ' that currency, and the other currency columns of the row stay unset. Rows with any other
        ' Curr value are not copied. BETWEEN includes both end dates. Nothing is deleted from
        ' RPT_OPEN_SUPP here, so each call appends.
        strSQL1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
                    " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                    " FROM  dbo.Stock_in " & _
                    " where 1=1 AND " & _
                    " Stock_in.Curr='LAK' " & _
                    " AND   Stock_in.Bill_Dt " & _
                    "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strSQL1)

        strSQL2 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
                   " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
                    " FROM  dbo.Stock_in " & _
                    " where 1=1 AND " & _
                 " Stock_in.Curr='THB' " & _
                 " AND   Stock_in.Bill_Dt " & _
                 "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strSQL2)
        ' USD bills go into Bill_AMT_USD under the same date rule as the LAK and THB inserts
        ' above.
        strsql3 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
          " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
          " FROM  dbo.Stock_in " & _
          " where 1=1 AND " & _
          " Stock_in.Curr='USD' " & _
          " AND   Stock_in.Bill_Dt " & _
          "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"
        Conn.Execute(strsql3)
        'PAY
        strSQL1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
                     " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                     " FROM  dbo.Bill_paid_SuppNEW " & _
                     " where 1=1 AND " & _
                     " Bill_paid_SuppNEW.Curr='LAK' " & _
                     " AND   Bill_paid_SuppNEW.Lft_Dt " & _
                     "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        ' Payment rows map Lft_no and Lft_Dt into Bill_Plaid and Dt_Plaid and Paid_All into the
        ' PAY_AMT column for the currency, filtered on Lft_Dt rather than Bill_Dt. Bill rows and
        ' payment rows therefore sit side by side in RPT_OPEN_SUPP, each with the other side's
        ' columns unset.
        Conn.Execute(strSQL1)

        strSQL2 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
                   " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                    " FROM  dbo.Bill_paid_SuppNEW " & _
                    " where 1=1 AND " & _
                 " Bill_paid_SuppNEW.Curr='THB' " & _
                 " AND   Bill_paid_SuppNEW.Lft_Dt " & _
                 "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strSQL2)

        strsql3 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
                      " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                      " FROM  dbo.Bill_paid_SuppNEW " & _
                      " where 1=1 AND " & _
                      " Bill_paid_SuppNEW.Curr='USD' " & _
                      " AND   Bill_paid_SuppNEW.Lft_Dt " & _
                      "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strsql3)
    End Sub
    ''' <summary>
    ''' Produces the report: header and rate setup, office selection, captions, summing, heading
    ''' choice, then the detail or summary report depending on CheckBox5.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim MyYear As Integer
        Dim r As Integer
        Dim strSQL As String

        ADD_Header()
        ' RateSetting runs before the office flags and SUM_OPENSUPP, so whatever rates it sets are
        ' in place for the summing step.
        RateSetting()

        ' Clears every office flag first, so only offices matched in this run end up with Ck=1.
        Conn.Execute("UPDATE AP_Office Set Ck=0")
        ' Walks every grid row from row 0; a row is skipped only when its column 0 text is exactly
        ' "0", and column 1 holds the office id prefix to match.
        For r = 0 To FG1.Rows - 1
            If Not FG1.TextMatrix(r, 0) = "0" Then
                ' Using both >= and <= on the left-hand slice of off_id is an equality test on the
                ' prefix, and the length test keeps only 6- or 8-character ids. For prefix "01",
                ' ids "010101" and "01020304" are flagged, but "020101" and a 4-character id are
                ' not. Quotes are doubled before being placed in the literal. AllUser.Office_code
                ' keeps the last matched row's clause after the loop.
                AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(r, 1)) & "')>='" & Replace(FG1.TextMatrix(r, 1), "'", "''") & "' and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(r, 1)) & "')<='" & Replace(FG1.TextMatrix(r, 1), "'", "''") & "' and  (len(AP_Office.off_id)=6 or len(AP_Office.off_id)=8)   "
                Dim SQLOffice As String = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " & AllUser.Office_code & ""
                Conn.Execute(SQLOffice)
            End If
        Next
        ' Leaves the shared Sql string holding a clause that restricts queries to the offices
        ' flagged above.
        Sql = "and AP_Office.ck='1'   "

        AllUser.S_code = ""
        AllUser.Open_code = ""

        ' AllUser.Lang True selects the English captions and the other branch the local-language
        ' ones. Within each, the period option picks what goes into txtT1 to txtT4. The Opt6month
        ' and OptMonth_to_month branches assign nothing, so those boxes keep whatever text they
        ' already held.
        If AllUser.Lang = True Then
            If OptMonth.Checked = True Then

                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")

                txtT3.Text = "Previous"
                ' The previous-period label is the month before dpMonth. If dpMonth falls in March
                ' it reads "To 02/" plus the year, and in January it rolls back to 12 of the prior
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
                ' The year option labels the comparison column with the year before DT_year1, so a
                ' picker year N yields N-1, converted to text on assignment.
                MyYear = Year(DT_year1.Value)
                MyYear = MyYear - 1
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")

                txtT3.Text = "Previous"
                txtT4.Text = MyYear
            End If
        Else
            ' This branch mirrors the English one option for option; when a period mode is added
            ' or changed, both branches must be edited together.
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
                MyYear = Year(DT_year1.Value)
                MyYear = MyYear - 1
                txtT1.Text = "ປີນີ້ ປິດບັນຊີ ວັນທີ:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")

                txtT3.Text = "ປີຜ່ານມາ"
                txtT4.Text = MyYear
            End If
        End If


        ' SUM_OPENSUPP runs only after the office flags and captions are set and before either
        ' report query reads its tables.
        Call SUM_OPENSUPP()
        ' Index 0 clears the heading. In English mode, index 1 and index 2 map to fixed text, and
        ' any higher index leaves Head_RPT with its value from an earlier run. In the other
        ' language, the combo text is used as it stands.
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

        ' The item-level path first copies the category name into every item row sharing its
        ' sf_id, taking sf_nm_E for English and sf_nm otherwise, so the report shows names in the
        ' chosen language.
        If CheckBox5.Checked = True Then
            If AllUser.Lang = True Then
                strSQL = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm_E from RPT_In_come_by_cat" & _
                     " where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                Conn.Execute(strSQL)
            Else
                strSQL = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm from RPT_In_come_by_cat" & _
                     " where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                Conn.Execute(strSQL)
            End If
            Dim S1 As String
            ' Items are inner-joined to ACC_CODE, so items whose AC_code has no match drop out.
            ' The cross join with the single office row picked by AllUser.Off_Id adds the
            ' letterhead fields to every row, and the ordering by sf_id then AC_code suits
            ' grouping by category.
            S1 = "    SELECT    RPT_In_come_by_cat_item.sf_id,  RPT_In_come_by_cat_item.sf_nm,   RPT_In_come_by_cat_item.AC_code as AC_code_item , " & _
                      " ACC_CODE.Name_L,ACC_CODE.Name_E , RPT_In_come_by_cat_item.amt_dr   , " & _
                     "      RPT_In_come_by_cat_item.amt_cr   , RPT_In_come_by_cat_item.Total_amt   ,RPT_In_come_by_cat_item.Total_amt2   ," & _
                      "     dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                     "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, " & _
                      "   dbo.AP_Office.Off_ProvL,   dbo.AP_Office.Tel, dbo.AP_Office.Fax,  dbo.AP_Office.com_logo" & _
                     "      FROM        RPT_In_come_by_cat_item INNER JOIN      " & _
                      "           ACC_CODE ON RPT_In_come_by_cat_item.AC_code = ACC_CODE.AC_code   " & _
                        "   CROSS JOIN            dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' order by RPT_In_come_by_cat_item.sf_id , RPT_In_come_by_cat_item.AC_code  "
            ' LoadRs fills the shared rs; when it returns no rows, only a message is shown and no
            ' preview opens.
            Call LoadRs(S1, rs)
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", 64, "Check")
            Else
                If AllUser.Lang = True Then
                    ' The English layout's text objects are looked up by name, so each of Text9,
                    ' Text6, Text21, Text12, Text24, Text1, Text5, Text7, Text4, Text3 and Text2
                    ' must exist in that report.
                    Dim rpt As New CrystalReport_Income_by_cat_Item_E
                    Dim fP As New FrmPreview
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
                    ' The title is the chosen heading followed directly by txtNo_id, with no
                    ' separator added.
                    txt.Text = AllUser.Head_RPT & txtNo_id.Text
                    '---Division
                    txt = rpt.ReportDefinition.ReportObjects("Text5")
                    txt.Text = txtSig1.Text

                    txt = rpt.ReportDefinition.ReportObjects("Text7")
                    txt.Text = txtSig2.Text
                    '---Manager
                    txt = rpt.ReportDefinition.ReportObjects("Text4")
                    txt.Text = txtSig3.Text
                    txt = rpt.ReportDefinition.ReportObjects("Text3")
                    txt.Text = txtSig4.Text
                    '---place
                    txt = rpt.ReportDefinition.ReportObjects("Text2")
                    txt.Text = txtplace.Text


                    ' Captions are set before SetDataSource and Refresh. Setting rpt to Nothing
                    ' only drops the local reference, while the viewer still holds the report it
                    ' displays.
                    rpt.SetDataSource(rs)
                    rpt.Refresh()
                    fP.ReportViewer.ReportSource = rpt
                    fP.ReportViewer.DisplayGroupTree = False
                    fP.WindowState = FormWindowState.Maximized
                    fP.Show()
                    rpt = Nothing
                Else
                    ' The local-language layout gets the same name-to-box mapping as the English
                    ' one above, so any change to the mapping must be made in both.
                    Dim rpt As New CrystalReport_Income_by_cat_Item
                    Dim fP As New FrmPreview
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
                    '---Division
                    txt = rpt.ReportDefinition.ReportObjects("Text5")
                    txt.Text = txtSig1.Text

                    txt = rpt.ReportDefinition.ReportObjects("Text7")
                    txt.Text = txtSig2.Text
                    '---Manager
                    txt = rpt.ReportDefinition.ReportObjects("Text4")
                    txt.Text = txtSig3.Text
                    txt = rpt.ReportDefinition.ReportObjects("Text3")
                    txt.Text = txtSig4.Text
                    '---place
                    txt = rpt.ReportDefinition.ReportObjects("Text2")
                    txt.Text = txtplace.Text


                    rpt.SetDataSource(rs)
                    rpt.Refresh()
                    fP.ReportViewer.ReportSource = rpt
                    fP.ReportViewer.DisplayGroupTree = False
                    fP.WindowState = FormWindowState.Maximized
                    fP.Show()
                    rpt = Nothing
                End If

            End If
        Else
            Dim S0 As String
            ' The summary path reads category totals, opening and closing amounts from
            ' RPT_In_come_by_cat, cross-joined with the current office row for the letterhead and
            ' ordered by sf_id.
            S0 = " SELECT  RPT_In_come_by_cat.no, RPT_In_come_by_cat.SF_id, RPT_In_come_by_cat.AC_code, RPT_In_come_by_cat.SF_nm, RPT_In_come_by_cat.SF_nm_E, RPT_In_come_by_cat.Total , RPT_In_come_by_cat.amt   , " & _
                    "   RPT_In_come_by_cat.amt2    , RPT_In_come_by_cat.open_amt  , RPT_In_come_by_cat.close_amt , RPT_In_come_by_cat.Grp ,  dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                    "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo " & _
                    "  FROM         RPT_In_come_by_cat  CROSS JOIN   " & _
                    "      dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' order by RPT_In_come_by_cat.sf_id "
            Call LoadRs(S0, rs)
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", 64, "Check")
            Else
                Dim rpt As New CrystalReport_Financial_Table3
                Dim fP As New FrmPreview
                If chk_kip.Checked = True Then

                Else

                End If

                Dim txt As TextObject

                txt = rpt.ReportDefinition.ReportObjects("Text9")
                txt.Text = txtT1.Text
                txt = rpt.ReportDefinition.ReportObjects("Text6")
                txt.Text = txtT2.Text
                txt = rpt.ReportDefinition.ReportObjects("Text21")
                txt.Text = txtT3.Text
                ' In this layout the txtT4 caption goes into Text11, whereas both item layouts use
                ' Text12.
                txt = rpt.ReportDefinition.ReportObjects("Text11")
                txt.Text = txtT4.Text

                txt = rpt.ReportDefinition.ReportObjects("Text24")
                txt.Text = txtheader1.Text

                txt = rpt.ReportDefinition.ReportObjects("Text1")
                txt.Text = AllUser.Head_RPT & txtNo_id.Text
                '---Division
                txt = rpt.ReportDefinition.ReportObjects("Text5")
                txt.Text = txtSig1.Text

                txt = rpt.ReportDefinition.ReportObjects("Text7")
                txt.Text = txtSig2.Text
                '---Manager
                txt = rpt.ReportDefinition.ReportObjects("Text4")
                txt.Text = txtSig3.Text
                txt = rpt.ReportDefinition.ReportObjects("Text3")
                txt.Text = txtSig4.Text
                '---place
                txt = rpt.ReportDefinition.ReportObjects("Text2")
                txt.Text = txtplace.Text

                ' Binding, refresh and preview follow the same order as the item-level reports.
                rpt.SetDataSource(rs)
                rpt.Refresh()
                fP.ReportViewer.ReportSource = rpt
                fP.ReportViewer.DisplayGroupTree = False
                fP.WindowState = FormWindowState.Maximized
                fP.Show()
                rpt = Nothing
            End If

        End If
    End Sub

End Class
