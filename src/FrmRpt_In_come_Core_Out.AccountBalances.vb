' Builds the working tables behind this form's reports by running SQL through MDConnection.Conn,
' using the period from dpFromDate and dpToDate. Load_insert_Cmbgrp and Load_insert_year fill
' Rpt_Account with budget lines in two groups. They fill Rpt_Pay with journal payment totals, then
' write the paid and remaining amounts back into Rpt_Account. Barrance builds a per-account
' balance of opening, period and closing debit/credit amounts: it stages raw rows in
' RPT_Barande_1, zeroes their nulls, then aggregates and nets them in RPT_Barande. Each routine
' empties the tables it fills before inserting, so a run never mixes with an earlier one.
Imports excel = Microsoft.Office.Interop.Excel
Partial Public Class FrmRpt_In_come_Core_Out
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Budget-versus-paid build that also carries T1 into Amount_Bj. Order matters: both staging
    ''' tables must be filled before the join update, and Pay_Amt must be set before Rem_Amt is
    ''' derived from it.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")

        ' Group '01' takes the ST=0 budget lines, and group '02' below takes the ST=1 lines.
        ' Pay_Amt and Rem_Amt start at 0, so a line that no payment matches ends with Rem_Amt
        ' equal to Amount. The date range is inclusive at both ends.
        Dim Str As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " _
                           & " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                           & " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st  FROM  dbo.AP_Budget INNER JOIN " _
                           & " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "

        MDConnection.Conn.Execute(Str)
        Str = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " _
                           & " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                           & " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st  FROM dbo.AP_Budget INNER JOIN " _
                           & " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(Str)

        ' Payments for group '01' are summed debit minus credit per H_id and account code from the
        ' S-suffixed tables. They are tagged st 0 so they pair with the ST=0 budget rows. Grouping
        ' gives at most one Rpt_Pay row per H_id, account and group, so each budget row matches at
        ' most one payment row.
        Str = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
           & " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " _
           & " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " _
           & " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " _
           & " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" _
           & " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(Str)

        ' Same totals from the E-suffixed tables, tagged group '02' and st 1 to pair with the ST=1
        ' budget rows.
        Str = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
         & " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " _
         & " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " _
         & " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " _
         & " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" _
         & " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(Str)
        ' Turns credit-heavy totals positive so they count as amounts paid; for example dr 200 and
        ' cr 500 sum to -300, which becomes 300.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' Matches on group, category (K_ID on the budget side, H_id on the payment side), st and
        ' account code. Budget rows with no matching payment keep the Pay_Amt of 0 inserted above.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Runs over every row, matched or not; for example Amount 1000 with Pay_Amt 300 gives
        ' Rem_Amt 700.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub

    ''' <summary>
    ''' Same build as Load_insert_Cmbgrp, except that the Rpt_Account inserts do not write
    ''' Amount_Bj.
    ''' </summary>
    Private Sub Load_insert_year()
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")

        ' The column list leaves out Amount_Bj, so T1 is not copied here; everything else matches
        ' the earlier cash-group insert.
        Dim Str As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " _
                           & " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                           & " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st  FROM  dbo.AP_Budget INNER JOIN " _
                           & " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "

        MDConnection.Conn.Execute(Str)
        Str = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " _
                           & " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                           & " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st  FROM dbo.AP_Budget INNER JOIN " _
                           & " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "

        MDConnection.Conn.Execute(Str)

        ' Payment totals, sign flip and write-back below repeat Load_insert_Cmbgrp step for step.
        Str = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
           & " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " _
           & " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " _
           & " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " _
           & " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" _
           & " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(Str)

        Str = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
         & " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " _
         & " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " _
         & " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " _
         & " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" _
         & " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(Str)
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Same remaining-amount rule as before: Amount minus the matched or zero Pay_Amt.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub

#Region "Barance"
    ''' <summary>
    ''' Balance build with two modes chosen by OptYear. In both modes, opening and period amounts
    ''' are staged row by row in RPT_Barande_1, then summed per account into RPT_Barande, where the
    ''' debit and credit sides are netted. The AllUser fragments are appended straight after a WHERE
    ''' condition, so each must be empty or begin with a conjunction.
    ''' </summary>
    Private Sub Barrance()
        Dim Str As String
        Str = ""
        ' Both staging tables are emptied up front, so neither mode starts with rows from an
        ' earlier run.
        Str = "    delete RPT_Barande_1 "
        MDConnection.Conn.Execute(Str)
        Str = ""
        Str = "    delete RPT_Barande "
        MDConnection.Conn.Execute(Str)

        ' In year mode, the opening balances come from Opening for the from-date's year. If that
        ' year has no rows, they come from Opening rows dated in the year in txty0. Journal
        ' totals from the year in txty0 are then added as further opening amounts.
        If OptYear.Checked = True Then
            ' Probe only: the row count decides whether the from-date's year has its own Opening
            ' rows.
            MDConnection.LoadRs("SELECT acc_code " _
            & " FROM Opening " _
            & " where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  ", Me.RSC)
            If Me.RSC.RecordCount > 0 Then

                Str = ""
                ' The batch deletes RPT_Barande_1 again, then copies each Opening row unaggregated
                ' into the opening columns. Summing per account happens later.
                Str = "    delete RPT_Barande_1 " _
                    & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                    & "     SELECT  acc_code,amt_dr,amt_cr  from  Opening   " _
                    & " where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Office_Open & " " _
                    & ""
                MDConnection.Conn.Execute(Str)

            Else
                Str = ""
                ' Fallback to Opening rows dated in the year typed in txty0. Single quotes are
                ' doubled so the typed text stays inside the SQL literal.
                Str = "    delete RPT_Barande_1 " _
                          & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                          & "     SELECT  acc_code,amt_dr,amt_cr  from  Opening   " _
                          & " where  year(date_work) = '" & txty0.Text.Replace("'", "''") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Office_Open & " " _
                          & ""
                MDConnection.Conn.Execute(Str)

            End If

            ' Probe for journal rows in the selected period, using the country and office filters
            ' rather than the department filter used for Opening.
            MDConnection.LoadRs("SELECT ac_code " _
            & " FROM gen_jn " _
            & " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", Me.RSC)
            If Me.RSC.RecordCount > 0 Then
                Str = ""
                ' Period movement: debit and credit totals per account for the selected dates,
                ' left in the amt columns.
                Str = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " _
                      & " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " _
                      & " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "   " _
                      & " group by  ac_code   "

                MDConnection.Conn.Execute(Str)

                Str = ""
                ' Totals for the whole txty0 year are added as extra opening rows, alongside the
                ' rows from Opening.
                Str = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                      & " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " _
                      & " where  year(date_work) = '" & txty0.Text.Replace("'", "''") & "'" & "    " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "   " _
                      & " group by  ac_code   "
                MDConnection.Conn.Execute(Str)
            Else
                Str = ""
                ' With no period rows, only the txty0-year totals are staged as opening amounts,
                ' and amt_dr/amt_cr stay null until the next step.
                Str = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                         & " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " _
                         & " where  year(date_work) = '" & txty0.Text.Replace("'", "''") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "     " _
                         & " group by  ac_code   "
                MDConnection.Conn.Execute(Str)

            End If
            ' Each insert fills only some columns and leaves the rest null. Zeroing them first
            ' keeps the per-account SUMs and the later additions from turning null when a column
            ' had no data.
            Str = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " _
                    & " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " _
                    & "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " _
                    & "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null " _
                    & " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " _
                    & "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(Str)

            Str = ""
            ' RPT_Barande is emptied again just before it is refilled from the staged rows.
            Str = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(Str)

            '******** Copy data from RPT_Barance 1 to RPT_Barance *********************
            Str = ""
            ' One row per account, summing every opening and period row staged for it. The close
            ' columns are not written and stay null here.
            Str = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " _
                 & "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(Str)
            ' Opening sides are netted so that at most one is non-zero; for example dr 500 and cr
            ' 200 become dr 300 and cr 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " _
                   & " where open_amt_dr  >= open_amt_cr ")
            ' Handles the credit-heavy rows the previous update skipped; for example dr 100 and cr
            ' 400 become dr 0 and cr 300. Rows already netted match only when both sides are 0,
            ' and they stay 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " _
                                & " where open_amt_cr  >= open_amt_dr ")


            ' Closing debit is opening plus period debit minus the credit side, for example 300 +
            ' 50 − (0 + 100) = 250. The two closing updates together set both sides to 0 when the
            ' totals are equal.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " _
                                     & " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr   " _
                                     & " ")
            ' Credit-heavy accounts get their closing balance on the credit side instead. On each
            ' row, the side neither update sets is still null at this point.
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " _
                                      & " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' Fills the closing side left null by the two updates above with 0, so every account
            ' row has all six amounts.
            Str = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " _
               & " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " _
               & "  update RPT_Barande set amt_dr=0 where amt_dr is null  " _
               & "  update RPT_Barande set amt_cr=0 where amt_cr is null " _
               & " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " _
               & "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(Str)

        Else
            ' Date mode takes Opening rows only from the from-date's year. Without them, no
            ' Opening rows are staged and the opening comes from the journal alone.
            MDConnection.LoadRs("SELECT acc_code " _
                & " FROM Opening " _
                & " where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  ", Me.RSC)
            If Me.RSC.RecordCount > 0 Then

                Str = ""
                ' Same unaggregated copy of Opening rows as in year mode.
                Str = "    delete RPT_Barande_1 " _
                    & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                    & "     SELECT  acc_code,amt_dr,amt_cr  from  Opening   " _
                    & " where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Office_Open & " " _
                    & ""
                MDConnection.Conn.Execute(Str)

            Else

            End If

            ' Probe for journal rows in the selected period, as in year mode.
            MDConnection.LoadRs("SELECT ac_code " _
            & " FROM gen_jn " _
            & " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", Me.RSC)
            If Me.RSC.RecordCount > 0 Then
                Str = ""
                ' Period movement per account for the selected dates.
                Str = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " _
                      & " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " _
                      & " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "   " _
                      & " group by  ac_code   "

                MDConnection.Conn.Execute(Str)

                Str = ""
                ' Journal totals dated before the from-date, but within the from-date's calendar
                ' year, become extra opening rows.
                Str = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                      & " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " _
                      & " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'     " & AllUser.Office_com2 & "   " _
                      & " group by  ac_code   "
                MDConnection.Conn.Execute(Str)
            Else
                Str = ""
                ' With no period rows, only the earlier-in-year journal totals are staged, as
                ' opening amounts.
                Str = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                         & " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " _
                         & " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.Office_com2 & "     " _
                         & " group by  ac_code   "
                MDConnection.Conn.Execute(Str)

            End If
            ' Same null-to-zero pass as year mode, for the same reason.
            Str = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " _
                    & " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " _
                    & "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " _
                    & "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null " _
                    & " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " _
                    & "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(Str)

            Str = ""
            Str = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(Str)

            '******** Copy data from RPT_Barance 1 to RPT_Barance *********************
            Str = ""
            ' Aggregates per account exactly as in year mode.
            Str = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " _
                 & "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(Str)
            ' Nets the opening sides as in year mode, first the debit-heavy rows and then the
            ' credit-heavy rows.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " _
                   & " where open_amt_dr  >= open_amt_cr ")
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " _
                                & " where open_amt_cr  >= open_amt_dr ")


            ' Closing balances follow the same rule as in year mode: the larger side gets the
            ' difference.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " _
                                     & " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr   " _
                                     & " ")
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " _
                                      & " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' Zeroes the closing side left null by the two updates above, as in year mode.
            Str = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " _
               & " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " _
               & "  update RPT_Barande set amt_dr=0 where amt_dr is null  " _
               & "  update RPT_Barande set amt_cr=0 where amt_cr is null " _
               & " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " _
               & "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(Str)


        End If


    End Sub
#End Region

End Class
