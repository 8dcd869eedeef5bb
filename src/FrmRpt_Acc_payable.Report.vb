' Builds and previews an accounts-payable report for the offices ticked in the FG1 grid.
' Button3_Click resets and sets the Ck flag on AP_Office rows and fills shared variables (Sql,
' S_code, Open_code, Office_code, Head_RPT) before calling SUM_OPENSUPP. It then sets period
' captions by language and option, loads a recordset into rs from a detail or a summary report
' table, writes captions into named Crystal Reports text objects and shows the report in a
' maximized FrmPreview. Inst copies bills and payments for the dpFromDate–dpToDate range into
' RPT_OPEN_SUPP, and loaddate derives that range from the month and year pickers.
Partial Public Class FrmRpt_Acc_payable
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CloseFrom runs before Me.Close, so its work happens while the form and its controls still
    ''' exist.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call CloseFrom()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only delegates to UPDATE_Edit_Header; Button3_Click calls it first, before rates are set or
    ''' any report table is filled.
    ''' </summary>
    Private Sub ADD_Header()
        Call UPDATE_Edit_Header()
    End Sub

    ''' <summary>
    ''' Sets the range to one whole calendar month. For February, the from-date is the 1st; adding a
    ''' month gives 1 March and subtracting a day gives the last day of February, 28 or 29 depending
    ''' on the year, with no month-length table needed.
    ''' </summary>
    Private Sub loaddate()

        ' The from-date is built as text from "01", the month picker text and the year picker
        ' text, so it parses correctly only when that order matches the control's date format; the
        ' next two lines read dpFromDate.Value, so this must run first.
        Me.dpFromDate.Text = "01" & "/" & Me.dpMonth.Text & "/" & Me.dpYear.Text
        Me.dpToDate.Value = DateAdd(DateInterval.Month, 1, Me.dpFromDate.Value)
        Me.dpToDate.Value = DateAdd(DateInterval.Day, -1, Me.dpToDate.Value)

    End Sub

    ''' <summary>
    ''' Runs six INSERT…SELECT statements into RPT_OPEN_SUPP, one per source table and currency
    ''' (LAK, THB, USD); rows in any other currency are not copied. Nothing is deleted first, so
    ''' each call adds another set of rows.
    ''' </summary>
    Private Sub Inst()

        Dim str As String
        Dim str1 As String
        Dim str2 As String
        Dim str3 As String
        Dim str4 As String
        Dim str5 As String

        ' Each bill amount goes only into the column for its own currency (here Bill_AMT_LAK),
        ' leaving the other amount columns unset on that row. BETWEEN includes both the from-date
        ' and the to-date.
        str = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
 " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
 " FROM  dbo.Stock_in  where 1=1" & _
" AND  Stock_in.Curr='LAK' " & _
" AND   Stock_in.Bill_Dt" & _
"   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "


        Conn.Execute(str)

        str1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
" SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
" FROM  dbo.Stock_in  where 1=1" & _
" AND  Stock_in.Curr='THB' " & _
" AND   Stock_in.Bill_Dt" & _
"   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "

        Conn.Execute(str1)

        str2 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
" SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
" FROM  dbo.Stock_in  where 1=1" & _
" AND  Stock_in.Curr='USD' " & _
" AND   Stock_in.Bill_Dt" & _
"   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'"

        Conn.Execute(str2)

        ' Payment rows map Lft_no to Bill_Plaid, Lft_Dt to Dt_Plaid and Paid_All to the currency's
        ' PAY_AMT column; the bill columns stay unset, so bills and payments for one supplier end
        ' up as separate rows.
        str3 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
 " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
 " FROM  dbo.Bill_paid_SuppNEW  where 1=1" & _
" AND  Bill_paid_SuppNEW.Curr='LAK' " & _
" AND   Bill_paid_SuppNEW.Lft_Dt" & _
"   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "

        Conn.Execute(str3)

        str4 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
 " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
" FROM  dbo.Bill_paid_SuppNEW  where 1=1" & _
" AND  Bill_paid_SuppNEW.Curr='THB' " & _
" AND   Bill_paid_SuppNEW.Lft_Dt" & _
"   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "

        Conn.Execute(str4)

        str5 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
 " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
 " FROM  dbo.Bill_paid_SuppNEW  where 1=1" & _
" AND  Bill_paid_SuppNEW.Curr='USD' " & _
" AND   Bill_paid_SuppNEW.Lft_Dt" & _
"   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "

        Conn.Execute(str5)
    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim SF_In As String
        Dim str2 As String
        Dim Mydate As Integer
        Dim SF_str As String

        ' Header update and rate setup run before any office flag or report table is touched.
        Call ADD_Header()
        Call RateSetting()
        ' Clears every office's flag first, so only offices selected in this run end up with Ck=1.
        Conn.Execute("UPDATE AP_Office Set Ck=0")

        ' Each FG1 row whose column 0 is not "0" counts as selected; column 1 holds an office code
        ' prefix.
        For X As Integer = 0 To FG1.Rows - 1
            If FG1.TextMatrix(X, 0) <> "0" Then

                ' Comparing left(off_id, n) with >= and <= against the same code amounts to
                ' equality, where n is the code's length. Code "01" (n=2) matches "010101" and
                ' "01020304" but not "0101", because only ids of length 6 or 8 qualify. Single
                ' quotes in the code are doubled.
                Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(X, 1)) & "')>='" & Replace(FG1.TextMatrix(X, 1), "'", "''") & "' and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(X, 1)) & "')<='" & Replace(FG1.TextMatrix(X, 1), "'", "''") & "' and  (len(AP_Office.off_id)=6 or len(AP_Office.off_id)=8)   "

                str2 = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " & Office_code & ""

                Conn.Execute(str2)

            End If
        Next

        ' Filter clause for flagged offices, set together with the cleared codes before
        ' SUM_OPENSUPP is called.
        Sql = "and AP_Office.ck='1'   "

        S_code = ""

        Open_code = ""

        ' Lang True gives English captions, otherwise Lao. txtT1–txtT4 become report captions. The
        ' Opt6month and OptMonth_to_month branches change nothing, so earlier caption text is
        ' kept.
        If Lang = True Then
            If OptMonth.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                ' The previous period is the month before dpMonth, shown as MM/yyyy.
                txtT4.Text = "To " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")
            ElseIf OptGrp.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = ""
                txtT3.Text = "Previous"
                txtT4.Text = ""
            ElseIf Opt6month.Checked = True Then


            ElseIf OptMonth_to_month.Checked = True Then

            Else

                ' Fallback yearly case: the previous-year caption is DT_year1's year minus one,
                ' and the Integer is converted to text when assigned.
                Mydate = Year(DT_year1.Value) - 1

                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                txtT4.Text = Mydate
            End If
        Else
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

                Mydate = Year(DT_year1.Value) - 1

                txtT1.Text = "ປີນີ້ ປິດບັນຊີ ວັນທີ:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ປີຜ່ານມາ"
                txtT4.Text = Mydate
            End If
        End If

        ' Runs only after the office flags, Sql and the period captions are in place.
        Call SUM_OPENSUPP()


        ' Index 0 means no heading. In English, indexes 1 and 2 map to fixed text and any higher
        ' index keeps the previous Head_RPT value. In Lao, the combo's own text is used.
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

        ' CheckBox5 chooses the per-item detail report; otherwise the summary report built from
        ' RPT_In_come_by_cat is shown.
        If CheckBox5.Checked = True Then

            If Lang = True Then
                ' Copies the category name in the chosen language into the item table, because the
                ' detail query reads only sf_nm.
                str2 = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm_E from RPT_In_come_by_cat where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                Conn.Execute(str2)
            Else
                str2 = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm from RPT_In_come_by_cat where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                Conn.Execute(str2)
            End If

            ' The CROSS JOIN with AP_Office, filtered to one off_id, repeats that office's address
            ' and logo on every item row. If Off_Id matches no office, the result is empty and the
            ' "Data empty" message follows.
            SF_In = "    SELECT    RPT_In_come_by_cat_item.sf_id,  RPT_In_come_by_cat_item.sf_nm,   RPT_In_come_by_cat_item.AC_code as AC_code_item , " & _
                     " ACC_CODE.Name_L,ACC_CODE.Name_E , RPT_In_come_by_cat_item.amt_dr   ,       RPT_In_come_by_cat_item.amt_cr   , RPT_In_come_by_cat_item.Total_amt   ,RPT_In_come_by_cat_item.Total_amt2   , " & _
                    "    dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL,  " & _
                    "  dbo.AP_Office.Off_ProvL,   dbo.AP_Office.Tel, dbo.AP_Office.Fax,  dbo.AP_Office.com_logo   " & _
                     "   FROM        RPT_In_come_by_cat_item INNER JOIN " & _
                     "                ACC_CODE ON RPT_In_come_by_cat_item.AC_code = ACC_CODE.AC_code      CROSS JOIN            dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(Off_Id, "'", "''") & "' order by RPT_In_come_by_cat_item.sf_id , RPT_In_come_by_cat_item.AC_code  "

            LoadRs(SF_In, rs)

            ' An empty result stops here with a message, and no preview form is created.
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", vbInformation, "Check")
                Exit Sub
            End If

            If Lang = True Then
                ' This and the Lao branch differ only in the report class; both address text
                ' objects by name, so the names Text9, Text6, Text21 and so on must exist in the
                ' report design.
                Dim myReport As New CrystalReport_Income_by_cat_Item_E
                Dim frmP As New FrmPreview

                Dim crTextObjectReport As CrystalDecisions.CrystalReports.Engine.TextObject
                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text9"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtT1.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text6"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtT2.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text21"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtT3.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text12"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtT4.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text24"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtheader1.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text1"), CrystalDecisions.CrystalReports.Engine.TextObject)
                ' The report title is the adjustment heading joined directly to the document
                ' number, with no separator.
                crTextObjectReport.Text = Head_RPT & txtNo_id.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text5"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtSig1.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text7"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtSig2.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text4"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtSig3.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text3"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtSig4.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text2"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtplace.Text

                ' Captions are set before the data source is attached and the report refreshed;
                ' the viewer then renders from rs.
                myReport.SetDataSource(rs)
                myReport.Refresh()
                frmP.ReportViewer.ReportSource = myReport
                frmP.ReportViewer.DisplayGroupTree = False
                frmP.WindowState = FormWindowState.Maximized

                frmP.Show()
                ' Clearing the local variable does not release the report, because the preview
                ' form's viewer still holds it.
                myReport = Nothing
            Else


                ' Lao layout, filled with the same object names and captions as the English
                ' branch.
                Dim myReport As New CrystalReport_Income_by_cat_Item
                Dim frmP As New FrmPreview

                Dim crTextObjectReport As CrystalDecisions.CrystalReports.Engine.TextObject
                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text9"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtT1.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text6"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtT2.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text21"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtT3.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text12"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtT4.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text24"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtheader1.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text1"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = Head_RPT & txtNo_id.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text5"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtSig1.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text7"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtSig2.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text4"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtSig3.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text3"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtSig4.Text

                crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text2"), CrystalDecisions.CrystalReports.Engine.TextObject)
                crTextObjectReport.Text = txtplace.Text

                myReport.SetDataSource(rs)
                myReport.Refresh()
                frmP.ReportViewer.ReportSource = myReport
                frmP.ReportViewer.DisplayGroupTree = False
                frmP.WindowState = FormWindowState.Maximized

                frmP.Show()
                myReport = Nothing
            End If

        Else

            ' Summary rows come from RPT_In_come_by_cat with the office header columns attached,
            ' ordered by sf_id.
            SF_str = " SELECT  RPT_In_come_by_cat.no, RPT_In_come_by_cat.SF_id, RPT_In_come_by_cat.AC_code, RPT_In_come_by_cat.SF_nm, RPT_In_come_by_cat.SF_nm_E, RPT_In_come_by_cat.Total" & _
            " , RPT_In_come_by_cat.amt   ,    RPT_In_come_by_cat.amt2    , RPT_In_come_by_cat.open_amt  , RPT_In_come_by_cat.close_amt , RPT_In_come_by_cat.Grp , " & _
                   " dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL," & _
                   " dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel," & _
                   " dbo.AP_Office.Fax, dbo.AP_Office.com_logo   FROM         RPT_In_come_by_cat " & _
                   " CROSS JOIN         dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(Off_Id, "'", "''") & "' order by RPT_In_come_by_cat.sf_id "

            LoadRs(SF_str, rs)

            If rs.RecordCount = 0 Then
                MsgBox("Data empty", vbInformation, "Check")
                Exit Sub
            End If

            ' One report class serves both languages here; only the Text9 and Text6 period
            ' captions are written, so txtT3 and txtT4 are not shown.
            Dim myReport As New CrystalReport_Acc_payable
            Dim frmP As New FrmPreview

            Dim crTextObjectReport As CrystalDecisions.CrystalReports.Engine.TextObject
            crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text9"), CrystalDecisions.CrystalReports.Engine.TextObject)
            crTextObjectReport.Text = txtT1.Text

            crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text6"), CrystalDecisions.CrystalReports.Engine.TextObject)
            crTextObjectReport.Text = txtT2.Text

            crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text24"), CrystalDecisions.CrystalReports.Engine.TextObject)
            crTextObjectReport.Text = txtheader1.Text


            crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text1"), CrystalDecisions.CrystalReports.Engine.TextObject)
            crTextObjectReport.Text = Head_RPT & txtNo_id.Text

            crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text5"), CrystalDecisions.CrystalReports.Engine.TextObject)
            crTextObjectReport.Text = txtSig1.Text

            crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text7"), CrystalDecisions.CrystalReports.Engine.TextObject)
            crTextObjectReport.Text = txtSig2.Text

            crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text4"), CrystalDecisions.CrystalReports.Engine.TextObject)
            crTextObjectReport.Text = txtSig3.Text

            crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text3"), CrystalDecisions.CrystalReports.Engine.TextObject)
            crTextObjectReport.Text = txtSig4.Text

            crTextObjectReport = CType(myReport.ReportDefinition.ReportObjects("Text2"), CrystalDecisions.CrystalReports.Engine.TextObject)
            crTextObjectReport.Text = txtplace.Text

            myReport.SetDataSource(rs)
            myReport.Refresh()
            frmP.ReportViewer.ReportSource = myReport
            frmP.ReportViewer.DisplayGroupTree = False
            frmP.WindowState = FormWindowState.Maximized

            frmP.Show()
            myReport = Nothing
        End If

    End Sub
End Class
