' Builds a yearly balance report for the offices ticked in grid FG1 and shows it in a FrmPreview
' window. Button3_Click first clears and then sets the Ck flag in AP_Office for each ticked row.
' It then sets the shared Sql, S_code and Open_code fields and calls SUM_OPENSUPP, and RPT_Barande
' is read after that call. In group mode it also summarises RPT_Barande by ACC_CODE.H1 into
' RPT_Barande_S and copies the grand totals back onto every RPT_Barande row. The final query loads
' rs, and the radio buttons and Lang decide which Crystal report class receives rs and the form's
' header and signature text.
Imports ADODB
Partial Public Class FrmRpt_Barnce_Yearly
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs every step against the shared Conn in a fixed order: ADD_Header and RateSetting, then
    ''' office marking, then SUM_OPENSUPP, then the optional grouping, and only then the report
    ''' query. The order matters because each later step reads tables that an earlier step writes.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ADD_Header()
        RateSetting()
        ' Clears the Ck mark on every office first, so offices ticked in an earlier run do not
        ' stay selected; the loop below only ever sets Ck to 1.
        Dim SqlUp As String = "UPDATE AP_Office Set Ck=0"
        Conn.Execute(SqlUp)
        Dim i As Integer
        ' Walks every grid row from index 0. Any row whose column 0 holds something other than the
        ' text "0" counts as ticked, and column 1 holds the office id prefix to match.
        For i = 0 To FG1.Rows - 1
            If FG1.TextMatrix(i, 0) <> "0" Then
                ' Matches offices by prefix: the left part of off_id, cut to the length of the
                ' grid value, must be both at least and at most that value, which amounts to
                ' equality. For grid text "01", Len gives 2, so off_id "0105" yields "01" and is
                ' marked, while "0205" yields "02" and is not. Single quotes in the value are
                ' doubled before it goes into the SQL text.
                Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')>='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "' and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')<='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "'   "
                ' The 1=1 lets Office_code be appended with its leading and. Each ticked row runs
                ' its own UPDATE, so marks accumulate across rows and overlapping prefixes simply
                ' mark the same office again.
                Dim SqlStr As String = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " & Office_code & ""
                Conn.Execute(SqlStr)
            End If
        Next i
        ' Holds a condition on ck='1', which only selects the intended offices once the marking
        ' loop above has finished. It is set together with the cleared S_code and Open_code just
        ' before SUM_OPENSUPP is called.
        Sql = "and AP_Office.ck='1'   "
        S_code = ""
        Open_code = ""
        Call SUM_OPENSUPP()

        Dim r As String
        ' Everything up to the matching End If runs only when the group option is chosen,
        ' including the net-side and copy-back statements that are indented less. Other report
        ' types read RPT_Barande as SUM_OPENSUPP left it.
        If Rdo_barance_Group.Checked = True Then

            ' Empties RPT_Barande_S so that rows from a previous run are not added into the totals
            ' below.
            r = " delete RPT_Barande_S "

            Conn.Execute(r)

            ' Adds one row per ACC_CODE.H1 value, summing the opening, movement and closing
            ' amounts of all RPT_Barande accounts under it. Accounts with no match in ACC_CODE
            ' drop out through the inner join. These rows get lck 0, which marks them as the
            ' working rows deleted later.
            r = " insert into  RPT_Barande_S (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                " select H1, SUM(open_amt_dr),SUM(open_amt_cr),  " & _
                " SUM(amt_dr),SUM(amt_cr),    " & _
                " SUM(close_amt_dr),SUM(close_amt_cr),0 " & _
                "  from RPT_Barande  INNER JOIN  " & _
                "         ACC_CODE ON RPT_Barande.ac_code = ACC_CODE.AC_CODE " & _
                " group by H1  "


            Conn.Execute(r)

            ' The S_ columns are not filled by the insert, so they start null; setting them to 0
            ' means the side that the next batch leaves untouched holds 0 rather than null. The
            ' amounts also become 0 where SUM found only nulls. All the UPDATE statements go to
            ' the server in one Execute as a single batch.
            r = " " & _
            " update RPT_Barande_S set S_open_amt_dr =0 where  S_open_amt_dr is null " & _
                   " update RPT_Barande_S set S_open_amt_cr =0 where  S_open_amt_cr is null " & _
                   " update RPT_Barande_S set amt_dr =0 where  amt_dr is null   " & _
                   " update RPT_Barande_S set amt_cr =0 where  amt_cr is null  " & _
                   " update RPT_Barande_S set S_amt_dr =0 where  S_amt_dr is null   " & _
                   " update RPT_Barande_S set S_amt_cr =0 where  S_amt_cr is null  "

            Conn.Execute(r)

        ' Puts each group's net balance on one side. With open_amt_dr 500 and open_amt_cr 200,
        ' S_open_amt_dr becomes 300 and S_open_amt_cr stays 0, because 200-500 is negative. The
        ' closing side adds the movement: with amt_dr 100 and amt_cr 50, (500+100)-(200+50) gives
        ' S_amt_dr 350. When both sides are equal, both conditions hold and both columns become 0.
        r = " update RPT_Barande_S set S_open_amt_dr = open_amt_dr-open_amt_cr where open_amt_dr-open_amt_cr>=0 " & _
        " update RPT_Barande_S set S_open_amt_cr = open_amt_cr-open_amt_dr where open_amt_cr-open_amt_dr>=0 " & _
        " update RPT_Barande_S set S_amt_dr =(open_amt_dr+amt_dr)- (open_amt_cr+amt_cr)  where (open_amt_dr+amt_dr)- (open_amt_cr+amt_cr)>=0 " & _
        " update RPT_Barande_S set S_amt_cr = (open_amt_cr+amt_cr)- (open_amt_dr+amt_dr) where  (open_amt_cr+amt_cr)- (open_amt_dr+amt_dr)>=0 "

            Conn.Execute(r)


            ' Appends a single total row marked lck 1 that sums the net columns of all group rows;
            ' its other columns are left null.
            r = " insert into RPT_Barande_s (S_open_amt_dr,S_open_amt_cr,S_amt_dr,S_amt_cr,lck) " & _
                "   select SUM (S_open_amt_dr),SUM (S_open_amt_cr),   " & _
                " SUM (S_amt_dr),SUM (S_amt_cr)  ,1   " & _
                " from RPT_Barande_s "

            Conn.Execute(r)


            ' Removes the group rows and leaves only the total row. The copy-back statements below
            ' depend on RPT_Barande_S holding exactly this one row.
            r = " delete RPT_Barande_S where lck=0 "

            Conn.Execute(r)

        ' Turns the nulls in the total row into 0, since the insert above left amt_dr and amt_cr
        ' empty.
        r = " " & _
            " update RPT_Barande_S set S_open_amt_dr =0 where  S_open_amt_dr is null " & _
                   " update RPT_Barande_S set S_open_amt_cr =0 where  S_open_amt_cr is null " & _
                   " update RPT_Barande_S set amt_dr =0 where  amt_dr is null   " & _
                   " update RPT_Barande_S set amt_cr =0 where  amt_cr is null  "

        Conn.Execute(r)


        ' Has no join condition, so every RPT_Barande row takes its value from the one remaining
        ' RPT_Barande_S row. Each account row then carries the grand net totals, one column per
        ' statement here and in the three that follow.
        r = " update RPT_Barande set S_open_amt_dr =  RPT_Barande_S.S_open_amt_dr from RPT_Barande_S " & _
                     " "

            Conn.Execute(r)


            r = " update RPT_Barande set S_open_amt_cr =  RPT_Barande_S.S_open_amt_cr from RPT_Barande_S " & _
                     " "

            Conn.Execute(r)


            r = " update RPT_Barande set S_amt_dr =  RPT_Barande_S.S_amt_dr from RPT_Barande_S " & _
                     " "

            Conn.Execute(r)


            r = " update RPT_Barande set S_amt_cr =  RPT_Barande_S.S_amt_cr from RPT_Barande_S " & _
                     " "

            Conn.Execute(r)

        End If

        Dim StrTmp As String
        ' Reads the report rows: each RPT_Barande account joined to ACC_CODE for its H1 group and
        ' names. The office named by Off_Id is cross joined, so its name, address, phone and fax
        ' repeat on every row. Off_Id is separate from the Ck marks, so the header office need not
        ' be one of the ticked ones. Accounts whose opening and movement amounts add to 0 are left
        ' out, and rows come back in ac_code order.
        StrTmp = " SELECT   RPT_Barande.S_open_amt_dr, RPT_Barande.s_open_amt_cr,RPT_Barande.S_amt_dr,RPT_Barande.S_amt_cr," & _
                 " RPT_Barande.ac_code, RPT_Barande.ac_name, RPT_Barande.open_amt_dr  , RPT_Barande.open_amt_cr  , " & _
                 "RPT_Barande.amt_dr , RPT_Barande.amt_cr , " & _
                 "RPT_Barande.close_amt_dr ,  RPT_Barande.close_amt_cr  ,ACC_CODE.H1 ,ACC_CODE.H1_Nm , Acc_Code.Name_L ,Acc_Code.Name_E," & _
                 "dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,  " & _
                 "    dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax ," & _
                 "dbo.AP_Office.off_nmE, dbo.AP_Office.off_NoE, dbo.AP_Office.off_StrtE   " & _
                 " FROM       RPT_Barande INNER JOIN        ACC_CODE ON RPT_Barande.ac_code = ACC_CODE.AC_CODE  " & _
                 "CROSS JOIN       dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(Off_Id, "'", "''") & "'" & _
                 " and RPT_Barande.open_amt_dr+ " & _
                 " RPT_Barande.open_amt_cr+ " & _
                 " RPT_Barande.amt_dr+ " & _
                 "RPT_Barande.amt_cr >0 " & _
                 " order by  RPT_Barande.ac_code "


        ' LoadRs fills the shared rs, which every report branch below uses as its data source.
        LoadRs(StrTmp, rs)
        ' With no rows, the user sees a message and no report opens; the work tables keep what the
        ' steps above wrote.
        If rs.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        Else

            ' Rdo_kip picks among the main report layouts. When it is not checked, the USD layout
            ' is used whatever the other options are.
            If Rdo_kip.Checked = True Then
                ' Lang set to True selects the _E report classes, which offer only the in-pay and
                ' yearly layouts.
                If Lang = True Then
                    ' Every branch fills the same seven named text objects, so each report class
                    ' used here must define Text14, Text2, Text45, Text46, Text47, Text18 and
                    ' Text48.
                    If Rdo_barance_in_pay_after.Checked = True Then
                        Dim Rpt As New CrystalReport_Barance_in_pay_E
                        Dim Str As New FrmPreview()
                        Dim rptTxt As CrystalDecisions.CrystalReports.Engine.TextObject
                        ' Text14 takes the number, Text2 the header, Text45 to Text47 and Text18
                        ' the four signature boxes, and Text48 the place. ReportObjects finds each
                        ' one by its name.
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text14")
                        rptTxt.Text = txtNo_id.Text
                        '----

                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text2")
                        rptTxt.Text = txtheader1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text45")
                        rptTxt.Text = txtSig1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text46")
                        rptTxt.Text = txtSig2.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text47")
                        rptTxt.Text = txtSig3.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text18")
                        rptTxt.Text = txtSig4.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text48")
                        rptTxt.Text = txtplace.Text
                        '----
                        With Rpt
                            ' The data source is attached before Refresh. The report is then
                            ' handed to the preview form's viewer, with the group tree hidden and
                            ' the window maximised.
                            .SetDataSource(rs)
                            .Refresh()
                            Str.ReportViewer.ReportSource = Rpt
                            Str.ReportViewer.DisplayGroupTree = False
                            Str.WindowState = FormWindowState.Maximized
                            Str.Show()

                        End With
                        ' Only the local variable is cleared; the preview form's viewer still
                        ' holds the report, so it stays on screen.
                        Rpt = Nothing
                    ElseIf Rdo_barance_in_pay_Befor.Checked = True Then
                        Dim Rpt As New CrystalReport_Barance_in_pay_E
                        Dim Str As New FrmPreview()
                        Dim rptTxt As CrystalDecisions.CrystalReports.Engine.TextObject
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text14")
                        rptTxt.Text = txtNo_id.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text2")
                        rptTxt.Text = txtheader1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text45")
                        rptTxt.Text = txtSig1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text46")
                        rptTxt.Text = txtSig2.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text47")
                        rptTxt.Text = txtSig3.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text18")
                        rptTxt.Text = txtSig4.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text48")
                        rptTxt.Text = txtplace.Text
                        '----
                        With Rpt
                            .SetDataSource(rs)
                            .Refresh()
                            Str.ReportViewer.ReportSource = Rpt
                            Str.ReportViewer.DisplayGroupTree = False
                            Str.WindowState = FormWindowState.Maximized
                            Str.Show()

                        End With
                        Rpt = Nothing
                    Else

                        ' Any other option under Lang, including normal, group and book, falls
                        ' back to the yearly _E layout.
                        Dim Rpt As New CrystalReport_Barance_yearly_E
                        Dim Str As New FrmPreview()
                        Dim rptTxt As CrystalDecisions.CrystalReports.Engine.TextObject
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text14")
                        rptTxt.Text = txtNo_id.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text2")
                        rptTxt.Text = txtheader1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text45")
                        rptTxt.Text = txtSig1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text46")
                        rptTxt.Text = txtSig2.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text47")
                        rptTxt.Text = txtSig3.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text18")
                        rptTxt.Text = txtSig4.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text48")
                        rptTxt.Text = txtplace.Text
                        '----
                        With Rpt
                            .SetDataSource(rs)
                            .Refresh()
                            Str.ReportViewer.ReportSource = Rpt
                            Str.ReportViewer.DisplayGroupTree = False
                            Str.WindowState = FormWindowState.Maximized
                            Str.Show()

                        End With
                        Rpt = Nothing
                    End If
                Else
                    ' When Lang is False, both in-pay options again share one class,
                    ' CrystalReport_Barance_in_pay.
                    If Rdo_barance_in_pay_after.Checked = True Then
                        Dim Rpt As New CrystalReport_Barance_in_pay
                        Dim Str As New FrmPreview()
                        Dim rptTxt As CrystalDecisions.CrystalReports.Engine.TextObject
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text14")
                        rptTxt.Text = txtNo_id.Text
                        '----

                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text2")
                        rptTxt.Text = txtheader1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text45")
                        rptTxt.Text = txtSig1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text46")
                        rptTxt.Text = txtSig2.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text47")
                        rptTxt.Text = txtSig3.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text18")
                        rptTxt.Text = txtSig4.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text48")
                        rptTxt.Text = txtplace.Text
                        '----
                        With Rpt
                            .SetDataSource(rs)
                            .Refresh()
                            Str.ReportViewer.ReportSource = Rpt
                            Str.ReportViewer.DisplayGroupTree = False
                            Str.WindowState = FormWindowState.Maximized
                            Str.Show()

                        End With
                        Rpt = Nothing
                    ElseIf Rdo_barance_in_pay_Befor.Checked = True Then
                        Dim Rpt As New CrystalReport_Barance_in_pay
                        Dim Str As New FrmPreview()
                        Dim rptTxt As CrystalDecisions.CrystalReports.Engine.TextObject
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text14")
                        rptTxt.Text = txtNo_id.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text2")
                        rptTxt.Text = txtheader1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text45")
                        rptTxt.Text = txtSig1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text46")
                        rptTxt.Text = txtSig2.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text47")
                        rptTxt.Text = txtSig3.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text18")
                        rptTxt.Text = txtSig4.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text48")
                        rptTxt.Text = txtplace.Text
                        '----
                        With Rpt
                            .SetDataSource(rs)
                            .Refresh()
                            Str.ReportViewer.ReportSource = Rpt
                            Str.ReportViewer.DisplayGroupTree = False
                            Str.WindowState = FormWindowState.Maximized
                            Str.Show()

                        End With
                        Rpt = Nothing
                    ElseIf Rdo_barance_normal.Checked = True Then
                        Dim Rpt As New CrystalReport_Barance_Yearly
                        Dim Str As New FrmPreview()
                        Dim rptTxt As CrystalDecisions.CrystalReports.Engine.TextObject
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text14")
                        rptTxt.Text = txtNo_id.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text2")
                        rptTxt.Text = txtheader1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text45")
                        rptTxt.Text = txtSig1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text46")
                        rptTxt.Text = txtSig2.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text47")
                        rptTxt.Text = txtSig3.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text18")
                        rptTxt.Text = txtSig4.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text48")
                        rptTxt.Text = txtplace.Text
                        '----
                        With Rpt
                            .SetDataSource(rs)
                            .Refresh()
                            Str.ReportViewer.ReportSource = Rpt
                            Str.ReportViewer.DisplayGroupTree = False
                            Str.WindowState = FormWindowState.Maximized
                            Str.Show()

                        End With
                        Rpt = Nothing
                    ElseIf Rdo_barance_Group.Checked = True Then

                        ' Only the group option runs the grouping step, so only here have the S_
                        ' columns just been filled with the grand totals.
                        Dim Rpt As New CrystalReport_Barance_Grp
                        Dim Str As New FrmPreview()
                        Dim rptTxt As CrystalDecisions.CrystalReports.Engine.TextObject
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text14")
                        rptTxt.Text = txtNo_id.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text2")
                        rptTxt.Text = txtheader1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text45")
                        rptTxt.Text = txtSig1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text46")
                        rptTxt.Text = txtSig2.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text47")
                        rptTxt.Text = txtSig3.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text18")
                        rptTxt.Text = txtSig4.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text48")
                        rptTxt.Text = txtplace.Text
                        '----
                        With Rpt
                            .SetDataSource(rs)
                            .Refresh()
                            Str.ReportViewer.ReportSource = Rpt
                            Str.ReportViewer.DisplayGroupTree = False
                            Str.WindowState = FormWindowState.Maximized
                            Str.Show()

                        End With
                        Rpt = Nothing

                    Else
                        ' When none of the other options is checked, the book layout is used.
                        Dim Rpt As New CrystalReport_Barance_Book
                        Dim Str As New FrmPreview()
                        Dim rptTxt As CrystalDecisions.CrystalReports.Engine.TextObject
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text14")
                        rptTxt.Text = txtNo_id.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text2")
                        rptTxt.Text = txtheader1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text45")
                        rptTxt.Text = txtSig1.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text46")
                        rptTxt.Text = txtSig2.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text47")
                        rptTxt.Text = txtSig3.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text18")
                        rptTxt.Text = txtSig4.Text
                        '----
                        rptTxt = Rpt.ReportDefinition.ReportObjects("Text48")
                        rptTxt.Text = txtplace.Text
                        '----
                        With Rpt
                            .SetDataSource(rs)
                            .Refresh()
                            Str.ReportViewer.ReportSource = Rpt
                            Str.ReportViewer.DisplayGroupTree = False
                            Str.WindowState = FormWindowState.Maximized
                            Str.Show()

                        End With
                        Rpt = Nothing
                    End If
                End If
            Else
                ' The USD layout is used for both values of Lang and ignores the layout options.
                Dim Rpt As New CrystalReport_Barance_USD
                Dim Str As New FrmPreview()
                Dim rptTxt As CrystalDecisions.CrystalReports.Engine.TextObject
                rptTxt = Rpt.ReportDefinition.ReportObjects("Text14")
                rptTxt.Text = txtNo_id.Text
                '----
                rptTxt = Rpt.ReportDefinition.ReportObjects("Text2")
                rptTxt.Text = txtheader1.Text
                '----
                rptTxt = Rpt.ReportDefinition.ReportObjects("Text45")
                rptTxt.Text = txtSig1.Text
                '----
                rptTxt = Rpt.ReportDefinition.ReportObjects("Text46")
                rptTxt.Text = txtSig2.Text
                '----
                rptTxt = Rpt.ReportDefinition.ReportObjects("Text47")
                rptTxt.Text = txtSig3.Text
                '----
                rptTxt = Rpt.ReportDefinition.ReportObjects("Text18")
                rptTxt.Text = txtSig4.Text
                '----
                rptTxt = Rpt.ReportDefinition.ReportObjects("Text48")
                rptTxt.Text = txtplace.Text
                '----
                With Rpt
                    .SetDataSource(rs)
                    .Refresh()
                    Str.ReportViewer.ReportSource = Rpt
                    Str.ReportViewer.DisplayGroupTree = False
                    Str.WindowState = FormWindowState.Maximized
                    Str.Show()

                End With
                Rpt = Nothing

            End If
        End If
    End Sub


End Class
