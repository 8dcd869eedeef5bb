Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class FrmRpt_posted_ledgers_Form2
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs the whole ledger report on a Button2 click. It flags the offices picked in FG1, sets
    ''' shared filter fields and calls Load_data. It then fills extra columns in RPT_Ledgers and
    ''' RPT_Bank_Book with UPDATE joins and picks one Crystal Reports layout from the form's check
    ''' boxes and radio buttons. That layout is bound to the shared recordset rs and opened in a
    ''' maximized FrmPreview. A click opens at most one report. An empty recordset shows "Data
    ''' empty" and ends the handler.
    ''' </summary>
    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' ADD_Header and RateSetting run on every click, before any office flag or work table is
        ' touched, including clicks that later stop at the empty-data message.
        ADD_Header()

        RateSetting()
        ' st holds each SQL text sent through Conn.Execute in the language and description blocks;
        ' i indexes the FG1 rows in the marking loop.
        Dim st As String
        Dim i As Integer

        ' Clears the Ck flag on every AP_Office row first. Without this, offices ticked on an
        ' earlier click would stay flagged, because the loop below only ever sets Ck to 1 and
        ' never back to 0.
        Call Conn.Execute("UPDATE AP_Office Set Ck=0")

        ' Walks every grid row from 0 to Rows-1. Column 0 holds the pick state, and a row is
        ' skipped only when it reads exactly "0". Column 1 holds the office code prefix used to
        ' match off_id.
        For i = 0 To FG1.Rows - 1
            If Not FG1.TextMatrix(i, 0) = "0" Then
                ' Builds a prefix match on off_id. The code's length is the LEFT length, and the
                ' code itself is both the lower and the upper bound, so the pair of comparisons
                ' means the prefix equals the code. Example: code "01" gives
                ' left(AP_Office.off_id,'2')>='01' and left(AP_Office.off_id,'2')<='01', which
                ' flags off_id "01" and "0105" but not "02" or "1". Single quotes are doubled so
                ' they stay inside the SQL literal. Office_code is a shared field, so after the
                ' loop it keeps the last picked row's fragment.
                Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')>='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "' and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')<='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "' "
                ' "WHERE 1=1" lets the fragment in Office_code, which starts with "and", be
                ' appended unchanged. Each picked row sends its own UPDATE, so overlapping
                ' prefixes just set Ck=1 again on the same offices.
                Dim st1 As String = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " & Office_code & ""
                Call Conn.Execute(st1)

            End If
        Next

        ' Sql, s_code and Open_code are shared fields set just before Load_data is called. Sql
        ' carries a filter on the Ck flag that the loop has just set. The two code fields are
        ' emptied so nothing from a previous click remains in them.
        Sql = "and AP_Office.ck='1'   "
        s_code = ""
        Open_code = ""

        ' Load_data is called only after the Ck flags and the shared fields above are in place.
        ' The UPDATE statements below act on whatever rows RPT_Bank_Book and RPT_Ledgers hold
        ' after it returns.
        Call Load_data()

        ' Copies the journal reference number from gen_jn into both work tables, matching on
        ' certify. These are SQL Server UPDATE ... FROM joins. A work-table row with no matching
        ' certify keeps its current value. When several gen_jn rows share one certify, one of them
        ' is used with no defined order.
        Call Conn.Execute("update RPT_Bank_Book set  Referno =gen_jn.Referno from gen_jn where  RPT_Bank_Book.certify= gen_jn.certify ")
        Call Conn.Execute("update RPT_Ledgers set  Referno =gen_jn.Referno from gen_jn where  RPT_Ledgers.certify= gen_jn.certify ")

        ' The category is carried over only into RPT_Ledgers, while don_id goes into both tables;
        ' both use the same certify match as the reference number.
        Call Conn.Execute("update RPT_Ledgers set  Cat_id =gen_jn.Cat_id from gen_jn where  RPT_Ledgers.certify= gen_jn.certify ")
        Call Conn.Execute("update RPT_Ledgers set  don_id =gen_jn.don_id from gen_jn where  RPT_Ledgers.certify= gen_jn.certify ")
        Call Conn.Execute("update RPT_Bank_Book set  don_id =gen_jn.don_id from gen_jn where  RPT_Bank_Book.certify= gen_jn.certify ")

        ' Ac_code_N takes ACC_CODE.AC_CODE2 for each row's Ac_code. The Chk_ac_new queries below
        ' range-filter on Ac_code_N, so these updates must run before those SELECTs or the range
        ' would compare stale or empty values.
        Call Conn.Execute("update RPT_Ledgers set  Ac_code_N =ACC_CODE.AC_CODE2 from ACC_CODE where  RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE ")
        Call Conn.Execute("update RPT_Bank_Book set  Ac_code_N =ACC_CODE.AC_CODE2 from ACC_CODE where  RPT_Bank_Book.Ac_code= ACC_CODE.AC_CODE ")

        Call Conn.Execute("update RPT_Bank_Book set  Ac_code_dr_N =ACC_CODE.AC_CODE2 from ACC_CODE where  RPT_Bank_Book.Ac_code= ACC_CODE.AC_CODE ")
        Call Conn.Execute("update RPT_Bank_Book set  Ac_code_cr_N =ACC_CODE.AC_CODE2 from ACC_CODE where  RPT_Bank_Book.Ac_code= ACC_CODE.AC_CODE ")

        ' Fills the account name ac_nm and the description from ACC_CODE in the chosen language.
        ' Rdo_LAO and the fallback case, where neither language button is checked, read Name_L.
        ' Rdo_EN reads Name_E. Only the English branch also writes ac_nm into RPT_Bank_Book.
        If Rdo_LAO.Checked = True Then

            ' The description is first set to the account name too, so every matched row has text
            ' there even when the Chk_Discript block below does not run.
            st = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Call Conn.Execute(st)
            st = "   update RPT_Ledgers set descrip =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Call Conn.Execute(st)

        ElseIf Rdo_EN.Checked = True Then

            ' Name_E is the English account name. The bank book copy here is the only
            ' language-specific write to RPT_Bank_Book in this handler.
            st = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_E from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Call Conn.Execute(st)
            st = "   update RPT_Ledgers set descrip =  ACC_CODE.Name_E from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Call Conn.Execute(st)
            st = "   update RPT_Bank_Book set ac_nm =  ACC_CODE.Name_E from ACC_CODE where RPT_Bank_Book.Ac_code= ACC_CODE.AC_CODE"
            Call Conn.Execute(st)
        Else
            ' This fallback repeats the Rdo_LAO updates, so the local-language names are used
            ' whenever Rdo_EN is not checked.
            st = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Call Conn.Execute(st)
            st = "   update RPT_Ledgers set descrip =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Call Conn.Execute(st)
        End If

        ' When Chk_Discript is ticked, the descrip just filled with the account name is
        ' overwritten by the posting's own text from AP_ACC_Gen, matched on certify. This block
        ' must stay after the language block, or the account name would replace the posting text
        ' again. Rows with no AP_ACC_Gen match keep the account name.
        If Chk_Discript.Checked = True Then


            If Rdo_EN.Checked = True Then

                ' English reports take the descripe column.
                st = "   update RPT_Ledgers set  descrip =AP_ACC_Gen.descripe from AP_ACC_Gen where  RPT_Ledgers.certify= AP_ACC_Gen.certify  "
                Call Conn.Execute(st)

            Else
                ' Every setting other than Rdo_EN takes descrip, including the case where neither
                ' language button is checked.
                st = "   update RPT_Ledgers set  descrip =AP_ACC_Gen.descrip from AP_ACC_Gen where  RPT_Ledgers.certify= AP_ACC_Gen.certify  "
                Call Conn.Execute(st)

            End If

        End If

        ' Chk_ac_new chooses the layouts whose range filter uses Ac_code_N. The later block runs
        ' when Chk_ac_new is unchecked. The two tests are opposite, so one click reaches only one
        ' of the two blocks.
        If Chk_ac_new.Checked = True Then

            ' With Rdo_All_cur checked, the report reads RPT_Bank_Book and has a language choice.
            ' Otherwise it reads RPT_Ledgers and has a currency-specific layout.
            If Rdo_All_cur.Checked = True Then

                ' Rdo_acc_all means no account range is applied. The work table is cross-joined
                ' with AP_Office and kept to the one office Off_Id, and shr_cuntry2 is appended as
                ' an extra filter fragment.
                If Rdo_acc_all.Checked = True Then

                    ' The CROSS JOIN with a single office row adds that office's local and English
                    ' name and address, phone, fax and logo to every ledger row. The rows come out
                    ' ordered by date_work.
                    Dim st1 As String = " SELECT  RPT_Bank_Book.* ,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                     "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL ,dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE, dbo.AP_Office.off_NoE, " & _
                     "     dbo.AP_Office.off_VillageE, dbo.AP_Office.Off_DistE, dbo.AP_Office.Off_ProvE , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo" & _
                     "  from RPT_Bank_Book  " & _
                     "  CROSS JOIN       dbo.AP_Office    where 1=1  " & _
                     "  and  AP_Office.off_id='" & Off_Id & "' " & shr_cuntry2 & "    order by   date_work "

                    ' LoadRs fills the shared recordset rs, which the RecordCount check and
                    ' SetDataSource below read.
                    Call LoadRs(st1, rs)
                Else

                    ' Same query plus an account range on the first characters of Ac_code_N, and
                    ' the length of each bound sets how many characters are compared. Example:
                    ' from "11" and to "12" give left(Ac_code_N,'2')>='11' and
                    ' left(Ac_code_N,'2')<='12', so "1105" and "1299" pass and "1301" does not.
                    ' Bounds of different lengths compare different prefix lengths at each end.
                    Dim st2 As String = " SELECT  RPT_Bank_Book.* ,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                     "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL  ,dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE, dbo.AP_Office.off_NoE, " & _
                     "     dbo.AP_Office.off_VillageE, dbo.AP_Office.Off_DistE, dbo.AP_Office.Off_ProvE ,dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo" & _
                     "  from RPT_Bank_Book  " & _
                     "  CROSS JOIN       dbo.AP_Office    where 1=1  " & _
                     "  and  AP_Office.off_id='" & Off_Id & "'  " & shr_cuntry2 & _
                     "    and  left(Ac_code_N,'" & Len(txtacc_from.Text) & "')>='" & Replace(txtacc_from.Text, "'", "''") & "' and  left(Ac_code_N,'" & Len(txtacc_to.Text) & "')<='" & Replace(txtacc_to.Text, "'", "''") & "'    order by   date_work "


                    Call LoadRs(st2, rs)
                End If

                ' An empty result stops the handler with a message. No preview opens, and the flag
                ' and column updates made above stay in the database.
                If rs.RecordCount = 0 Then
                    MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                    Exit Sub
                End If


                ' Lang picks the layout whose class name ends in _E or the one without it. Both
                ' receive the same seven text objects from the form.
                If Lang = True Then
                    Dim objrpt As New CrystalReport_posted_ledgers_ALL_AC_New_E

                    Dim frm1 As FrmPreview = New FrmPreview
                    ' ReportObjects is looked up by each object's name in the layout, so these
                    ' names must match the text objects designed into that report.
                    Dim txtObj As TextObject

                    ' Text13 gets the document number, Text2 the header line, Text45, Text46,
                    ' Text47 and Text18 the four signature lines, and Text48 the place. All of
                    ' them come straight from the form's text boxes.
                    txtObj = objrpt.ReportDefinition.ReportObjects("Text13")
                    txtObj.Text = txtNo_id.Text

                    txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                    txtObj.Text = txtheader1.Text

                    txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                    txtObj.Text = txtSig1.Text

                    txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                    txtObj.Text = txtSig2.Text

                    txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                    txtObj.Text = txtSig3.Text

                    txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                    txtObj.Text = txtSig4.Text

                    txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                    txtObj.Text = txtplace.Text

                    ' The data source is bound after the text objects are filled and before the
                    ' viewer receives the report. Refresh makes the engine read the bound
                    ' recordset again.
                    objrpt.SetDataSource(rs)
                    objrpt.Refresh()

                    ' The group tree is hidden and the preview is shown modeless, so this handler
                    ' returns while the window stays open.
                    frm1.ReportViewer.ReportSource = objrpt
                    frm1.ReportViewer.DisplayGroupTree() = False
                    frm1.WindowState = FormWindowState.Maximized
                    frm1.Show()

                    ' Setting objrpt to Nothing only drops this local reference. The viewer still
                    ' references the report object, which stays alive while the preview is open.
                    objrpt = Nothing


                Else

                    ' Counterpart layout without the _E suffix, filled with the same number,
                    ' header, signature and place fields.
                    Dim objrpt As New CrystalReport_posted_ledgers_ALL_AC_New

                    Dim frm1 As FrmPreview = New FrmPreview
                    Dim txtObj As TextObject

                    txtObj = objrpt.ReportDefinition.ReportObjects("Text13")
                    txtObj.Text = txtNo_id.Text

                    txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                    txtObj.Text = txtheader1.Text

                    txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                    txtObj.Text = txtSig1.Text

                    txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                    txtObj.Text = txtSig2.Text

                    txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                    txtObj.Text = txtSig3.Text

                    txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                    txtObj.Text = txtSig4.Text

                    txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                    txtObj.Text = txtplace.Text

                    objrpt.SetDataSource(rs)
                    objrpt.Refresh()

                    frm1.ReportViewer.ReportSource = objrpt
                    frm1.ReportViewer.DisplayGroupTree() = False
                    frm1.WindowState = FormWindowState.Maximized
                    frm1.Show()

                    objrpt = Nothing


                End If


            Else


                ' RPT_Ledgers query for the single-currency path under Chk_ac_new. It appends
                ' shr_cuntry rather than shr_cuntry2 and selects only the local office address
                ' columns.
                If Rdo_acc_all.Checked = True Then

                    Dim st3 As String = " SELECT  RPT_Ledgers.* ,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                 "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo" & _
                 "  from RPT_Ledgers  " & _
                 "  CROSS JOIN       dbo.AP_Office    where 1=1  " & _
                 "  and  AP_Office.off_id='" & Off_Id & "'   " & shr_cuntry & "    order by   date_work "


                    ' rs is replaced here, so the layouts below bind to ledger rows rather than
                    ' bank book rows.
                    Call LoadRs(st3, rs)
                Else


                    ' Range version, using the same prefix comparison on Ac_code_N as the bank
                    ' book range query above.
                    Dim st4 As String = " SELECT  RPT_Ledgers.* ,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                 "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo" & _
                 "  from RPT_Ledgers  " & _
                 "  CROSS JOIN       dbo.AP_Office  where 1=1 " & _
                 "and  AP_Office.off_id='" & Off_Id & "  " & shr_cuntry & _
                 " '  and  left(Ac_code_N,'" & Len(txtacc_from.Text) & "')>='" & Replace(txtacc_from.Text, "'", "''") & "' and  left(Ac_code_N,'" & Len(txtacc_to.Text) & "')<='" & Replace(txtacc_to.Text, "'", "''") & "'    order by   date_work "

                    Call LoadRs(st4, rs)
                End If

                ' The empty check is repeated for this path; it comes after every UPDATE, so those
                ' changes stay applied even when no report appears.
                If rs.RecordCount = 0 Then
                    MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                    Exit Sub
                End If

                ' Rdo_kip opens the LAK layout and Rdo_USD the USD one. If neither is checked, no
                ' preview opens and the handler ends without a message.
                If Rdo_kip.Checked = True Then
                    Dim objrpt As New CrystalReport_posted_ledgers_AC_New
                    Dim txtObj As TextObject

                    Dim frm1 As FrmPreview = New FrmPreview

                    If Rdo_kip.Checked = True Then
                        ' Text20 is the currency caption, written in Lao script followed by the
                        ' currency code. With Rdo_kip checked in this branch, it shows LAK.
                        txtObj = objrpt.ReportDefinition.ReportObjects("Text20")
                        txtObj.Text = "ສະກຸນເງິນ : LAK"

                    Else
                        txtObj = objrpt.ReportDefinition.ReportObjects("Text20")
                        txtObj.Text = "ສະກຸນເງິນ : USD"

                    End If

                    ' Text14 carries the document number. These layouts get no header, signature
                    ' or place text.
                    txtObj = objrpt.ReportDefinition.ReportObjects("Text14")
                    txtObj.Text = txtNo_id.Text


                    objrpt.SetDataSource(rs)
                    objrpt.Refresh()

                    frm1.ReportViewer.ReportSource = objrpt
                    frm1.ReportViewer.DisplayGroupTree() = False
                    frm1.WindowState = FormWindowState.Maximized
                    frm1.Show()

                    objrpt = Nothing
                ElseIf Rdo_USD.Checked = True Then

                    ' USD layout, filled with the same two text objects as the LAK one; Text20
                    ' shows USD here because Rdo_kip is not checked on this branch.
                    Dim objrpt As New CrystalReport_posted_ledgers_USD_AC_New
                    Dim txtObj As TextObject

                    Dim frm1 As FrmPreview = New FrmPreview

                    If Rdo_kip.Checked = True Then
                        txtObj = objrpt.ReportDefinition.ReportObjects("Text20")
                        txtObj.Text = "ສະກຸນເງິນ : LAK"

                    Else
                        txtObj = objrpt.ReportDefinition.ReportObjects("Text20")
                        txtObj.Text = "ສະກຸນເງິນ : USD"

                    End If

                    txtObj = objrpt.ReportDefinition.ReportObjects("Text14")
                    txtObj.Text = txtNo_id.Text


                    objrpt.SetDataSource(rs)
                    objrpt.Refresh()

                    frm1.ReportViewer.ReportSource = objrpt
                    frm1.ReportViewer.DisplayGroupTree() = False
                    frm1.WindowState = FormWindowState.Maximized
                    frm1.Show()

                    objrpt = Nothing

                End If


            End If

        End If


        ' Chk_ac_new unchecked: the data comes from RPT_Ledgers, and any account range compares
        ' the raw ac_code.
        If Chk_ac_new.Checked = False Then


            If Rdo_All_cur.Checked = True Then

                ' Copies the creating and last-editing user from AP_ACC_Gen by certify, for the
                ' layouts that show them. It runs only on the all-currency path, before its
                ' SELECT.
                st = " update RPT_Ledgers set  Create_user= AP_ACC_Gen.Create_user , last_user= AP_ACC_Gen.last_user from AP_ACC_Gen where RPT_Ledgers.certify=AP_ACC_Gen.certify  "
                Call Conn.Execute(st)

                If Rdo_acc_all.Checked = True Then

                    ' Unlike the other queries, this one lists RPT_Ledgers columns explicitly and
                    ' puts the shared mformat text into the select list as a column named mformat.
                    ' Whatever SQL expression mformat holds is evaluated for each row and reaches
                    ' the report as that column.
                    Dim st_1 As String = " SELECT " & mformat & "  as mformat  ,  RPT_Ledgers.Create_user,RPT_Ledgers.last_user,  RPT_Ledgers.Date_work, RPT_Ledgers.certify, RPT_Ledgers.Referno, " & _
                            "RPT_Ledgers.descrip, RPT_Ledgers.Ac_code, RPT_Ledgers.Ac_code_N, RPT_Ledgers.Ac_nm, RPT_Ledgers.ac_code_Dr, " & _
                             "   RPT_Ledgers.ac_code_Cr, RPT_Ledgers.nm_Dr, RPT_Ledgers.nm_Cr, RPT_Ledgers.amt_dr , RPT_Ledgers.amt_cr , RPT_Ledgers.opening , RPT_Ledgers.rem , RPT_Ledgers.cnt, RPT_Ledgers.lck, " & _
                              "       RPT_Ledgers.Cat_id, RPT_Ledgers.don_id, dbo.AP_Office.off_nm, dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                               "   dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax ,AP_Office.com_logo  " & _
                               "    ,dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE, dbo.AP_Office.off_VillageE, dbo.AP_Office.Off_DistE, dbo.AP_Office.Off_ProvE  " & _
                        " from RPT_Ledgers  " & _
                         "  CROSS JOIN       dbo.AP_Office    where 1=1  " & _
                        "  and  AP_Office.off_id='" & Off_Id & "' " & shr_cuntry2 & _
                        "    order by   date_work "
                    Call LoadRs(st_1, rs)

                Else

                    ' The range here uses ac_code rather than Ac_code_N, with the same prefix
                    ' rule. Bounds "5" and "6" give left(ac_code,'1') from '5' to '6', so "5100"
                    ' and "6999" pass and "7000" does not.
                    Dim st_2 As String = " SELECT  " & mformat & "  as mformat  , RPT_Ledgers.Create_user,RPT_Ledgers.last_user, RPT_Ledgers.Date_work, RPT_Ledgers.certify, RPT_Ledgers.Referno, " & _
                               "RPT_Ledgers.descrip, RPT_Ledgers.Ac_code, RPT_Ledgers.Ac_code_N, RPT_Ledgers.Ac_nm, RPT_Ledgers.ac_code_Dr, " & _
                               "   RPT_Ledgers.ac_code_Cr, RPT_Ledgers.nm_Dr, RPT_Ledgers.nm_Cr, RPT_Ledgers.amt_dr , RPT_Ledgers.amt_cr, RPT_Ledgers.opening , RPT_Ledgers.rem , RPT_Ledgers.cnt, RPT_Ledgers.lck, " & _
                               "       RPT_Ledgers.Cat_id, RPT_Ledgers.don_id, dbo.AP_Office.off_nm, dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                               "   dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax  ,AP_Office.com_logo  " & _
                               "     ,dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE, dbo.AP_Office.off_VillageE, dbo.AP_Office.Off_DistE, dbo.AP_Office.Off_ProvE  " & _
                               " from RPT_Ledgers  " & _
                               "  CROSS JOIN       dbo.AP_Office    where 1=1  " & _
                               "  and  AP_Office.off_id='" & Off_Id & "'  " & shr_cuntry2 & _
                               "    and  left(ac_code,'" & Len(txtacc_from.Text) & "')>='" & Replace(txtacc_from.Text, "'", "''") & "' and  left(ac_code,'" & Len(txtacc_to.Text) & "')<='" & Replace(txtacc_to.Text, "'", "''") & "'    order by   date_work "
                    Call LoadRs(st_2, rs)

                End If

                ' Same empty-result stop as on the other paths. It follows the Create_user update,
                ' so that update stays applied.
                If rs.RecordCount = 0 Then
                    MsgBox("Data empty", MsgBoxStyle.Information, "Check")


                    Exit Sub
                End If

                ' CheckBox5 changes the result only when Lang is False: it swaps the LAO and EN
                ' layouts for their _User variants. With Lang True, or with CheckBox5 unchecked,
                ' Rdo_LAO opens Form2, Rdo_EN opens Form2_E, and Form2_L_E opens when neither is
                ' checked.
                If CheckBox5.Checked = True Then
                    If Lang = True Then

                        If Rdo_LAO.Checked = True Then

                            ' Every layout in the Form2 family gets the same seven text objects:
                            ' document number, header, four signatures and place.
                            Dim objrpt As New CrystalReport_posted_ledgers_Form2
                            Dim txtObj As TextObject
                            Dim frm1 As FrmPreview = New FrmPreview

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text13")
                            txtObj.Text = txtNo_id.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                            txtObj.Text = txtheader1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                            txtObj.Text = txtSig1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                            txtObj.Text = txtSig2.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                            txtObj.Text = txtSig3.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                            txtObj.Text = txtSig4.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                            txtObj.Text = txtplace.Text

                            objrpt.SetDataSource(rs)
                            objrpt.Refresh()

                            frm1.ReportViewer.ReportSource = objrpt
                            frm1.ReportViewer.DisplayGroupTree() = False
                            frm1.WindowState = FormWindowState.Maximized
                            frm1.Show()
                            objrpt = Nothing


                        ElseIf Rdo_EN.Checked = True Then

                            ' English layout of the same family; its field list matches the
                            ' English names written into RPT_Ledgers earlier.
                            Dim objrpt As New CrystalReport_posted_ledgers_Form2_E
                            Dim txtObj As TextObject
                            Dim frm1 As FrmPreview = New FrmPreview

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text13")
                            txtObj.Text = txtNo_id.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                            txtObj.Text = txtheader1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                            txtObj.Text = txtSig1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                            txtObj.Text = txtSig2.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                            txtObj.Text = txtSig3.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                            txtObj.Text = txtSig4.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                            txtObj.Text = txtplace.Text

                            objrpt.SetDataSource(rs)
                            objrpt.Refresh()

                            frm1.ReportViewer.ReportSource = objrpt
                            frm1.ReportViewer.DisplayGroupTree() = False
                            frm1.WindowState = FormWindowState.Maximized
                            frm1.Show()
                            objrpt = Nothing

                        Else

                            ' Form2_L_E is the fallback when neither language button is checked,
                            ' and it stays the fallback in the _User set below.
                            Dim objrpt As New CrystalReport_posted_ledgers_Form2_L_E
                            Dim txtObj As TextObject
                            Dim frm1 As FrmPreview = New FrmPreview

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text13")
                            txtObj.Text = txtNo_id.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                            txtObj.Text = txtheader1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                            txtObj.Text = txtSig1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                            txtObj.Text = txtSig2.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                            txtObj.Text = txtSig3.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                            txtObj.Text = txtSig4.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                            txtObj.Text = txtplace.Text

                            objrpt.SetDataSource(rs)
                            objrpt.Refresh()

                            frm1.ReportViewer.ReportSource = objrpt
                            frm1.ReportViewer.DisplayGroupTree() = False
                            frm1.WindowState = FormWindowState.Maximized
                            frm1.Show()
                            objrpt = Nothing

                        End If

                    Else

                        If Rdo_LAO.Checked = True Then

                            ' The _User layouts sit on the same recordset, whose select list
                            ' carries Create_user and last_user from the update above.
                            Dim objrpt As New CrystalReport_posted_ledgers_Form2_User
                            Dim txtObj As TextObject
                            Dim frm1 As FrmPreview = New FrmPreview

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text13")
                            txtObj.Text = txtNo_id.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                            txtObj.Text = txtheader1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                            txtObj.Text = txtSig1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                            txtObj.Text = txtSig2.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                            txtObj.Text = txtSig3.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                            txtObj.Text = txtSig4.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                            txtObj.Text = txtplace.Text

                            objrpt.SetDataSource(rs)
                            objrpt.Refresh()

                            frm1.ReportViewer.ReportSource = objrpt
                            frm1.ReportViewer.DisplayGroupTree() = False
                            frm1.WindowState = FormWindowState.Maximized
                            frm1.Show()
                            objrpt = Nothing

                        ElseIf Rdo_EN.Checked = True Then

                            ' English _User layout with the same seven text fields as the others.
                            Dim objrpt As New CrystalReport_posted_ledgers_Form2_E_User
                            Dim txtObj As TextObject
                            Dim frm1 As FrmPreview = New FrmPreview

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text13")
                            txtObj.Text = txtNo_id.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                            txtObj.Text = txtheader1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                            txtObj.Text = txtSig1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                            txtObj.Text = txtSig2.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                            txtObj.Text = txtSig3.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                            txtObj.Text = txtSig4.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                            txtObj.Text = txtplace.Text

                            objrpt.SetDataSource(rs)
                            objrpt.Refresh()

                            frm1.ReportViewer.ReportSource = objrpt
                            frm1.ReportViewer.DisplayGroupTree() = False
                            frm1.WindowState = FormWindowState.Maximized
                            frm1.Show()
                            objrpt = Nothing

                        Else

                            Dim objrpt As New CrystalReport_posted_ledgers_Form2_L_E
                            Dim txtObj As TextObject
                            Dim frm1 As FrmPreview = New FrmPreview

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text13")
                            txtObj.Text = txtNo_id.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                            txtObj.Text = txtheader1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                            txtObj.Text = txtSig1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                            txtObj.Text = txtSig2.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                            txtObj.Text = txtSig3.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                            txtObj.Text = txtSig4.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                            txtObj.Text = txtplace.Text

                            objrpt.SetDataSource(rs)
                            objrpt.Refresh()

                            frm1.ReportViewer.ReportSource = objrpt
                            frm1.ReportViewer.DisplayGroupTree() = False
                            frm1.WindowState = FormWindowState.Maximized
                            frm1.Show()
                            objrpt = Nothing

                        End If
                    End If

                    ' Leaves right after the preview is shown; the two branches of CheckBox5 end
                    ' the same way.
                    Exit Sub

                Else
                    ' With CheckBox5 unchecked, both values of Lang lead to the same three layouts
                    ' chosen by the language buttons.
                    If Lang = True Then

                        If Rdo_LAO.Checked = True Then

                            Dim objrpt As New CrystalReport_posted_ledgers_Form2

                            Dim frm1 As FrmPreview = New FrmPreview
                            Dim txtObj As TextObject

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text13")
                            txtObj.Text = txtNo_id.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                            txtObj.Text = txtheader1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                            txtObj.Text = txtSig1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                            txtObj.Text = txtSig2.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                            txtObj.Text = txtSig3.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                            txtObj.Text = txtSig4.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                            txtObj.Text = txtplace.Text

                            objrpt.SetDataSource(rs)
                            objrpt.Refresh()

                            frm1.ReportViewer.ReportSource = objrpt
                            frm1.ReportViewer.DisplayGroupTree() = False
                            frm1.WindowState = FormWindowState.Maximized
                            frm1.Show()
                            objrpt = Nothing

                        ElseIf Rdo_EN.Checked = True Then

                            Dim objrpt As New CrystalReport_posted_ledgers_Form2_E

                            Dim frm1 As FrmPreview = New FrmPreview
                            Dim txtObj As TextObject

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text13")
                            txtObj.Text = txtNo_id.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                            txtObj.Text = txtheader1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                            txtObj.Text = txtSig1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                            txtObj.Text = txtSig2.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                            txtObj.Text = txtSig3.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                            txtObj.Text = txtSig4.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                            txtObj.Text = txtplace.Text

                            objrpt.SetDataSource(rs)
                            objrpt.Refresh()

                            frm1.ReportViewer.ReportSource = objrpt
                            frm1.ReportViewer.DisplayGroupTree() = False
                            frm1.WindowState = FormWindowState.Maximized
                            frm1.Show()
                            objrpt = Nothing

                        Else

                            Dim objrpt As New CrystalReport_posted_ledgers_Form2_L_E

                            Dim frm1 As FrmPreview = New FrmPreview
                            Dim txtObj As TextObject

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text13")
                            txtObj.Text = txtNo_id.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                            txtObj.Text = txtheader1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                            txtObj.Text = txtSig1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                            txtObj.Text = txtSig2.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                            txtObj.Text = txtSig3.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                            txtObj.Text = txtSig4.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                            txtObj.Text = txtplace.Text

                            objrpt.SetDataSource(rs)
                            objrpt.Refresh()

                            frm1.ReportViewer.ReportSource = objrpt
                            frm1.ReportViewer.DisplayGroupTree() = False
                            frm1.WindowState = FormWindowState.Maximized
                            frm1.Show()
                            objrpt = Nothing

                        End If
                    Else

                        If Rdo_LAO.Checked = True Then

                            Dim objrpt As New CrystalReport_posted_ledgers_Form2

                            Dim frm1 As FrmPreview = New FrmPreview
                            Dim txtObj As TextObject

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text13")
                            txtObj.Text = txtNo_id.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                            txtObj.Text = txtheader1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                            txtObj.Text = txtSig1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                            txtObj.Text = txtSig2.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                            txtObj.Text = txtSig3.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                            txtObj.Text = txtSig4.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                            txtObj.Text = txtplace.Text

                            objrpt.SetDataSource(rs)
                            objrpt.Refresh()

                            frm1.ReportViewer.ReportSource = objrpt
                            frm1.ReportViewer.DisplayGroupTree() = False
                            frm1.WindowState = FormWindowState.Maximized
                            frm1.Show()
                            objrpt = Nothing

                        ElseIf Rdo_EN.Checked = True Then

                            Dim objrpt As New CrystalReport_posted_ledgers_Form2_E

                            Dim frm1 As FrmPreview = New FrmPreview
                            Dim txtObj As TextObject

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text13")
                            txtObj.Text = txtNo_id.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                            txtObj.Text = txtheader1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                            txtObj.Text = txtSig1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                            txtObj.Text = txtSig2.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                            txtObj.Text = txtSig3.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                            txtObj.Text = txtSig4.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                            txtObj.Text = txtplace.Text

                            objrpt.SetDataSource(rs)
                            objrpt.Refresh()

                            frm1.ReportViewer.ReportSource = objrpt
                            frm1.ReportViewer.DisplayGroupTree() = False
                            frm1.WindowState = FormWindowState.Maximized
                            frm1.Show()
                            objrpt = Nothing

                        Else

                            Dim objrpt As New CrystalReport_posted_ledgers_Form2_L_E

                            Dim frm1 As FrmPreview = New FrmPreview
                            Dim txtObj As TextObject

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text13")
                            txtObj.Text = txtNo_id.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                            txtObj.Text = txtheader1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                            txtObj.Text = txtSig1.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                            txtObj.Text = txtSig2.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                            txtObj.Text = txtSig3.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                            txtObj.Text = txtSig4.Text

                            txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                            txtObj.Text = txtplace.Text

                            objrpt.SetDataSource(rs)
                            objrpt.Refresh()

                            frm1.ReportViewer.ReportSource = objrpt
                            frm1.ReportViewer.DisplayGroupTree() = False
                            frm1.WindowState = FormWindowState.Maximized
                            frm1.Show()
                            objrpt = Nothing

                        End If

                    End If

                End If

                ' Ends the all-currency path, so it never reaches the single-currency queries in
                ' the Else branch.
                Exit Sub

            Else


                ' Single-currency path: it selects the full RPT_Ledgers row plus local and English
                ' office columns for office Off_Id, filtered with shr_cuntry.
                If Rdo_acc_all.Checked = True Then

                    Dim st5 As String = " SELECT  RPT_Ledgers.* ,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                          "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo  " & _
                          "     ,dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE, dbo.AP_Office.off_VillageE, dbo.AP_Office.Off_DistE, dbo.AP_Office.Off_ProvE  " & _
                          " from RPT_Ledgers  " & _
                          "  CROSS JOIN       dbo.AP_Office    where 1=1  " & _
                          "  and  AP_Office.off_id='" & Off_Id & "'   " & shr_cuntry & "    order by   date_work "
                    Call LoadRs(st5, rs)


                Else


                    ' In the range version, off_StrtE is replaced by off_NoE, a space and
                    ' off_StrtE joined with +. Example: "12" and "Main Rd" give "12 Main Rd".
                    ' Under SQL Server's default null handling, a NULL in either part makes the
                    ' joined value NULL.
                    Dim st6 As String = " SELECT  RPT_Ledgers.* ,dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                      "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL , dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo  " & _
                      "     ,dbo.AP_Office.off_nmE,  " & _
                      "  dbo.AP_Office.off_NoE+' '  + dbo.AP_Office.off_StrtE as  off_StrtE , " & _
                      "dbo.AP_Office.off_VillageE, dbo.AP_Office.Off_DistE, dbo.AP_Office.Off_ProvE  " & _
                      " from RPT_Ledgers  " & _
                      "  CROSS JOIN       dbo.AP_Office  where 1=1 " & _
                      "and  AP_Office.off_id='" & Off_Id & "  " & shr_cuntry & _
                      " '  and  left(ac_code,'" & Len(txtacc_from.Text) & "')>='" & Replace(txtacc_from.Text, "'", "''") & "' and  left(ac_code,'" & Len(txtacc_to.Text) & "')<='" & Replace(txtacc_to.Text, "'", "''") & "'    order by   date_work "

                    Call LoadRs(st6, rs)
                End If

                ' Empty check for the single-currency path, with the same message and stop as
                ' before.
                If rs.RecordCount = 0 Then
                    MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                    Exit Sub
                End If

                ' Rdo_kip and Rdo_USD each pick a pair of layouts, and Lang chooses the _E member
                ' of the pair. If neither currency button is checked, nothing opens.
                If Rdo_kip.Checked = True Then

                    If Lang = True Then

                        ' The _E LAK layout gets only the currency caption and the document
                        ' number, not the header, signature or place fields.
                        Dim objrpt As New CrystalReport_posted_ledgers_E
                        Dim frm1 As FrmPreview = New FrmPreview
                        Dim txtObj As TextObject


                        ' The _E layouts take the plain "Currency :" caption, and the others take
                        ' the Lao-script caption. With Rdo_kip checked here, the caption ends in
                        ' LAK.
                        If Rdo_kip.Checked = True Then
                            txtObj = objrpt.ReportDefinition.ReportObjects("Text20")
                            txtObj.Text = "Currency : LAK"

                        Else
                            txtObj = objrpt.ReportDefinition.ReportObjects("Text20")
                            txtObj.Text = "Currency : USD"

                        End If

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text14")
                        txtObj.Text = txtNo_id.Text


                        objrpt.SetDataSource(rs)
                        objrpt.Refresh()

                        frm1.ReportViewer.ReportSource = objrpt
                        frm1.ReportViewer.DisplayGroupTree() = False
                        frm1.WindowState = FormWindowState.Maximized
                        frm1.Show()

                        objrpt = Nothing


                    Else

                        ' The LAK layout without the suffix gets the currency caption, document
                        ' number, header, four signatures and place.
                        Dim objrpt As New CrystalReport_posted_ledgers
                        Dim frm1 As FrmPreview = New FrmPreview
                        Dim txtObj As TextObject


                        If Rdo_kip.Checked = True Then
                            txtObj = objrpt.ReportDefinition.ReportObjects("Text20")
                            txtObj.Text = "ສະກຸນເງິນ : LAK"

                        Else
                            txtObj = objrpt.ReportDefinition.ReportObjects("Text20")
                            txtObj.Text = "ສະກຸນເງິນ : USD"

                        End If

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text14")
                        txtObj.Text = txtNo_id.Text

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                        txtObj.Text = txtheader1.Text

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                        txtObj.Text = txtSig1.Text

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                        txtObj.Text = txtSig2.Text

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                        txtObj.Text = txtSig3.Text

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                        txtObj.Text = txtSig4.Text

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                        txtObj.Text = txtplace.Text

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text14")
                        txtObj.Text = txtNo_id.Text


                        ' Binding follows the same order as on every path: text objects first,
                        ' then the data source, then Refresh, then the viewer.
                        objrpt.SetDataSource(rs)
                        objrpt.Refresh()

                        frm1.ReportViewer.ReportSource = objrpt
                        frm1.ReportViewer.DisplayGroupTree() = False
                        frm1.WindowState = FormWindowState.Maximized
                        frm1.Show()

                        objrpt = Nothing

                    End If
                ElseIf Rdo_USD.Checked = True Then

                    ' The USD layouts mirror the LAK ones. The _E layout gets the caption and
                    ' number; the other gets the full set of text fields.
                    If Lang = True Then

                        Dim objrpt As New CrystalReport_posted_ledgers_USD_E
                        Dim frm1 As FrmPreview = New FrmPreview
                        Dim txtObj As TextObject


                        ' Rdo_kip is unchecked on this branch, so Text20 reads "Currency : USD".
                        If Rdo_kip.Checked = True Then
                            txtObj = objrpt.ReportDefinition.ReportObjects("Text20")
                            txtObj.Text = "Currency : LAK"

                        Else
                            txtObj = objrpt.ReportDefinition.ReportObjects("Text20")
                            txtObj.Text = "Currency : USD"

                        End If

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text14")
                        txtObj.Text = txtNo_id.Text


                        objrpt.SetDataSource(rs)
                        objrpt.Refresh()

                        frm1.ReportViewer.ReportSource = objrpt
                        frm1.ReportViewer.DisplayGroupTree() = False
                        frm1.WindowState = FormWindowState.Maximized
                        frm1.Show()

                        objrpt = Nothing


                    Else

                        ' USD layout without the suffix; its Lao-script caption ends in USD for
                        ' the same reason.
                        Dim objrpt As New CrystalReport_posted_ledgers_USD
                        Dim frm1 As FrmPreview = New FrmPreview
                        Dim txtObj As TextObject


                        If Rdo_kip.Checked = True Then
                            txtObj = objrpt.ReportDefinition.ReportObjects("Text20")
                            txtObj.Text = "ສະກຸນເງິນ : LAK"

                        Else
                            txtObj = objrpt.ReportDefinition.ReportObjects("Text20")
                            txtObj.Text = "ສະກຸນເງິນ : USD"

                        End If

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text14")
                        txtObj.Text = txtNo_id.Text

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text2")
                        txtObj.Text = txtheader1.Text

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text45")
                        txtObj.Text = txtSig1.Text

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text46")
                        txtObj.Text = txtSig2.Text

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text47")
                        txtObj.Text = txtSig3.Text

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text18")
                        txtObj.Text = txtSig4.Text

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text48")
                        txtObj.Text = txtplace.Text

                        txtObj = objrpt.ReportDefinition.ReportObjects("Text14")
                        txtObj.Text = txtNo_id.Text


                        ' rs at this point holds the single-currency ledger rows loaded by st5 or
                        ' st6.
                        objrpt.SetDataSource(rs)
                        objrpt.Refresh()

                        frm1.ReportViewer.ReportSource = objrpt
                        frm1.ReportViewer.DisplayGroupTree() = False
                        frm1.WindowState = FormWindowState.Maximized
                        frm1.Show()

                        ' Only the local reference is dropped here; the open preview keeps the
                        ' report object.
                        objrpt = Nothing

                    End If

                End If

            End If


        End If



    End Sub

End Class
