' Builds two report tables from the database for the period between dpFromDate and dpToDate,
' through the shared MDConnection.Conn connection. Load_insert_year fills Rpt_Account with budget
' lines and Rpt_Pay with journal spending, then writes the spent and remaining amounts back onto
' each budget line. Barrance stages opening balances and period movements per account in
' RPT_Barande_1, then totals them into RPT_Barande with net opening and closing balances. Each
' routine empties its own tables first, so every run replaces what the last run left.
Imports Microsoft.Office.Interop
Imports CtlFinance.General
Imports System.Data.SqlClient
Partial Public Class FrmRpt_In_come_Core_in
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Budget-versus-spend report: each budget line gets the amount spent against the same group,
    ''' category, status and account code, and what is left of it.
    ''' </summary>
    Private Sub Load_insert_year()
        Dim StrSQLPay As String
        Dim StrSQLRecive As String
        Dim StrSQLPayALL As String
        Dim StrSQLReciveALL As String
        ' Both report tables are emptied first, so the inserts below never add to rows left by an
        ' earlier run.
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")
        ' Budget lines saved in the range with ST=0 become group 01, with fixed label text.
        ' Pay_Amt and Rem_Amt start at 0 and are filled at the end.
        StrSQLPayALL = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " _
                     & " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                     & " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " _
                     & " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " _
                     & " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(StrSQLPayALL)
        ' ST=1 budget lines become group 02. Each group keeps its st value, which the join at the
        ' end matches on.
        StrSQLReciveALL = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " _
                        & " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                        & " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st  FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " _
                        & " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(StrSQLReciveALL)

        ' Spending for group 01 is summed per header id and account code as debit minus credit.
        ' Status 0 is stored so it pairs with the ST=0 budget rows.
        StrSQLPay = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
                & " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " _
                & " FROM         dbo.AP_Gen_Account_PayS INNER JOIN  dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " _
                & " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") _
                & "'  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(StrSQLPay)

        ' Group 02 comes from the PayE/OUTE tables and is given status 1, matching the ST=1 budget
        ' rows.
        StrSQLRecive = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
                  & " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " _
                   & " FROM         dbo.AP_Gen_Account_PayE INNER JOIN  dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " _
                   & " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") _
                   & "'  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(StrSQLRecive)

        ' Turns negative net amounts positive, so credit-heavy sums count as spending. For
        ' example, debits 100 and credits 400 give -300, which is stored as 300.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' Each Rpt_Pay row is unique per group, category and account, and st is fixed per group,
        ' so each budget line matches at most one spend row. Budget lines with no spending keep
        ' Pay_Amt at 0.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Must run after the Pay_amt update above. A budget of 1000 with 300 spent leaves Rem_Amt
        ' 700.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub

    ''' <summary>
    ''' Trial-balance report per account: opening debit/credit, period debit/credit and closing
    ''' debit/credit. OptYear chooses where the opening figures come from; both branches then run
    ''' the same netting steps.
    ''' </summary>
    Private Sub Barrance()
        MDConnection.Conn.Execute("    delete RPT_Barande_1 ")
        MDConnection.Conn.Execute("    delete RPT_Barande ")
        ' Yearly mode: opening comes from the Opening table plus journal totals for the year typed
        ' in txty0. Otherwise opening comes from the Opening table plus journal entries earlier in
        ' the from-date's year.
        If OptYear.Checked = True Then
            ' Probe query only: it fills RSC, and its RecordCount decides which insert runs. The
            ' AllUser fragments are appended straight after the year condition as extra filter
            ' text.
            MDConnection.LoadRs("SELECT acc_code " & _
                                " FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                                AllUser.shr_Department & " " & _
                                AllUser.Shr_Donnor & " " & _
                                AllUser.Office_Open & "  ", RSC)
            ' Opening rows are copied one per Opening record, unsummed. Duplicates per account are
            ' merged later by the GROUP BY into RPT_Barande.
            If RSC.RecordCount > 0 Then
                MDConnection.Conn.Execute("    delete RPT_Barande_1 " & _
                                    " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)   " & _
                                    "   SELECT  acc_code,amt_dr,amt_cr  from  Opening " & _
                                    "   where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Office_Open & " ")
            Else
                ' When no Opening rows exist for the from-date's year, opening rows are taken by
                ' matching the year of date_work to txty0. Single quotes in txty0 are doubled so the text
                ' stays one SQL string literal.
                MDConnection.Conn.Execute("    delete RPT_Barande_1 " & _
                                    " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)   " & _
                                    "   SELECT  acc_code,amt_dr,amt_cr  from  Opening " & _
                                    "   where  year(date_work) = '" & txty0.Text.Replace("'", "''") & "'" + AllUser.shr_Department + "  " + AllUser.Shr_Donnor + "   " + AllUser.Office_Open + " ")
            End If

            ' Probe for any journal rows in the period under the country, donor and office
            ' filters. This checks a different table and filter set than the Opening probe above.
            MDConnection.LoadRs("SELECT ac_code " & _
                                " FROM gen_jn " & _
                                " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)

            If RSC.RecordCount > 0 Then
                ' Period movements, summed per account into amt_dr/amt_cr. The open columns stay
                ' null on these rows until the null cleanup.
                MDConnection.Conn.Execute("     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                    " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                    " from  gen_jn " & _
                                    " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   ")


                ' Journal totals for the txty0 year are added as further opening amounts, on top
                ' of any Opening rows already staged.
                MDConnection.Conn.Execute("     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                    " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                    " from  gen_jn " & _
                                    " where  year(date_work) = '" & txty0.Text.Replace("'", "''") & "'    " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   ")


            Else

                ' With no period activity, only the txty0-year journal totals are added as
                ' opening. The account still appears with zero movement.
                MDConnection.Conn.Execute("     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                    " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                    " from  gen_jn " & _
                                    " where  year(date_work) = '" & txty0.Text.Replace("'", "''") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "      group by  ac_code   ")

            End If


            ' Each insert fills only some columns, so the rest are null. Zeroing them keeps the
            ' sums and comparisons below from yielding null for an account.
            MDConnection.Conn.Execute("  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   " & _
                                      "update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   " & _
                                      "update RPT_Barande_1 set amt_dr=0 where amt_dr is null    " & _
                                      "update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & _
                                      "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    " & _
                                      "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null")



            MDConnection.Conn.Execute("  delete RPT_Barande  ")

            ' Merges all staged rows per account into one. Close columns are left null here and
            ' filled by the updates below.
            MDConnection.Conn.Execute("     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)   " & _
                                     " select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr)" & _
                                     " from RPT_Barande_1 group by ac_code")


            ' Nets the opening side. For example, opening debit 500 and credit 200 become debit
            ' 300 and credit 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0  " & _
                                      "   where open_amt_dr  >= open_amt_cr ")


            ' Only rows that were credit-heavy, or equal, still match after the previous update.
            ' Debit 100 and credit 400 become credit 300 and debit 0, and equal sides both end at
            ' 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0   " & _
                                  "   where open_amt_cr  >= open_amt_dr ")

            ' Closing debit is the net of opening plus movements when debits win. For example,
            ' opening debit 300 plus period debit 200 against period credit 600 gives 500 < 600,
            ' so this row is skipped.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr) " & _
                                      "   where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")



            ' The same example gives closing credit 600 - 500 = 100. When both sides are equal,
            ' both close columns become 0.
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr) " & _
                                      "  where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


            ' The close column on the losing side was never set and is still null; this sets it to
            ' 0.
            MDConnection.Conn.Execute("  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   " & _
                                            "update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   " & _
                                            "update RPT_Barande set amt_dr=0 where amt_dr is null    " & _
                                            "update RPT_Barande set amt_cr=0 where amt_cr is null  " & _
                                            "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    " & _
                                            "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null")
        Else

            ' Non-yearly mode. Opening rows are staged only when the from-date's year has Opening
            ' records, with no fallback year.
            MDConnection.LoadRs("SELECT acc_code " & _
                                " FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                                AllUser.shr_Department & " " & _
                                AllUser.Shr_Donnor & " " & _
                                AllUser.Office_Open & "  ", RSC)
            If RSC.RecordCount > 0 Then
                MDConnection.Conn.Execute("    delete RPT_Barande_1 " & _
                                    " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)   " & _
                                    "   SELECT  acc_code,amt_dr,amt_cr  from  Opening " & _
                                    "   where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Office_Open & " ")
            End If

            ' Same period probe as in yearly mode. It decides whether period movements are staged.
            MDConnection.LoadRs("SELECT ac_code " & _
                                " FROM gen_jn " & _
                                " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)

            If RSC.RecordCount > 0 Then
                ' Period debit and credit per account for the chosen range, identical to the
                ' yearly branch.
                MDConnection.Conn.Execute("     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                    " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                    " from  gen_jn " & _
                                    " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   ")


                ' Opening is carried forward from journal entries dated before the from-date but
                ' within its year. For a from-date in April, January through March entries are
                ' added to the year's Opening balance.
                MDConnection.Conn.Execute("     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                    " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                    " from  gen_jn " & _
                                    " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'     " & AllUser.Office_com2 & "    group by  ac_code   ")


            Else

                ' Without period activity, only the carried-forward entries earlier in the year
                ' are staged as opening.
                MDConnection.Conn.Execute("     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                    " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                    " from  gen_jn " & _
                                    " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.Office_com2 & "      group by  ac_code   ")

            End If


            ' Same null cleanup as in yearly mode; it is needed before the merge below.
            MDConnection.Conn.Execute("  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   " & _
                                      "update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   " & _
                                      "update RPT_Barande_1 set amt_dr=0 where amt_dr is null    " & _
                                      "update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & _
                                      "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    " & _
                                      "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null")



            MDConnection.Conn.Execute("  delete RPT_Barande  ")

            ' Merge, netting and closing below repeat the yearly steps. Any change to the formula
            ' must be made in both branches.
            MDConnection.Conn.Execute("     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)   " & _
                                     " select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr)" & _
                                     " from RPT_Barande_1 group by ac_code")


            ' Opening netting, debit side first; the credit-side update that follows relies on
            ' this order.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0  " & _
                                      "   where open_amt_dr  >= open_amt_cr ")


            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0   " & _
                                  "   where open_amt_cr  >= open_amt_dr ")

            ' Closing debit when total debits are at least total credits.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr) " & _
                                      "   where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")



            ' Closing credit when total credits are at least total debits.
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr) " & _
                                      "  where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


            ' Final zero-fill so every close and opening column holds a number for the report.
            MDConnection.Conn.Execute("  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   " & _
                                            "update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   " & _
                                            "update RPT_Barande set amt_dr=0 where amt_dr is null    " & _
                                            "update RPT_Barande set amt_cr=0 where amt_cr is null  " & _
                                            "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    " & _
                                            "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null")

        End If
    End Sub
End Class
