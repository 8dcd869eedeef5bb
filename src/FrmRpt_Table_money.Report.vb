' Builds a KPI money-table report from the KPI_Table work table each time Button3 is clicked, and
' opens it in a preview window. The handler first resets the table's amount and plan columns. It
' then runs a summing routine chosen by the period options and reads every KPI row, joined with
' the current user's office details, into rs. From that recordset it picks one of five Crystal
' Reports layouts using Rdo_kip, AllUser.Lang and CheckBox5, fills the layout's named text objects
' from the form's text boxes, and shows it maximized in a new FrmPreview. The query runs after the
' reset and the summing, so the report shows whatever those steps leave in KPI_Table.
Partial Public Class FrmRpt_Table_money
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs the whole report flow in one pass on the UI thread, so the form does not respond until
    ''' the preview window is shown. Nothing is returned; the results are the updated KPI_Table
    ''' rows, the reloaded rs and a new preview form.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' ADD_Header runs before the reset below, so any value it leaves in amt or the four plan
        ' columns of KPI_Table is set back to zero on the next statement.
        Call ADD_Header()

        ' The UPDATE has no WHERE clause, so it zeroes amt and all four plan columns on every
        ' KPI_Table row and gives each run a clean base. For example, a row left with amt 500 by
        ' an earlier click starts again at 0 before the period summing runs.
        Conn.Execute(" update  KPI_Table set amt=0, amt_plan_this_year=0 , amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0  ")
        ' The period options choose the summing routine: OptMonth calls SUM_Month and OptYear
        ' calls SUM_OPENSUPP. OptGrp calls nothing, so in that case the amount columns keep the
        ' zeros just written; the same holds when no option is checked.
        If OptMonth.Checked = True Then
            Call SUM_Month()
        ElseIf OptGrp.Checked = True Then
        ElseIf OptYear.Checked = True Then
            Call SUM_OPENSUPP()

        End If


        Dim strSql As String
        ' The CROSS JOIN pairs every KPI_Table row with each AP_Office row that passes the off_id
        ' filter. One matching office therefore adds its name, the L- and E-suffixed address
        ' parts, phone, fax and logo to every KPI row. If no office has the user's Off_Id, the
        ' result is empty even when KPI_Table holds rows, and the message below is shown. Rows are
        ' ordered by K_id, which is the order the report receives them.
        strSql = " SELECT      KPI_Table.*,   dbo.AP_Office.off_nm, " & _
                           " dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                           "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, " & _
                           "AP_Office.off_StrtE, dbo.AP_Office.off_NoE, " & _
                           "     dbo.AP_Office.off_VillageE, dbo.AP_Office.Off_DistE, dbo.AP_Office.Off_ProvE, " & _
                           "dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo " & _
                           "  FROM         KPI_Table  CROSS JOIN      " & _
                           "   dbo.AP_Office    where 1=1  " & _
                           "  and  AP_Office.off_id='" & AllUser.Off_Id & "' order by  KPI_Table.K_id  "
        ' rs is declared outside this handler and is passed to LoadRs with the query text; the
        ' next statement reads rs.RecordCount, so this code relies on LoadRs leaving rs open on
        ' this query.
        Call LoadRs(strSql, rs)
        ' A record count of zero stops here with a message box and opens no preview; any other
        ' count goes on to build a report.
        If rs.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
        Else
            ' Rdo_kip chooses between the four KIP table layouts, selected further by AllUser.Lang
            ' and CheckBox5, and the single income-by-detail layout in the outer Else.
            If Rdo_kip.Checked = True Then
                ' With AllUser.Lang True the _E layouts are used. They fill four year captions and
                ' no period labels, whereas the Lang False layouts fill five year captions plus
                ' the Textd1 to Textd5 labels.
                If AllUser.Lang = True Then
                    ' CheckBox5 chooses between a layout and its _no counterpart. Both are filled
                    ' with the same object names and the same values, so only the report design
                    ' differs between them.
                    If CheckBox5.Checked = True Then

                        Dim rpt As New CrystalReport_KIP_Table_E
                        ' The preview form is created before any text object is filled but shown
                        ' only after binding, so an exception while filling leaves it unshown.
                        ' Every click creates a new report and a new form, so repeated clicks open
                        ' separate preview windows.
                        Dim f As New FrmPreview
                        If chk_kip.Checked = True Then

                        Else

                        End If

                        ' Each TextObject is looked up by its design-time name, so these names
                        ' must match objects in the report file. A name missing from the layout
                        ' fails at run time here or on the assignment that follows, before any
                        ' data is bound.
                        Dim THeader As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text24"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        THeader.Text = txtheader1.Text

                        Dim Tno_id As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text1"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Tno_id.Text = txtNo_id.Text

                        ' Text5, Text7, Text4 and Text3 receive txtSig1 to txtSig4 in that order.
                        ' The object numbers do not run in step with the text boxes, so keep this
                        ' exact mapping when the layout is edited.
                        Dim Msig1 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text5"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig1.Text = txtSig1.Text

                        Dim Msig2 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text7"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig2.Text = txtSig2.Text

                        Dim Msig3 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text4"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig3.Text = txtSig3.Text

                        Dim Msig4 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text3"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig4.Text = txtSig4.Text

                        Dim Mpalce As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text2"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Mpalce.Text = txtplace.Text

                        ' Text20 shows the year before txty1: the text is parsed with CDbl,
                        ' reduced by one and turned back into a string, so a txty1 of 2020 gives
                        ' 2019. An empty or non-numeric txty1 makes CDbl throw here, and no
                        ' preview opens.
                        Dim ty2 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text20"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty2.Text = CStr(CDbl(txty1.Text) - 1)

                        ' Text23 gets txty1 unchanged, Text22 gets txty2 and Text19 gets txty3.
                        ' This layout therefore shows four year captions and never reads txty0 or
                        ' txty4.
                        Dim ty1 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text23"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty1.Text = txty1.Text

                        Dim ty4 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text22"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty4.Text = txty2.Text

                        Dim ty3 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text19"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty3.Text = txty3.Text


                        ' SetDataSource binds rs, so every report row comes from the joined query
                        ' above, and the office columns repeat the same values on each row.
                        rpt.SetDataSource(rs)
                        rpt.Refresh()

                        ' The viewer receives the report object, hides its group tree and opens
                        ' maximized. Show is non-modal, so the handler returns at once while the
                        ' preview stays open.
                        f.ReportViewer.ReportSource = rpt
                        f.ReportViewer.DisplayGroupTree = False
                        f.WindowState = FormWindowState.Maximized
                        f.Show()
                        ' Clearing rpt only drops this local reference. The viewer still holds the
                        ' report through ReportSource, so the report stays alive as long as the
                        ' preview shows it.
                        rpt = Nothing

                    Else
                        ' Fills the _no layout exactly as the CheckBox5 branch above fills its
                        ' layout; a change to any object mapping has to be made in both blocks.
                        Dim rpt As New CrystalReport_KIP_Table_E_no
                        Dim f As New FrmPreview
                        If chk_kip.Checked = True Then

                        Else

                        End If

                        Dim THeader As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text24"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        THeader.Text = txtheader1.Text

                        Dim Tno_id As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text1"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Tno_id.Text = txtNo_id.Text

                        Dim Msig1 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text5"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig1.Text = txtSig1.Text

                        Dim Msig2 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text7"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig2.Text = txtSig2.Text

                        Dim Msig3 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text4"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig3.Text = txtSig3.Text

                        Dim Msig4 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text3"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig4.Text = txtSig4.Text

                        Dim Mpalce As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text2"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Mpalce.Text = txtplace.Text

                        ' Text20 again gets txty1 minus one, so a txty1 of 2021 shows 2020; a
                        ' non-numeric entry throws here before the preview opens.
                        Dim ty2 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text20"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty2.Text = CStr(CDbl(txty1.Text) - 1)

                        Dim ty1 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text23"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty1.Text = txty1.Text

                        Dim ty4 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text22"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty4.Text = txty2.Text

                        Dim ty3 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text19"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty3.Text = txty3.Text


                        rpt.SetDataSource(rs)
                        rpt.Refresh()

                        f.ReportViewer.ReportSource = rpt
                        f.ReportViewer.DisplayGroupTree = False
                        f.WindowState = FormWindowState.Maximized
                        f.Show()
                        rpt = Nothing

                    End If

                Else
                    ' In the Lang False branch the layouts use five year captions, filled from
                    ' txty0 through txty4, and period labels chosen by the same option buttons
                    ' that picked the summing routine.
                    If CheckBox5.Checked = True Then

                        Dim rpt As New CrystalReport_KIP_Table
                        Dim f As New FrmPreview
                        If chk_kip.Checked = True Then

                        Else

                        End If

                        ' Header, number, signature and place objects use the same names and
                        ' sources as in the _E layouts, so those seven assignments behave
                        ' identically across all four KIP layouts.
                        Dim THeader As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text24"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        THeader.Text = txtheader1.Text

                        Dim Tno_id As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text1"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Tno_id.Text = txtNo_id.Text

                        Dim Msig1 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text5"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig1.Text = txtSig1.Text

                        Dim Msig2 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text7"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig2.Text = txtSig2.Text

                        Dim Msig3 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text4"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig3.Text = txtSig3.Text

                        Dim Msig4 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text3"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig4.Text = txtSig4.Text

                        Dim Mpalce As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text2"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Mpalce.Text = txtplace.Text

                        ' Text6, Text20, Text16, Text18 and Text19 take txty0 through txty4 in
                        ' that order, all copied as typed with no arithmetic. In the _E layouts,
                        ' by contrast, Text20 holds a computed prior year.
                        Dim ty0 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text6"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty0.Text = txty0.Text

                        Dim ty1 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text20"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty1.Text = txty1.Text

                        Dim ty2 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text16"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty2.Text = txty2.Text

                        Dim ty3 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text18"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty3.Text = txty3.Text

                        Dim ty4 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text19"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty4.Text = txty4.Text

                        ' All five Textd labels get the same literal, chosen by the period option:
                        ' one literal for OptMonth, another for OptGrp, and a third for OptYear.
                        ' The label follows the option state at click time, not anything read from
                        ' KPI_Table.
                        If OptMonth.Checked = True Then
                            Dim td1 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd1"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td1.Text = "ເດືອນ"
                            Dim td2 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd2"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td2.Text = "ເດືອນ"
                            Dim td3 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd3"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td3.Text = "ເດືອນ"
                            Dim td4 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd4"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td4.Text = "ເດືອນ"
                            Dim td5 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd5"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td5.Text = "ເດືອນ"
                        ElseIf OptGrp.Checked = True Then
                            Dim td1 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd1"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td1.Text = "ງວດ"
                            Dim td2 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd2"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td2.Text = "ງວດ"
                            Dim td3 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd3"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td3.Text = "ງວດ"
                            Dim td4 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd4"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td4.Text = "ງວດ"
                            Dim td5 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd5"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td5.Text = "ງວດ"
                        Else
                            Dim td1 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd1"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td1.Text = "ປີ"
                            Dim td2 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd2"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td2.Text = "ປີ"
                            Dim td3 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd3"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td3.Text = "ປີ"
                            Dim td4 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd4"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td4.Text = "ປີ"
                            Dim td5 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd5"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td5.Text = "ປີ"
                        End If
                        ' Binding, refresh and display follow the same steps as the _E layouts;
                        ' only the object mapping filled above differs.
                        rpt.SetDataSource(rs)
                        rpt.Refresh()

                        f.ReportViewer.ReportSource = rpt
                        f.ReportViewer.DisplayGroupTree = False
                        f.WindowState = FormWindowState.Maximized
                        f.Show()
                        rpt = Nothing

                    Else
                        ' Same objects and values as the CheckBox5 layout above, set on the _no
                        ' design; keep the two blocks in step when either changes.
                        Dim rpt As New CrystalReport_KIP_Table_no
                        Dim f As New FrmPreview
                        If chk_kip.Checked = True Then

                        Else

                        End If

                        Dim THeader As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text24"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        THeader.Text = txtheader1.Text

                        Dim Tno_id As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text1"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Tno_id.Text = txtNo_id.Text

                        Dim Msig1 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text5"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig1.Text = txtSig1.Text

                        Dim Msig2 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text7"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig2.Text = txtSig2.Text

                        Dim Msig3 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text4"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig3.Text = txtSig3.Text

                        Dim Msig4 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text3"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Msig4.Text = txtSig4.Text

                        Dim Mpalce As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text2"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        Mpalce.Text = txtplace.Text

                        ' The five year captions copy txty0 to txty4 unchanged, so an empty box
                        ' gives an empty caption here rather than an error.
                        Dim ty0 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text6"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty0.Text = txty0.Text

                        Dim ty1 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text20"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty1.Text = txty1.Text

                        Dim ty2 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text16"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty2.Text = txty2.Text

                        Dim ty3 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text18"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty3.Text = txty3.Text

                        Dim ty4 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text19"), CrystalDecisions.CrystalReports.Engine.TextObject)
                        ty4.Text = txty4.Text

                        ' Same period-label choice as in the CheckBox5 block; if a literal changes
                        ' in one block, the other must match or the two layouts will disagree.
                        If OptMonth.Checked = True Then
                            Dim td1 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd1"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td1.Text = "ເດືອນ"
                            Dim td2 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd2"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td2.Text = "ເດືອນ"
                            Dim td3 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd3"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td3.Text = "ເດືອນ"
                            Dim td4 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd4"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td4.Text = "ເດືອນ"
                            Dim td5 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd5"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td5.Text = "ເດືອນ"
                        ElseIf OptGrp.Checked = True Then
                            Dim td1 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd1"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td1.Text = "ງວດ"
                            Dim td2 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd2"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td2.Text = "ງວດ"
                            Dim td3 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd3"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td3.Text = "ງວດ"
                            Dim td4 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd4"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td4.Text = "ງວດ"
                            Dim td5 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd5"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td5.Text = "ງວດ"
                        Else
                            Dim td1 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd1"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td1.Text = "ປີ"
                            Dim td2 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd2"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td2.Text = "ປີ"
                            Dim td3 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd3"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td3.Text = "ປີ"
                            Dim td4 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd4"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td4.Text = "ປີ"
                            Dim td5 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Textd5"), CrystalDecisions.CrystalReports.Engine.TextObject)
                            td5.Text = "ປີ"
                        End If
                        rpt.SetDataSource(rs)
                        rpt.Refresh()

                        ' The viewer setup matches the other branches: group tree hidden, window
                        ' maximized and shown non-modally.
                        f.ReportViewer.ReportSource = rpt
                        f.ReportViewer.DisplayGroupTree = False
                        f.WindowState = FormWindowState.Maximized
                        f.Show()
                        rpt = Nothing

                    End If


                End If
            Else
                ' When Rdo_kip is not checked, a single income-by-detail layout is used whatever
                ' the values of AllUser.Lang and CheckBox5. It gets the header, number, four
                ' signatures and place, but no year captions or period labels, so no CDbl
                ' conversion can fail on this path.
                Dim rpt As New CrystalReport_Income_by_detail
                Dim f As New FrmPreview
                If Rdo_kip.Checked = True Then

                Else

                End If

                ' Uses the same object names Text24, Text1, Text5, Text7, Text4, Text3 and Text2
                ' as the KIP layouts, so this design must contain all seven of them.
                Dim THeader As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text24"), CrystalDecisions.CrystalReports.Engine.TextObject)
                THeader.Text = txtheader1.Text

                Dim Tno_id As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text1"), CrystalDecisions.CrystalReports.Engine.TextObject)
                Tno_id.Text = txtNo_id.Text

                Dim Msig1 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text5"), CrystalDecisions.CrystalReports.Engine.TextObject)
                Msig1.Text = txtSig1.Text

                Dim Msig2 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text7"), CrystalDecisions.CrystalReports.Engine.TextObject)
                Msig2.Text = txtSig2.Text

                Dim Msig3 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text4"), CrystalDecisions.CrystalReports.Engine.TextObject)
                Msig3.Text = txtSig3.Text

                Dim Msig4 As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text3"), CrystalDecisions.CrystalReports.Engine.TextObject)
                Msig4.Text = txtSig4.Text

                Dim Mpalce As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.ReportObjects("Text2"), CrystalDecisions.CrystalReports.Engine.TextObject)
                Mpalce.Text = txtplace.Text

                ' This layout is bound to the same joined recordset as the KIP layouts, so it
                ' receives the KPI_Table columns as left by the reset and the period summing.
                rpt.SetDataSource(rs)
                rpt.Refresh()

                f.ReportViewer.ReportSource = rpt
                f.ReportViewer.DisplayGroupTree = False
                f.WindowState = FormWindowState.Maximized
                f.Show()
                ' As in the other branches, this clears only the local variable; the open preview
                ' keeps the report through its viewer.
                rpt = Nothing


            End If
        End If


    End Sub
End Class
