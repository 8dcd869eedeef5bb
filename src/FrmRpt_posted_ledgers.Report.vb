' Builds and previews the posted-ledger report when Button2 is clicked. The handler marks the
' offices ticked in grid FG1 through AP_Office.Ck, sets the shared Sql fragment to that mark and
' calls Load_data. It then fills extra columns of the RPT_Ledgers and RPT_Bank_Book work tables:
' reference numbers, category and donor ids, mapped account codes, users, and account names or
' descriptions. Next it reads one of those tables, joined with the user's office header, into the
' shared recordset rs. Finally it picks a Crystal report class from the option buttons and check
' boxes, fills its text objects and shows it in a FrmPreview. The steps must stay in this order:
' marks before Load_data, column updates before the final SELECT.
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb
Imports ADODB
Imports System.Windows.Forms
Imports VSFlex8U
Imports System.Runtime.InteropServices
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_posted_ledgers
    Inherits System.Windows.Forms.Form

''' <summary>
''' Runs the whole report in one pass: mark offices, load data, complete the work tables, query,
''' then preview. Each path that finds rows opens a maximized FrmPreview. An empty result shows
''' 'Data empty' and returns, but the office marks and table updates made before that point are
''' already written. On the RPT_Ledgers paths, if neither Rdo_kip nor Rdo_USD is checked, rows are
''' loaded and no report is opened.
''' </summary>
Private Sub Button2_Click_3(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim Sql2 As String
        Dim Sql1 As String
        ' ADD_Header and RateSetting run before any table is marked or loaded, so whatever they
        ' set up is in place by the time Load_data runs.
        Call ADD_Header()
        Call RateSetting()
        ' Clears every office's Ck flag first, so offices marked by an earlier run do not carry
        ' into this one; only the rows ticked in FG1 below are set back to 1.
        Conn.Execute("UPDATE AP_Office Set Ck=0")
        ' Walks every grid row starting at index 0. Column 0 holds the tick state, where any value
        ' other than "0" counts as ticked, and column 1 holds the office id or id prefix.
        For I As Integer = 0 To FG1.Rows - 1
            If FG1.TextMatrix(I, 0) <> "0" Then
                ' Builds a prefix match on off_id. The prefix length is the length of the grid
                ' value, and both bounds use the same value, so the pair reduces to prefix
                ' equality. Example: '01' gives left(off_id,'2')>='01' and <='01', which marks 01,
                ' 0105 and 01A alike. Single quotes are doubled so the value stays inside its SQL
                ' literal. AllUser.Office_code keeps the fragment of the last ticked row after the
                ' loop.
                AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(I, 1)) & "')>='" & Replace(FG1.TextMatrix(I, 1), "'", "''") & "' and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(I, 1)) & "')<='" & Replace(FG1.TextMatrix(I, 1), "'", "''") & "'   "
                ' The leading 1=1 lets the fragment, which begins with 'and', be appended without
                ' a special case.
                Sql2 = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " & AllUser.Office_code & ""
                Conn.Execute(Sql2)
            End If
        Next
        ' Sql is a shared field, not a local. It is set to the checked-office filter, and S_code
        ' and Open_code are emptied, just before Load_data. Any use of them during that call
        ' therefore sees this run's selection and no codes left from an earlier run.
        Sql = "and AP_Office.ck='1'   "
        AllUser.S_code = ""
        AllUser.Open_code = ""
        Call Load_data()

        ' Completes the rows produced by Load_data in place. Each work-table row takes Referno,
        ' Cat_id and don_id from the gen_jn row with the same certify. These are joined UPDATE ...
        ' FROM statements, so rows without a matching certify keep their current values.
        Conn.Execute("update RPT_Bank_Book set  Referno =gen_jn.Referno from gen_jn where  RPT_Bank_Book.certify= gen_jn.certify ")
        Conn.Execute("update RPT_Ledgers set  Referno =gen_jn.Referno from gen_jn where  RPT_Ledgers.certify= gen_jn.certify ")
        Conn.Execute("update RPT_Ledgers set  Cat_id =gen_jn.Cat_id from gen_jn where  RPT_Ledgers.certify= gen_jn.certify ")
        Conn.Execute("update RPT_Ledgers set  don_id =gen_jn.don_id from gen_jn where  RPT_Ledgers.certify= gen_jn.certify ")
        Conn.Execute("update RPT_Bank_Book set  don_id =gen_jn.don_id from gen_jn where  RPT_Bank_Book.certify= gen_jn.certify ")

        ' Fills the mapped-code columns from ACC_CODE.AC_CODE2, matched on Ac_code. Ac_code_N is
        ' the column the account range filter uses when Chk_ac_new is checked, so these updates
        ' must finish before the final SELECT.
        Conn.Execute("update RPT_Ledgers set  Ac_code_N =ACC_CODE.AC_CODE2 from ACC_CODE where  RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE ")
        Conn.Execute("update RPT_Bank_Book set  Ac_code_N =ACC_CODE.AC_CODE2 from ACC_CODE where  RPT_Bank_Book.Ac_code= ACC_CODE.AC_CODE ")
        Conn.Execute("update RPT_Bank_Book set  Ac_code_dr_N =ACC_CODE.AC_CODE2 from ACC_CODE where  RPT_Bank_Book.Ac_code= ACC_CODE.AC_CODE ")
        Conn.Execute("update RPT_Bank_Book set  Ac_code_cr_N =ACC_CODE.AC_CODE2 from ACC_CODE where  RPT_Bank_Book.Ac_code= ACC_CODE.AC_CODE ")

        Dim Sql3 As String
        ' Copies the creating and last-editing users from AP_ACC_Gen by certify. The explicit
        ' column list of the ledger query used without Chk_ac_new includes last_user.
        Sql3 = " update RPT_Ledgers set  Create_user= AP_ACC_Gen.Create_user , last_user= AP_ACC_Gen.last_user from AP_ACC_Gen where RPT_Ledgers.certify=AP_ACC_Gen.certify  "
        Conn.Execute(Sql3)
        ' Sets both ac_nm and descrip to the account name, for rows whose Ac_code is found in
        ' ACC_CODE. Rdo_EN picks Name_E. Rdo_LAO, and any state with neither option checked, picks
        ' Name_L.
        If Rdo_LAO.Checked = True Then
            Sql3 = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(Sql3)
            Sql3 = "   update RPT_Ledgers set descrip =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(Sql3)
        ElseIf Rdo_EN.Checked = True Then
            Sql3 = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_E from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(Sql3)
            Sql3 = "   update RPT_Ledgers set descrip =  ACC_CODE.Name_E from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(Sql3)
        Else
            Sql3 = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(Sql3)
            Sql3 = "   update RPT_Ledgers set descrip =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(Sql3)
        End If
        ' With Chk_Discript checked, the journal's own description replaces the account name in
        ' descrip. This must run after the name updates above, or they would overwrite it. English
        ' reads the descripe column and every other language reads descrip.
        If Chk_Discript.Checked = True Then
            If Rdo_EN.Checked = True Then
                Sql3 = "   update RPT_Ledgers set  descrip =AP_ACC_Gen.descripe from AP_ACC_Gen where  RPT_Ledgers.certify= AP_ACC_Gen.certify  "
                Conn.Execute(Sql3)
            Else
                Sql3 = "   update RPT_Ledgers set  descrip =AP_ACC_Gen.descrip from AP_ACC_Gen where  RPT_Ledgers.certify= AP_ACC_Gen.certify  "
                Conn.Execute(Sql3)
            End If
        End If

        ' Chk_ac_new decides which code the account range compares: Ac_code_N here, raw ac_code in
        ' the Else part. Together with the currency and language options, it also decides which
        ' report class is used.
        If Chk_ac_new.Checked = True Then
            ' Rdo_All_cur reads RPT_Bank_Book with the AllUser.shr_cuntry2 fragment. The other
            ' branch reads RPT_Ledgers with shr_cuntry.
            If Rdo_All_cur.Checked = True Then
                If Rdo_acc_all.Checked = True Then
                    ' The CROSS JOIN pairs every work-table row with AP_Office rows, and the
                    ' off_id filter cuts that down to the user's own office. Each row then carries
                    ' that office's name, address, phone, fax and logo for the report header. If
                    ' no office has that id the result is empty and 'Data empty' is shown.
                    ' shr_cuntry2 is appended as it stands, so it must be empty or a valid
                    ' continuation of the WHERE clause.
                    Sql1 = " SELECT  RPT_Bank_Book.* ,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo  from RPT_Bank_Book    CROSS JOIN       dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' " & AllUser.shr_cuntry2 & "    order by   date_work "
                    Call LoadRs(Sql1, rs)
                Else
                    ' Account range, where each bound is compared on a prefix of its own length.
                    ' Example: from '11' and to '13' give left(Ac_code_N,'2')>='11' and <='13', so
                    ' 1100, 1250 and 1399 pass and 1400 does not. An empty bound compares
                    ' left(...,'0'), an empty string, against '' and so accepts every row.
                    Sql1 = " SELECT  RPT_Bank_Book.* ,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo  from RPT_Bank_Book    CROSS JOIN       dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "'  " & AllUser.shr_cuntry2 & "    and  left(Ac_code_N,'" & Len(txtacc_from.Text) & "')>='" & Replace(txtacc_from.Text, "'", "''") & "' and  left(Ac_code_N,'" & Len(txtacc_to.Text) & "')<='" & Replace(txtacc_to.Text, "'", "''") & "'    order by   date_work "
                    Call LoadRs(Sql1, rs)
                End If
                ' rs is a shared recordset that LoadRs fills. An empty result stops here, before
                ' any report object is created.
                If rs.RecordCount = 0 Then
                    MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                    Exit Sub
                End If
                ' AllUser.Lang picks the English layout; otherwise the default layout is used.
                ' Both receive the same text values.
                If AllUser.Lang = True Then

                    Dim RptList_ALL_AC As New CrystalReport_posted_ledgers_ALL_AC_New_E
                    Dim Frm As New FrmPreview

                    Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                    ' Text objects are found by their designer names, so renaming one in the
                    ' layout breaks this mapping. Text13 gets the document number, Text2 the
                    ' header, Text45, Text46, Text47 and Text18 the four signature lines, and
                    ' Text48 the place.
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text13")
                    txt.Text = txtNo_id.Text

                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text2")
                    txt.Text = txtheader1.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text45")
                    txt.Text = txtSig1.Text

                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text46")
                    txt.Text = txtSig2.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text47")
                    txt.Text = txtSig3.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text18")
                    txt.Text = txtSig4.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text48")
                    txt.Text = txtplace.Text

                    '=======================================================================

                    RptList_ALL_AC.SetDataSource(rs)
                    ' Binds the ADO recordset as the report's data and refreshes it, so the
                    ' preview shows this run's rows.
                    RptList_ALL_AC.Refresh()

                    ' The preview form receives the report through ReportSource with the group
                    ' tree pane hidden. Show is modeless, so the handler returns while the preview
                    ' stays open.
                    Frm.ReportViewer.ReportSource = RptList_ALL_AC
                    Frm.ReportViewer.DisplayGroupTree = False

                    Frm.WindowState = FormWindowState.Maximized
                    Frm.Show()

                    ' Clearing the local only drops this variable's reference. The viewer still
                    ' holds the report through ReportSource, so the open preview is unaffected.
                    RptList_ALL_AC = Nothing

                Else

                    ' Non-English twin of the block above with the same text-object mapping. Keep
                    ' both in step when a field is added or renamed.
                    Dim RptList_ALL_AC As New CrystalReport_posted_ledgers_ALL_AC_New
                    Dim Frm As New FrmPreview

                    Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text13")
                    txt.Text = txtNo_id.Text

                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text2")
                    txt.Text = txtheader1.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text45")
                    txt.Text = txtSig1.Text

                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text46")
                    txt.Text = txtSig2.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text47")
                    txt.Text = txtSig3.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text18")
                    txt.Text = txtSig4.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text48")
                    txt.Text = txtplace.Text

                    '=======================================================================

                    RptList_ALL_AC.SetDataSource(rs)
                    RptList_ALL_AC.Refresh()

                    Frm.ReportViewer.ReportSource = RptList_ALL_AC
                    Frm.ReportViewer.DisplayGroupTree = False

                    Frm.WindowState = FormWindowState.Maximized
                    Frm.Show()

                    RptList_ALL_AC = Nothing

                End If

            Else
                ' Ledger path under Chk_ac_new: RPT_Ledgers with the shr_cuntry fragment, filtered
                ' on Ac_code_N when an account range is given.
                If Rdo_acc_all.Checked = True Then
                    Sql1 = " SELECT  RPT_Ledgers.* ,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo  from RPT_Ledgers    CROSS JOIN       dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "'   " & AllUser.shr_cuntry & "    order by   date_work "
                    Call LoadRs(Sql1, rs)
                Else
                    Sql1 = " SELECT  RPT_Ledgers.* ,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo  from RPT_Ledgers    CROSS JOIN       dbo.AP_Office  where 1=1 and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "'  " & AllUser.shr_cuntry & "   and  left(Ac_code_N,'" & Len(txtacc_from.Text) & "')>='" & Replace(txtacc_from.Text, "'", "''") & "' and  left(Ac_code_N,'" & Len(txtacc_to.Text) & "')<='" & Replace(txtacc_to.Text, "'", "''") & "'    order by   date_work "
                    Call LoadRs(Sql1, rs)
                End If
                ' Same empty check as the bank-book path; the work-table updates are already saved
                ' when it exits.
                If rs.RecordCount = 0 Then
                    MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                    Exit Sub
                End If
                ' Only Rdo_kip and Rdo_USD open a report here. With neither checked, the rows are
                ' loaded but no preview appears.
                If Rdo_kip.Checked = True Then
                    Dim RptList_ALL_AC As New CrystalReport_posted_ledgers_AC_New
                    Dim Frm As New FrmPreview

                    '=======================================================================
                    Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                    ' This test sits inside the Rdo_kip branch, so Text20, the currency caption,
                    ' gets the LAK text. This layout receives only the caption and the document
                    ' number in Text14; no header, signature or place text is set.
                    If Rdo_kip.Checked = True Then
                        txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text20")
                        txt.Text = "ສະກຸນເງິນ : LAK"
                    Else
                        txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text20")
                        txt.Text = "ສະກຸນເງິນ : USD"
                    End If


                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text14")
                    txt.Text = txtNo_id.Text
                    '=====================
                    RptList_ALL_AC.SetDataSource(rs)
                    RptList_ALL_AC.Refresh()

                    Frm.ReportViewer.ReportSource = RptList_ALL_AC
                    Frm.ReportViewer.DisplayGroupTree = False

                    Frm.WindowState = FormWindowState.Maximized
                    Frm.Show()

                    RptList_ALL_AC = Nothing
                Else
                    ' USD layout for the Chk_ac_new ledger path. Rdo_kip is unchecked in this
                    ' branch, so Text20 gets the USD caption, and Text14 again takes the document
                    ' number.
                    If Rdo_USD.Checked = True Then
                        Dim RptList_ALL_AC As New CrystalReport_posted_ledgers_USD_AC_New
                        Dim Frm As New FrmPreview
                        Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                        '=======================================================================
                        If Rdo_kip.Checked = True Then
                            txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text20")
                            txt.Text = "ສະກຸນເງິນ : LAK"
                        Else
                            txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text20")
                            txt.Text = "ສະກຸນເງິນ : USD"

                        End If
                        txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text14")
                        txt.Text = txtNo_id.Text

                        '=======================================================================

                        RptList_ALL_AC.SetDataSource(rs)
                        RptList_ALL_AC.Refresh()

                        Frm.ReportViewer.ReportSource = RptList_ALL_AC
                        Frm.ReportViewer.DisplayGroupTree = False

                        Frm.WindowState = FormWindowState.Maximized
                        Frm.Show()

                        RptList_ALL_AC = Nothing
                    End If
                End If
            End If
        Else
            ' Without Chk_ac_new, the table choice is the same, but the range filter compares the
            ' raw ac_code instead of the mapped Ac_code_N.
            If Rdo_All_cur.Checked = True Then
                If Rdo_acc_all.Checked = True Then
                    Sql1 = " SELECT  RPT_Bank_Book.* ,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo  from RPT_Bank_Book    CROSS JOIN       dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' " & AllUser.shr_cuntry2 & "    order by   date_work "
                    Call LoadRs(Sql1, rs)
                Else
                    ' Same prefix-range rule as on the Chk_ac_new path, applied to ac_code. A
                    ' single quote in either bound is doubled before the bound is spliced in.
                    Sql1 = " SELECT  RPT_Bank_Book.* ,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo  from RPT_Bank_Book    CROSS JOIN       dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "'  " & AllUser.shr_cuntry2 & "    and  left(ac_code,'" & Len(txtacc_from.Text) & "')>='" & Replace(txtacc_from.Text, "'", "''") & "' and  left(ac_code,'" & Len(txtacc_to.Text) & "')<='" & Replace(txtacc_to.Text, "'", "''") & "'    order by   date_work "
                    Call LoadRs(Sql1, rs)
                End If
                If rs.RecordCount = 0 Then
                    MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                    Exit Sub
                End If
                ' English layout as on the Chk_ac_new path. The default layout here is
                ' CrystalReport_posted_ledgers_ALL rather than the _New variant.
                If AllUser.Lang = True Then

                    Dim RptList_ALL_AC As New CrystalReport_posted_ledgers_ALL_AC_New_E
                    Dim Frm As New FrmPreview

                    Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text13")
                    txt.Text = txtNo_id.Text

                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text2")
                    txt.Text = txtheader1.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text45")
                    txt.Text = txtSig1.Text

                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text46")
                    txt.Text = txtSig2.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text47")
                    txt.Text = txtSig3.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text18")
                    txt.Text = txtSig4.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text48")
                    txt.Text = txtplace.Text

                    '=======================================================================

                    RptList_ALL_AC.SetDataSource(rs)
                    RptList_ALL_AC.Refresh()

                    Frm.ReportViewer.ReportSource = RptList_ALL_AC
                    Frm.ReportViewer.DisplayGroupTree = False

                    Frm.WindowState = FormWindowState.Maximized
                    Frm.Show()

                    RptList_ALL_AC = Nothing

                Else

                    ' Default bank-book layout; it takes the same seven text values as the English
                    ' one.
                    Dim RptList_ALL_AC As New CrystalReport_posted_ledgers_ALL
                    Dim Frm As New FrmPreview

                    Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text13")
                    txt.Text = txtNo_id.Text

                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text2")
                    txt.Text = txtheader1.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text45")
                    txt.Text = txtSig1.Text

                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text46")
                    txt.Text = txtSig2.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text47")
                    txt.Text = txtSig3.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text18")
                    txt.Text = txtSig4.Text
                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text48")
                    txt.Text = txtplace.Text

                    '=======================================================================

                    RptList_ALL_AC.SetDataSource(rs)
                    RptList_ALL_AC.Refresh()

                    Frm.ReportViewer.ReportSource = RptList_ALL_AC
                    Frm.ReportViewer.DisplayGroupTree = False

                    Frm.WindowState = FormWindowState.Maximized
                    Frm.Show()
                    RptList_ALL_AC = Nothing
                End If
            Else
                ' This ledger query lists its columns instead of using RPT_Ledgers.*. It adds the
                ' English office fields (off_nmE, off_StrtE, off_VillageE, Off_DistE, Off_ProvE)
                ' and an mformat column that the Chk_ac_new queries lack.
                If Rdo_acc_all.Checked = True Then
                    ' AllUser.mformat is spliced into the SELECT list and returned under the alias
                    ' mformat, so its value must form a valid SQL expression. The continued lines
                    ' are joined into one statement.
                    Sql1 = " SELECT  " & AllUser.mformat & "  as mformat  ,  RPT_Ledgers.last_user,    RPT_Ledgers.Date_work, RPT_Ledgers.certify, RPT_Ledgers.Referno, RPT_Ledgers.descrip, RPT_Ledgers.Ac_code, RPT_Ledgers.Ac_code_N, RPT_Ledgers.Ac_nm, RPT_Ledgers.ac_code_Dr,    RPT_Ledgers.ac_code_Cr, RPT_Ledgers.nm_Dr, RPT_Ledgers.nm_Cr, RPT_Ledgers.amt_dr  , RPT_Ledgers.amt_cr   , RPT_Ledgers.opening   , RPT_Ledgers.rem, RPT_Ledgers.cnt, RPT_Ledgers.lck, " & _
                       "       RPT_Ledgers.Cat_id, RPT_Ledgers.don_id, dbo.AP_Office.off_nm, dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,    dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax " & _
                       ", dbo.AP_Office.com_logo   " & _
                       "    ,dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE, dbo.AP_Office.off_VillageE, dbo.AP_Office.Off_DistE, dbo.AP_Office.Off_ProvE   from RPT_Ledgers    CROSS JOIN       dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "'   " & AllUser.shr_cuntry & "    order by   date_work "
                    Call LoadRs(Sql1, rs)
                Else
                    ' Range variant of the query above. Its column list must match the unfiltered
                    ' one so that either result fits the same report layouts.
                    Sql1 = " SELECT  " & AllUser.mformat & "  as mformat  , RPT_Ledgers.last_user,   RPT_Ledgers.Date_work, RPT_Ledgers.certify, RPT_Ledgers.Referno, RPT_Ledgers.descrip, RPT_Ledgers.Ac_code, RPT_Ledgers.Ac_code_N, RPT_Ledgers.Ac_nm, RPT_Ledgers.ac_code_Dr,    RPT_Ledgers.ac_code_Cr, RPT_Ledgers.nm_Dr, RPT_Ledgers.nm_Cr, RPT_Ledgers.amt_dr  , RPT_Ledgers.amt_cr   , RPT_Ledgers.opening , RPT_Ledgers.rem , RPT_Ledgers.cnt, RPT_Ledgers.lck, " & _
                     "       RPT_Ledgers.Cat_id, RPT_Ledgers.don_id, dbo.AP_Office.off_nm, dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,    dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax " & _
                      ", dbo.AP_Office.com_logo     " & _
                     "   ,dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE, dbo.AP_Office.off_VillageE, dbo.AP_Office.Off_DistE, dbo.AP_Office.Off_ProvE   from RPT_Ledgers    CROSS JOIN       dbo.AP_Office  where 1=1 and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "'  " & AllUser.shr_cuntry & "   and  left(ac_code,'" & Len(txtacc_from.Text) & "')>='" & Replace(txtacc_from.Text, "'", "''") & "' and  left(ac_code,'" & Len(txtacc_to.Text) & "')<='" & Replace(txtacc_to.Text, "'", "''") & "'    order by   date_work "
                    Call LoadRs(Sql1, rs)
                End If
                If rs.RecordCount = 0 Then
                    MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                    Exit Sub
                End If
                ' Layout choice with Rdo_kip checked: Lao picks posted_ledgers or its _User form,
                ' depending on CheckBox5. English picks _E or _E_User, and any other language
                ' picks _L_E. With Rdo_USD checked, AllUser.Lang picks _USD_E or _USD.
                If Rdo_kip.Checked = True Then
                    If Rdo_LAO.Checked = True Then
                        If CheckBox5.Checked = True Then

                            '=======================================================================

                            Dim Rpt_BOOK_AC As New CrystalReport_posted_ledgers_User
                            Dim Frm As New FrmPreview
                            If Rdo_kip.Checked = True Then

                            End If
                            Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                            ' In these ledger layouts, Text14 rather than Text13 carries the
                            ' document number. The header, signature and place objects keep the
                            ' names used by the bank-book layouts.
                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text14")
                            txt.Text = txtNo_id.Text
                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text2")
                            txt.Text = txtheader1.Text
                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text45")
                            txt.Text = txtSig1.Text

                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text46")
                            txt.Text = txtSig2.Text
                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text47")
                            txt.Text = txtSig3.Text
                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text18")
                            txt.Text = txtSig4.Text
                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text48")
                            txt.Text = txtplace.Text

                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text14")
                            txt.Text = txtNo_id.Text

                            '=====================
                            Rpt_BOOK_AC.SetDataSource(rs)
                            Rpt_BOOK_AC.Refresh()

                            Frm.ReportViewer.ReportSource = Rpt_BOOK_AC
                            Frm.ReportViewer.DisplayGroupTree = False

                            Frm.WindowState = FormWindowState.Maximized
                            Frm.Show()

                            Rpt_BOOK_AC = Nothing
                        Else
                            '=======================================================================

                            Dim Rpt_BOOK_AC As New CrystalReport_posted_ledgers
                            Dim Frm As New FrmPreview
                            If Rdo_kip.Checked = True Then

                            End If
                            Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text14")
                            txt.Text = txtNo_id.Text
                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text2")
                            txt.Text = txtheader1.Text
                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text45")
                            txt.Text = txtSig1.Text

                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text46")
                            txt.Text = txtSig2.Text
                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text47")
                            txt.Text = txtSig3.Text
                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text18")
                            txt.Text = txtSig4.Text
                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text48")
                            txt.Text = txtplace.Text

                            txt = Rpt_BOOK_AC.ReportDefinition.ReportObjects("Text14")
                            txt.Text = txtNo_id.Text

                            '=====================
                            Rpt_BOOK_AC.SetDataSource(rs)
                            Rpt_BOOK_AC.Refresh()

                            Frm.ReportViewer.ReportSource = Rpt_BOOK_AC
                            Frm.ReportViewer.DisplayGroupTree = False

                            Frm.WindowState = FormWindowState.Maximized
                            Frm.Show()

                            Rpt_BOOK_AC = Nothing

                        End If
                    Else
                        ' English ledger layouts also take a Text20 currency caption. Inside this
                        ' Rdo_kip branch, that caption is set to the LAK text.
                        If Rdo_EN.Checked = True Then
                            If CheckBox5.Checked = True Then

                                ' English layout with user columns, selected by CheckBox5. It gets
                                ' the caption plus the full header, signature and place mapping.
                                Dim RptList_ALL_AC As New CrystalReport_posted_ledgers_E_User
                                Dim Frm As New FrmPreview

                                '=======================================================================
                                Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                                If Rdo_kip.Checked = True Then
                                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text20")
                                    txt.Text = "Currency : LAK"
                                Else
                                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text20")
                                    txt.Text = "ສະກຸນເງິນ : USD"

                                End If


                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text14")
                                txt.Text = txtNo_id.Text

                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text2")
                                txt.Text = txtheader1.Text
                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text45")
                                txt.Text = txtSig1.Text

                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text46")
                                txt.Text = txtSig2.Text
                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text47")
                                txt.Text = txtSig3.Text
                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text18")
                                txt.Text = txtSig4.Text
                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text48")
                                txt.Text = txtplace.Text


                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text14")
                                txt.Text = txtNo_id.Text

                                '=======================================================================

                                RptList_ALL_AC.SetDataSource(rs)
                                RptList_ALL_AC.Refresh()

                                Frm.ReportViewer.ReportSource = RptList_ALL_AC
                                Frm.ReportViewer.DisplayGroupTree = False

                                Frm.WindowState = FormWindowState.Maximized
                                Frm.Show()

                                RptList_ALL_AC = Nothing

                            Else

                                ' English layout without the user variant; same caption and text
                                ' mapping as the block above.
                                Dim RptList_ALL_AC As New CrystalReport_posted_ledgers_E
                                Dim Frm As New FrmPreview

                                '=======================================================================
                                Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                                If Rdo_kip.Checked = True Then
                                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text20")
                                    txt.Text = "Currency : LAK"
                                Else
                                    txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text20")
                                    txt.Text = "ສະກຸນເງິນ : USD"

                                End If

                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text14")
                                txt.Text = txtNo_id.Text

                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text2")
                                txt.Text = txtheader1.Text
                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text45")
                                txt.Text = txtSig1.Text

                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text46")
                                txt.Text = txtSig2.Text
                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text47")
                                txt.Text = txtSig3.Text
                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text18")
                                txt.Text = txtSig4.Text
                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text48")
                                txt.Text = txtplace.Text


                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text14")
                                txt.Text = txtNo_id.Text

                                '=======================================================================

                                RptList_ALL_AC.SetDataSource(rs)
                                RptList_ALL_AC.Refresh()

                                Frm.ReportViewer.ReportSource = RptList_ALL_AC
                                Frm.ReportViewer.DisplayGroupTree = False

                                Frm.WindowState = FormWindowState.Maximized
                                Frm.Show()

                                RptList_ALL_AC = Nothing

                            End If
                        Else

                            ' Reached when Rdo_kip is checked and neither Rdo_LAO nor Rdo_EN is.
                            ' It uses the _L_E layout with the LAK caption and the full text
                            ' mapping.
                            Dim RptList_ALL_AC As New CrystalReport_posted_ledgers_L_E
                            Dim Frm As New FrmPreview

                            '=======================================================================
                            Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                            If Rdo_kip.Checked = True Then
                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text20")
                                txt.Text = "ສະກຸນເງິນ : LAK"
                            Else
                                txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text20")
                                txt.Text = "ສະກຸນເງິນ : USD"

                            End If

                            txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text14")
                            txt.Text = txtNo_id.Text

                            txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text2")
                            txt.Text = txtheader1.Text
                            txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text45")
                            txt.Text = txtSig1.Text

                            txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text46")
                            txt.Text = txtSig2.Text
                            txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text47")
                            txt.Text = txtSig3.Text
                            txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text18")
                            txt.Text = txtSig4.Text
                            txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text48")
                            txt.Text = txtplace.Text


                            txt = RptList_ALL_AC.ReportDefinition.ReportObjects("Text14")
                            txt.Text = txtNo_id.Text

                            '=======================================================================

                            RptList_ALL_AC.SetDataSource(rs)
                            RptList_ALL_AC.Refresh()

                            Frm.ReportViewer.ReportSource = RptList_ALL_AC
                            Frm.ReportViewer.DisplayGroupTree = False

                            Frm.WindowState = FormWindowState.Maximized
                            Frm.Show()

                            RptList_ALL_AC = Nothing

                        End If
                    End If

                Else
                    ' Rdo_USD branch; when neither currency option is checked, nothing is shown.
                    If Rdo_USD.Checked = True Then
                        ' Here AllUser.Lang, not the Rdo_LAO or Rdo_EN options, chooses the
                        ' language of the USD layout. Rdo_kip is unchecked in this branch, so
                        ' Text20 always gets the USD caption.
                        If AllUser.Lang = True Then
                            Dim RptList_ALL_U As New CrystalReport_posted_ledgers_USD_E
                            Dim Frm As New FrmPreview

                            '=======================================================================
                            Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                            If Rdo_kip.Checked = True Then
                                txt = RptList_ALL_U.ReportDefinition.ReportObjects("Text20")
                                txt.Text = "Currency : LAK"
                            Else
                                txt = RptList_ALL_U.ReportDefinition.ReportObjects("Text20")
                                txt.Text = "Currency : USD"

                            End If


                            ' The English USD layout receives only the currency caption and the
                            ' document number; header, signatures and place are left as designed.
                            txt = RptList_ALL_U.ReportDefinition.ReportObjects("Text14")
                            txt.Text = txtNo_id.Text

                            '======================
                            RptList_ALL_U.SetDataSource(rs)
                            RptList_ALL_U.Refresh()

                            Frm.ReportViewer.ReportSource = RptList_ALL_U
                            Frm.ReportViewer.DisplayGroupTree = False

                            Frm.WindowState = FormWindowState.Maximized
                            Frm.Show()

                            RptList_ALL_U = Nothing
                        Else
                            ' The default USD layout receives the full set of header, signature
                            ' and place texts along with the caption.
                            Dim RptList_ALL_U As New CrystalReport_posted_ledgers_USD
                            Dim Frm As New FrmPreview

                            '=======================================================================
                            Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                            If Rdo_kip.Checked = True Then
                                txt = RptList_ALL_U.ReportDefinition.ReportObjects("Text20")
                                txt.Text = "ສະກຸນເງິນ : LAK"
                            Else
                                txt = RptList_ALL_U.ReportDefinition.ReportObjects("Text20")
                                txt.Text = "ສະກຸນເງິນ : USD"

                            End If


                            txt = RptList_ALL_U.ReportDefinition.ReportObjects("Text14")
                            txt.Text = txtNo_id.Text

                            txt = RptList_ALL_U.ReportDefinition.ReportObjects("Text2")
                            txt.Text = txtheader1.Text
                            txt = RptList_ALL_U.ReportDefinition.ReportObjects("Text45")
                            txt.Text = txtSig1.Text

                            txt = RptList_ALL_U.ReportDefinition.ReportObjects("Text46")
                            txt.Text = txtSig2.Text
                            txt = RptList_ALL_U.ReportDefinition.ReportObjects("Text47")
                            txt.Text = txtSig3.Text
                            txt = RptList_ALL_U.ReportDefinition.ReportObjects("Text18")
                            txt.Text = txtSig4.Text
                            txt = RptList_ALL_U.ReportDefinition.ReportObjects("Text48")
                            txt.Text = txtplace.Text


                            txt = RptList_ALL_U.ReportDefinition.ReportObjects("Text14")
                            txt.Text = txtNo_id.Text

                            '======================
                            RptList_ALL_U.SetDataSource(rs)
                            RptList_ALL_U.Refresh()

                            Frm.ReportViewer.ReportSource = RptList_ALL_U
                            Frm.ReportViewer.DisplayGroupTree = False

                            Frm.WindowState = FormWindowState.Maximized
                            Frm.Show()

                            ' Same reference handling as the other branches: the preview keeps its
                            ' own reference to the report after this local is cleared.
                            RptList_ALL_U = Nothing
                        End If
                    End If
                End If
            End If
        End If

    End Sub
End Class
