' Builds general-journal reports for a chosen period from the date pickers, and fills temporary
' reporting tables with INSERT…SELECT statements. Every query reads the same two controls,
' dpFromDate and dpToDate, as an inclusive range. loaddate can set that range from a month and a
' year. Button3_Click builds the journal query and loads it into the shared recordset RSC through
' LoadRs. It then picks one of several Crystal Reports layouts and shows it in a preview window.
' Load_insert_Cmbgrp and Inst only write to the database, through the shared connection
' MDConnection.Conn.
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_Gen_jurnal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CloseFrom runs first, while the form and its controls still exist, and then the form closes.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call CloseFrom()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Only forwards to UPDATE_Edit_Header. Button3_Click calls this before it builds the journal
    ''' query, so that step always runs ahead of the report.
    ''' </summary>
    Private Sub ADD_Header()

        Call UPDATE_Edit_Header()
    End Sub

    ''' <summary>
    ''' Sets the range to one whole calendar month. The text is built day/month/year, so the picker
    ''' must read it in that order. The end date is the first of the next month minus one day. For
    ''' February in a leap year: the 1st of February plus one month is the 1st of March, and minus a
    ''' day gives the 29th of February.
    ''' </summary>
    Private Sub loaddate()
        dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub
    ''' <summary>
    ''' Appends supplier bills and supplier payments for the period to RPT_OPEN_SUPP, with one
    ''' statement per currency. Each row fills only the amount column for its own currency, so the
    ''' LAK, THB and USD totals can be summed side by side. Nothing here clears the table first.
    ''' </summary>
    Private Sub Inst()
        Dim Sq1, Sq2, Sq3, Sq4, Sq5, Sq6 As String

        ' Bills come from Stock_in. Bill_Amt goes into the column named for the bill's currency,
        ' and BETWEEN includes both end dates.
        Sq1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                " FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='LAK'  AND   Stock_in.Bill_Dt " & _
                "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(Sq1)

        Sq2 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
              " FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='THB'  AND   Stock_in.Bill_Dt " & _
              "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(Sq2)

        Sq3 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
              " FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='USD'  AND   Stock_in.Bill_Dt " & _
              "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"

        MDConnection.Conn.Execute(Sq3)
        ' Payments come from Bill_paid_SuppNEW. Lft_no and Lft_Dt are stored as Bill_Plaid and
        ' Dt_Plaid, and Paid_All goes into the PAY_AMT column for that currency.
        Sq4 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK)  SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
             " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK'  AND   Bill_paid_SuppNEW.Lft_Dt " & _
             "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(Sq4)

        Sq5 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB)  SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
              " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='THB'  AND   Bill_paid_SuppNEW.Lft_Dt " & _
              "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(Sq5)


        Sq6 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD)  SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
               " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='USD'  AND   Bill_paid_SuppNEW.Lft_Dt " & _
               "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(Sq6)

    End Sub

    ''' <summary>
    ''' Builds the journal query from the form's filters and loads it into RSC. If rows come back,
    ''' it fills the header text of the chosen Crystal report and opens it in a maximized preview.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call ADD_Header()
        Dim Sqltxt, Sqlbook As String
        Dim RSReport As Recordset
        ' An Off_Id of "00" means no office filter. Otherwise com_ID is kept when its leading
        ' characters equal Off_Id. For "01", left(com_ID,'2') must lie between '01' and '01', so
        ' only IDs starting with "01" match. The length is sent as a quoted string and relies on
        ' SQL Server's implicit conversion.
        If Off_Id = "00" Then
            S_code = ""
        Else
            S_code = "  and  left(gen_jn.com_ID,'" & Len(Off_Id) & "')>='" & Off_Id & "' and  left(gen_jn.com_ID,'" & Len(Off_Id) & "')<='" & Off_Id & "'    "
        End If
        ' The first entry in cmbBook means all books. Otherwise the book typed in txtbook is
        ' matched as a Unicode literal, with single quotes doubled so the text stays inside the
        ' literal.
        If cmbBook.SelectedIndex = 0 Then
            Sqlbook = ""
        Else
            Sqlbook = " and gen_jn.book=N'" & Replace(Trim(txtbook.Text), "'", "''") & "' "
        End If


        ' RSReport takes the reference that RSC holds before LoadRs runs, and the empty check
        ' below reads RSReport.
        RSReport = RSC
        ' The inner joins drop any journal line that has no matching account code, donor or office
        ' row. mformat and Sql are spliced in from outside this method. Rows are ordered by date
        ' and then by certify number.
        Sqltxt = "SELECT   " & mformat & "  as mformat  ,  " & _
                 " gen_jn.date_work, gen_jn.book, gen_jn.certify, gen_jn.certify as Referno, gen_jn.cheque_no, gen_jn.descrip, " & _
                 "gen_jn.descripe, gen_jn.amount, gen_jn.curr, gen_jn.rate, gen_jn.net_amt,  " & _
                 "  gen_jn.code_dr, gen_jn.code_cr, gen_jn.ac_code, gen_jn.ac_name,ACC_CODE.Name_L,ACC_CODE.Name_E, gen_jn.Curr_i, gen_jn.Rate_i, gen_jn.ac_namee, gen_jn.ac_typee, gen_jn.amount_dr, gen_jn.amount_cr, gen_jn.amt_dr,  " & _
                 " gen_jn.amt_cr, gen_jn.certis, gen_jn.my_lock, gen_jn.rec_lock, gen_jn.last_update, gen_jn.last_user, gen_jn.pc_nm, " & _
                 "gen_jn.descflag, gen_jn.cnt, gen_jn.Cat_ID, gen_jn.Cat_Nm, gen_jn.company,   " & _
                 " gen_jn.comp_name, gen_jn.direct, gen_jn.bank_no, gen_jn.don_id, gen_jn.Com_id, gen_jn.cate_id, AP_Donnor.Don_Sym, AP_Donnor.Don_Nm_L, AP_Donnor.Don_Nm_E,  " & _
                "  gen_jn.Activity_id,gen_jn.cat_id,AP_Office.off_nm ,dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,     " & _
                " dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL,  " & _
                "  dbo.AP_Office.Off_ProvL,   dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo   " & _
                " FROM         gen_jn INNER JOIN    ACC_CODE ON gen_jn.ac_code = ACC_CODE.ac_code INNER JOIN     AP_Donnor ON gen_jn.don_id = AP_Donnor.Don_ID INNER JOIN    AP_Office ON gen_jn.Com_id = AP_Office.off_id where 1=1 " & Sqlbook & _
                "  and gen_jn.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Sql & " " & S_code & _
                "  ORDER BY  gen_jn.date_work , dbo.gen_jn.certify "
        Call LoadRs(Sqltxt, RSC)

        ' With no rows, only a message is shown and no report is built.
        If RSReport.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
        Else
            ' ComboBox1 picks the layout: index 0 is the plain list, index 1 the currency list,
            ' and any other index the all-columns list. For the plain list, the Lao radio, the
            ' English radio or neither picks the language variant.
            If ComboBox1.SelectedIndex = 0 Then
                If Rdo_LAO.Checked = True Then
                    Dim FrmR As New FrmPreview
                    Dim T1 As TextObject
                    Dim C_R As New CrystalReport_General_Jurnal_List
                    ' Text23, Text8 and Text14 are fixed text objects in the report design. They
                    ' carry the department, the sub-department and the number from txtNo_id, and
                    ' each layout below fills the same three.
                    T1 = C_R.ReportDefinition.ReportObjects("Text23") : T1.Text = Cmb_Depart.Text
                    T1 = C_R.ReportDefinition.ReportObjects("Text8") : T1.Text = Cmb_Depart_sub.Text
                    T1 = C_R.ReportDefinition.ReportObjects("Text14") : T1.Text = txtNo_id.Text

                    ' Only the Lao list gets a data source for its first subreport: the company
                    ' and ISO logos of the current office.
                    Dim RSLogo As New Recordset
                    Call LoadRs(" SELECT com_logo, ISO_logo FROM AP_Office where off_id='" & Off_Id & "' ", RSLogo)
                    C_R.Subreports(0).SetDataSource(RSLogo)
                    C_R.SetDataSource(RSC)
                    C_R.Refresh()
                    FrmR.ReportViewer.ReportSource = C_R
                    FrmR.ReportViewer.Zoom(100)
                    FrmR.ReportViewer.DisplayGroupTree = False
                    FrmR.WindowState = FormWindowState.Maximized
                    ' Show is non-modal, so this form stays usable and several previews can be
                    ' open at once.
                    FrmR.Show()
                ElseIf Rdo_EN.Checked = True Then
                    Dim FrmR As New FrmPreview
                    Dim T1 As TextObject
                    Dim C_R As New CrystalReport_General_Jurnal_List_E
                    T1 = C_R.ReportDefinition.ReportObjects("Text23") : T1.Text = Cmb_Depart.Text
                    T1 = C_R.ReportDefinition.ReportObjects("Text8") : T1.Text = Cmb_Depart_sub.Text
                    T1 = C_R.ReportDefinition.ReportObjects("Text14") : T1.Text = txtNo_id.Text

                    C_R.SetDataSource(RSC)
                    C_R.Refresh()
                    FrmR.ReportViewer.ReportSource = C_R
                    FrmR.ReportViewer.Zoom(100)
                    FrmR.ReportViewer.DisplayGroupTree = False
                    FrmR.WindowState = FormWindowState.Maximized
                    FrmR.Show()
                Else
                    Dim FrmR As New FrmPreview
                    Dim T1 As TextObject
                    Dim C_R As New CrystalReport_General_Jurnal_List_L_E
                    T1 = C_R.ReportDefinition.ReportObjects("Text23") : T1.Text = Cmb_Depart.Text
                    T1 = C_R.ReportDefinition.ReportObjects("Text8") : T1.Text = Cmb_Depart_sub.Text
                    T1 = C_R.ReportDefinition.ReportObjects("Text14") : T1.Text = txtNo_id.Text

                    C_R.SetDataSource(RSC)
                    C_R.Refresh()
                    FrmR.ReportViewer.ReportSource = C_R
                    FrmR.ReportViewer.Zoom(100)
                    FrmR.ReportViewer.DisplayGroupTree = False
                    FrmR.WindowState = FormWindowState.Maximized
                    FrmR.Show()
                End If

            ElseIf ComboBox1.SelectedIndex = 1 Then
                ' Currency list layout; it takes the same header texts and the same RSC data, and
                ' has no logo subreport.
                Dim FrmR As New FrmPreview
                Dim T1 As TextObject
                Dim C_R As New CrystalReport_General_Jurnal_Curr_List
                T1 = C_R.ReportDefinition.ReportObjects("Text23") : T1.Text = Cmb_Depart.Text
                T1 = C_R.ReportDefinition.ReportObjects("Text8") : T1.Text = Cmb_Depart_sub.Text
                T1 = C_R.ReportDefinition.ReportObjects("Text14") : T1.Text = txtNo_id.Text

                C_R.SetDataSource(RSC)
                C_R.Refresh()
                FrmR.ReportViewer.ReportSource = C_R
                FrmR.ReportViewer.Zoom(100)
                FrmR.ReportViewer.DisplayGroupTree = False
                FrmR.WindowState = FormWindowState.Maximized
                FrmR.Show()

            Else
                ' Used for any ComboBox1 index other than 0 or 1.
                Dim FrmR As New FrmPreview
                Dim T1 As TextObject
                Dim C_R As New CrystalReport_General_Jurnal_ALL_List
                T1 = C_R.ReportDefinition.ReportObjects("Text23") : T1.Text = Cmb_Depart.Text
                T1 = C_R.ReportDefinition.ReportObjects("Text8") : T1.Text = Cmb_Depart_sub.Text
                T1 = C_R.ReportDefinition.ReportObjects("Text14") : T1.Text = txtNo_id.Text

                C_R.SetDataSource(RSC)
                C_R.Refresh()
                FrmR.ReportViewer.ReportSource = C_R
                FrmR.ReportViewer.Zoom(100)
                FrmR.ReportViewer.DisplayGroupTree = False
                FrmR.WindowState = FormWindowState.Maximized
                FrmR.Show()
            End If
            ' Clears only this local reference. RSC still holds the data the report is bound to.
            RSReport = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds Rpt_Account (budget per category and account) and Rpt_Pay (paid amounts) for the
    ''' period. It then writes paid and remaining amounts into Rpt_Account. The statements must run
    ''' in this order.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        ' Both tables are emptied first so that a repeated run does not add a second copy of the
        ' totals.
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")
        ' Budget rows with ST=0 go to group '01' and rows with ST=1 go to group '02', each with a
        ' fixed Lao label. Pay_Amt and Rem_Amt start at 0 and are filled in by the updates below.
        Dim SQ1 As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                            " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                            " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                            " FROM  dbo.AP_Budget INNER JOIN " & _
                            " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN " & _
                            "'" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(SQ1)

        Dim SQ11 As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                           " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                           " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                           " FROM dbo.AP_Budget INNER JOIN " & _
                           " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN " & _
                           "'" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(SQ11)

        ' Payments are summed per H_id and account as debit minus credit over journal lines linked
        ' by certify. The PayS/OUTS tables feed group '01' with st 0, and PayE/OUTE feed group
        ' '02' with st 1 in the next statement, matching the budget groups.
        Dim Sq2 As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                            " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, " & _
                            "SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                            " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                            " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                            " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
                            " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                            " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(Sq2)

        Dim Sq21 As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                            " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, " & _
                            "SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                            " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                            " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                            " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
                            " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                            " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(Sq21)

        ' Negative sums become positive, so a net of -300 is stored as 300. This must run before
        ' the copy below, or Pay_Amt would keep the sign.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' Matches on group, category, st and account code. Budget rows with no matching payment
        ' keep Pay_Amt at 0.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay " & _
                                    "where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st " & _
                                    "AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Runs last, after Pay_Amt is set. A budget of 1000 with 300 paid leaves 700, and an
        ' unpaid line leaves its full Amount.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub

End Class
