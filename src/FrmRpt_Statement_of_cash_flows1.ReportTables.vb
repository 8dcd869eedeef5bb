' Builds the reporting tables behind a cash-flow statement for the range in dpFromDate and
' dpToDate, entirely through SQL run on Conn. Opening balances and journal totals are gathered per
' account into RPT_Barande_1, merged into one netted row per account in RPT_Barande, then mapped
' onto the statement lines copied from Cash_flow and Cash_flow_item into RPT_Cash_flow and
' RPT_Cash_flow_item. chk_kip chooses between the amt_dr/amt_cr columns and the
' amt_USD_dr/amt_USD_cr columns, and both branches then follow largely the same steps. Child lines
' are finally rolled up into parent lines through the scratch table RPT_Cash_flow_sum. Each RPT_
' table is cleared before it is refilled, so a run replaces the previous run's rows, and the
' statements must run in the order written because each reads what the one before left.
Partial Public Class FrmRpt_Statement_of_cash_flows1
    Inherits Form


    ''' <summary>
    ''' Shared state: Conn runs each statement, RSC receives the existence checks loaded through
    ''' MDConnection.LoadRs, and the AllUser strings are appended straight after a date condition,
    ''' so each must be empty or a SQL fragment that can follow that condition. Opening is filtered
    ''' by shr_Department and Shr_Donnor, gen_jn by shr_cuntry, Shr_Donnor and Office_com. Nothing
    ''' is returned; the result is what RPT_Cash_flow holds after the last update.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim S As String

        Dim L_from As Integer, L_to As Integer

        L_from = Format(dpFromDate.Value, "yyyy")
        L_to = Format(dpToDate.Value, "yyyy")
        L_from = L_from - 1
        L_to = L_to - 1


        ' Checked: amounts come from amt_dr/amt_cr in Opening and gen_jn. Unchecked: the Else
        ' branch runs the same pipeline on amt_USD_dr/amt_USD_cr.
        If chk_kip.Checked = True Then

            S = "    delete RPT_Cash_flow "
            Conn.Execute(S)

            S = "    delete RPT_Cash_flow_item "
            Conn.Execute(S)

            ' RPT_Cash_flow gets one row per statement line, with amt, amt2 and close_amt not set
            ' until the updates below fill them.
            S = " insert into  RPT_Cash_flow (SF_id,SF_nm) " & _
            "     SELECT  SF_id,SF_nm  from   Cash_flow   "

            Conn.Execute(S)

            S = "    delete RPT_Cash_flow_item "
            Conn.Execute(S)

            ' Each mapping row is copied with lck=0 and no totals; lck=0 later tells these
            ' per-account detail rows apart from the lck=1 totals inserted into the same table. An
            ' item whose account or chk/List_id combination matches no update below keeps a null
            ' total.
            S = " insert into  RPT_Cash_flow_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
            "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   Cash_flow_item   "

            Conn.Execute(S)

            'Opening 

            MDConnection.LoadRs("SELECT acc_code " & _
                " FROM Opening  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
                                Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " ", RSC)


            ' RecordCount > 0 only tests whether any Opening row falls inside the range; the
            ' answer picks which Opening rows become the opening figures.
            If RSC.RecordCount > 0 Then


                ' Delete and insert go as one batch. When opening rows exist inside the range,
                ' those rows alone supply open_amt_dr/open_amt_cr; Opening rows dated before
                ' dpFromDate are not read on this path.
                S = "    delete RPT_Barande_1 " & _
                    " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                    "     SELECT  acc_code,amt_dr,amt_cr  from  Opening " & _
                    "   where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
                                   Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & ""

                Conn.Execute(S)


            Else

                ' With no in-range opening rows, every Opening row dated strictly before
                ' dpFromDate is taken instead.
                S = "    delete RPT_Barande_1 " & _
                    " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                    "     SELECT  acc_code,amt_dr,amt_cr  from  Opening " & _
                    "   where  date_work < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & ""

                Conn.Execute(S)


            End If

            ' gen_jn    
            MDConnection.LoadRs("SELECT ac_code " & _
                  " FROM gen_jn  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
                                  Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & _
                                  "     " & AllUser.Office_com & "   ", RSC)


            ' Journal rows in the range decide whether period movements are loaded; on both paths,
            ' journal totals dated before dpFromDate are added as further opening amounts.
            If RSC.RecordCount > 0 Then


                ' One row per ac_code with the period totals in amt_dr/amt_cr and its open columns
                ' left null. BETWEEN includes both end dates, and the dates are sent as yyyy-MM-dd
                ' with no time part.
                S = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                    " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " & _
                    " where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
                                   Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "    group by  ac_code   "

                Conn.Execute(S)

                ' Journal activity before the range counts toward the opening balance, so one
                ' account can have several RPT_Barande_1 rows (opening, period, prior journal)
                ' that are merged further down.
                S = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                   " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " & _
                   " where  date_work < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "     " & AllUser.Office_com & "    group by  ac_code   "

                Conn.Execute(S)

            Else

                ' No period movements: only the prior journal totals are added, and amt_dr/amt_cr
                ' stay null on every row until zeroed next.
                S = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                   " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " & _
                   " where  date_work < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "      group by  ac_code   "

                Conn.Execute(S)

            End If




            S = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
                "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null " & _
                "   update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null " & _
                "   update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            ' Each insert above fills only two columns and leaves the rest null. Zeroing them
            ' first means the per-account sums below and later additions such as open_amt_dr +
            ' amt_dr give numbers instead of null.
            Conn.Execute(S)


            S = "  delete RPT_Barande  "
            Conn.Execute(S)

            ' RPT_Barande gets exactly one row per ac_code, adding its opening, period and
            ' prior-journal rows together; the close columns are not set here.
            S = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(S)
            '-------------- chk 1

            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0 " & _
                     "    where open_amt_dr  >= open_amt_cr ")

            ' Together with the update before it, this nets the opening debit and credit so at
            ' most one side is non-zero: dr 500, cr 200 becomes dr 300, cr 0 in the first update;
            ' dr 100, cr 400 is skipped there and becomes cr 300, dr 0 here. A row already netted
            ' by the first update only matches here when both sides are 0, and stays 0. SET
            ' expressions read pre-statement values, so the subtraction uses the old debit.
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0 " & _
                         "     where open_amt_cr  >= open_amt_dr ")


            ' Closing balance is opening plus period on each side, netted onto the larger side.
            ' Example: open_dr 300, amt_dr 50, open_cr 0, amt_cr 400 gives 350 against 400, so
            ' this update skips the row and the next one sets close_amt_cr to 50.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr) " & _
                     "   where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            ' When both sides are equal, both updates match and each close column becomes 0;
            ' otherwise the column on the smaller side is left unset.
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr) " & _
                         "  where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            'Rpt_Cash_flow_item

            S = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
                "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
                "  update RPT_Barande set amt_dr=0 where amt_dr is null " & _
                "   update RPT_Barande set amt_cr=0 where amt_cr is null" & _
                "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null " & _
                "   update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            ' Zeroes the close column the netting left unset, e.g. close_amt_dr in the example
            ' above, so the DR-CR and CR-DR differences below stay numeric.
            Conn.Execute(S)

            ' Total_amt is filled only for items with kong=1 whose ac_code has a row in
            ' RPT_Barande. List_id 0 takes the closing balance and List_id 1 the period movement;
            ' chk picks the side: DR the debit, CR the credit, DR-CR debit minus credit, CR-DR
            ' credit minus debit. The eight updates cover every pairing of those values, and an
            ' item matches at most one.
            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR' and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(S)


            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR' and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.kong=1"
            Conn.Execute(S)


            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(S)

            ' Example: an item with chk DR-CR and List_id 0 on the account traced above gets 0 -
            ' 50 = -50.
            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.kong=1"
            Conn.Execute(S)


            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=0  and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=1  and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(S)


            '-------------- chk 2


            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.close_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR' and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.phk=1 "
            ' The same eight rules fill Total_amt2 for items with phk=1; an item flagged both
            ' kong=1 and phk=1 gets both totals from the same figures.
            Conn.Execute(S)


            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR' and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.phk=1"
            Conn.Execute(S)


            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.phk=1"
            Conn.Execute(S)


            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=0  and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=1  and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(S)


            '---
            S = " insert into  RPT_Cash_flow_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " & _
            "     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_Cash_flow_item " & _
            " group by  SF_id,kong,phk "

            ' Appends one lck=1 total per SF_id, kong and phk combination. SUM skips nulls, so
            ' unmatched items add nothing, and a group whose items are all null totals null.
            ' Example: two kong=1, phk=0 items under one SF_id holding 120 and -20 give one row
            ' with Total_amt 100.
            Conn.Execute(S)
            ' Removing the lck=0 detail rows leaves only the totals, which the updates of
            ' RPT_Cash_flow below read.
            S = "delete RPT_Cash_flow_item where lck=0"
            Conn.Execute(S)

            ' amt sums the grouped rows flagged kong=1. A line with no such row keeps amt null,
            ' as inserted.
            S = "  update RPT_Cash_flow set amt=(select sum(RPT_Cash_flow_item.Total_amt) " & _
                " from RPT_Cash_flow_item " & _
                " where RPT_Cash_flow.SF_id= RPT_Cash_flow_item.SF_id " & _
                 " and RPT_Cash_flow_item.kong=1) "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow set amt2=(select sum(RPT_Cash_flow_item.Total_amt2) " & _
                " from RPT_Cash_flow_item " & _
                " where RPT_Cash_flow.SF_id= RPT_Cash_flow_item.SF_id " & _
                  " and RPT_Cash_flow_item.phk=1) "
            ' amt2 sums the grouped rows flagged phk=1 the same way; a line with none keeps amt2
            ' null.
            Conn.Execute(S)


            ' SQL addition gives null if either amt or amt2 is null, so a null one counts as 0.
            S = "  update RPT_Cash_flow set close_amt=isnull(amt,0)+isnull(amt2,0) " & _
               " "
            Conn.Execute(S)

        Else

            ' The Else branch starts from the same reset and copy of the line definitions.
            S = "    delete RPT_Cash_flow "
            Conn.Execute(S)

            S = "    delete RPT_Cash_flow_item "
            Conn.Execute(S)

            S = " insert into  RPT_Cash_flow (SF_id,SF_nm) " & _
            "     SELECT  SF_id,SF_nm  from   Cash_flow   "

            Conn.Execute(S)

            S = "    delete RPT_Cash_flow_item "
            Conn.Execute(S)

            S = " insert into  RPT_Cash_flow_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
            "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   Cash_flow_item   "

            Conn.Execute(S)

            'Opening 

            MDConnection.LoadRs("SELECT acc_code " & _
                " FROM Opening  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
                                Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   ", RSC)


            If RSC.RecordCount > 0 Then


                ' Same opening choice as the other branch, reading amt_USD_dr/amt_USD_cr into the
                ' open columns.
                S = "    delete RPT_Barande_1 " & _
                    " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                    "     SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening " & _
                    "   where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
                                   Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & ""

                Conn.Execute(S)


            Else

                S = "    delete RPT_Barande_1 " & _
                    " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                    "     SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening " & _
                    "   where  date_work < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & ""

                Conn.Execute(S)


            End If

            ' gen_jn    
            S = "SELECT ac_code " & _
                  " FROM gen_jn  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
                                  Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & _
                                  "   " & AllUser.Office_com & "  "
            ' The query is built in S and then loaded into RSC; only its row count is used.
            MDConnection.LoadRs(S, RSC)

            If RSC.RecordCount > 0 Then


                ' Period and prior-range journal totals come from amt_USD_dr/amt_USD_cr, grouped
                ' by ac_code as in the other branch.
                S = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                    " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn " & _
                    " where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
                                   Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     group by  ac_code   "

                Conn.Execute(S)

                S = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                   " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn " & _
                   " where  date_work < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'   " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     group by  ac_code   "

                Conn.Execute(S)

            Else



                S = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                   " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn " & _
                   " where  date_work < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'   " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "    group by  ac_code   "

                Conn.Execute(S)


            End If

            S = "  update RPT_Barande set open_amt_dr=0    update RPT_Barande set open_amt_cr=0  "
            Conn.Execute(S)



            S = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
                "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null " & _
                "   update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null " & _
                "   update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            ' Zeroing, merging per account, netting and the kong/phk mapping from here on repeat
            ' the other branch step for step.
            Conn.Execute(S)


            S = "  delete RPT_Barande  "
            Conn.Execute(S)

            S = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(S)
            '-------------- chk 1

            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0 " & _
                     "    where open_amt_dr  >= open_amt_cr ")

            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0 " & _
                         "     where open_amt_cr  >= open_amt_dr ")


            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr) " & _
                     "   where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr) " & _
                         "  where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            'Rpt_Cash_flow_item

            S = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
                "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
                "  update RPT_Barande set amt_dr=0 where amt_dr is null " & _
                "   update RPT_Barande set amt_cr=0 where amt_cr is null" & _
                "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null " & _
                "   update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR' and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(S)


            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR' and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.kong=1"
            Conn.Execute(S)


            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.kong=1"
            Conn.Execute(S)


            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=0  and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=1  and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(S)

            '-------------- chk 2

            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.close_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR' and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(S)


            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR' and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.phk=1"
            Conn.Execute(S)


            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.phk=1"
            Conn.Execute(S)


            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=0  and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=1  and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(S)


            '---
            S = " insert into  RPT_Cash_flow_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " & _
            "     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_Cash_flow_item " & _
            " group by  SF_id,kong,phk "

            Conn.Execute(S)
            S = "delete RPT_Cash_flow_item where lck=0"
            Conn.Execute(S)

            ' In this branch amt is copied through a join from a grouped row with kong=1 instead
            ' of being summed by a subquery; a line with no such row keeps amt null.
            S = "  update RPT_Cash_flow set amt=RPT_Cash_flow_item.Total_amt " & _
                " from RPT_Cash_flow_item " & _
                " where RPT_Cash_flow.SF_id= RPT_Cash_flow_item.SF_id " & _
                 " and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(S)

            S = "  update RPT_Cash_flow set amt2=RPT_Cash_flow_item.Total_amt2 " & _
                " from RPT_Cash_flow_item " & _
                " where RPT_Cash_flow.SF_id= RPT_Cash_flow_item.SF_id " & _
                  " and RPT_Cash_flow_item.phk=1 "
            ' amt2 is copied the same way from a grouped row with phk=1.
            Conn.Execute(S)


            ' No isnull is applied here, so close_amt is null for any line where amt or amt2 is
            ' null.
            S = "  update RPT_Cash_flow set close_amt=amt+amt2 " & _
               " "
            Conn.Execute(S)

        End If

        'working lvl 2


        S = " delete RPT_Cash_flow_sum "
        ' These roll-ups run after both branches. Each round clears the scratch table, loads the
        ' child lines, collapses them into one total row and copies that row onto the parent line.
        Conn.Execute(S)

        ' Children of I.1 are the lines whose first four characters are I.1., e.g. I.1.1 and
        ' I.1.2; LEFT rewrites each SF_id to I.1. so they group together, and lck=0 marks them as
        ' inputs.
        S = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,lck)  " & _
            " select LEFT (SF_id ,4) ,amt,amt2,close_amt,0 from RPT_Cash_flow where LEFT (SF_id ,4)='I.1.'    " & _
        ""
        Conn.Execute(S)
        ' Adds the lck=1 total of the inputs, with SUM skipping null amounts. Example: I.1.1 with
        ' amt 100 and I.1.2 with amt 50 give one row I.1. with amt 150.
        S = "   insert into  RPT_Cash_flow_sum ( SF_id,amt,amt2,close_amt,lck)  " & _
            " select SF_id,sum(amt),sum(amt2),sum(close_amt),1 from RPT_Cash_flow_sum  group by SF_id   " & _
        ""

        Conn.Execute(S)

        ' Only the single total row remains after this delete.
        S = " delete RPT_Cash_flow_sum where lck=0 "
        Conn.Execute(S)

        ' No condition links the two tables, so the scratch table's row is written onto line I.1
        ' and the step depends on the table holding just that one row. With no child lines the
        ' table is empty, nothing is updated and I.1 keeps its earlier values.
        S = "  update  RPT_Cash_flow set RPT_Cash_flow.amt= RPT_Cash_flow_sum.amt ,RPT_Cash_flow.amt2= RPT_Cash_flow_sum.amt2 ,RPT_Cash_flow.close_amt= RPT_Cash_flow_sum.close_amt " & _
            " from  RPT_Cash_flow_sum where RPT_Cash_flow.SF_id='I.1'"

        Conn.Execute(S)

        S = " delete RPT_Cash_flow_sum "
        Conn.Execute(S)

        ' Same four steps for the lines starting I.2., written onto line I.2.
        S = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,lck)  " & _
            " select LEFT (SF_id ,4) ,amt,amt2,close_amt,0 from RPT_Cash_flow where LEFT (SF_id ,4)='I.2.'    " & _
        ""
        Conn.Execute(S)
        S = "   insert into  RPT_Cash_flow_sum ( SF_id,amt,amt2,close_amt,lck)  " & _
            " select SF_id,sum(amt),sum(amt2),sum(close_amt),1 from RPT_Cash_flow_sum  group by SF_id   " & _
        ""

        Conn.Execute(S)

        S = " delete RPT_Cash_flow_sum where lck=0 "
        Conn.Execute(S)

        S = "  update  RPT_Cash_flow set RPT_Cash_flow.amt= RPT_Cash_flow_sum.amt ,RPT_Cash_flow.amt2= RPT_Cash_flow_sum.amt2 ,RPT_Cash_flow.close_amt= RPT_Cash_flow_sum.close_amt " & _
            " from  RPT_Cash_flow_sum where RPT_Cash_flow.SF_id='I.2'"

        Conn.Execute(S)


        S = " delete RPT_Cash_flow_sum "
        Conn.Execute(S)

        ' Same four steps for the lines starting I.3., written onto line I.3.
        S = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,lck)  " & _
            " select LEFT (SF_id ,4) ,amt,amt2,close_amt,0 from RPT_Cash_flow where LEFT (SF_id ,4)='I.3.'    " & _
        ""
        Conn.Execute(S)
        S = "   insert into  RPT_Cash_flow_sum ( SF_id,amt,amt2,close_amt,lck)  " & _
            " select SF_id,sum(amt),sum(amt2),sum(close_amt),1 from RPT_Cash_flow_sum  group by SF_id   " & _
        ""

        Conn.Execute(S)

        S = " delete RPT_Cash_flow_sum where lck=0 "
        Conn.Execute(S)

        S = "  update  RPT_Cash_flow set RPT_Cash_flow.amt= RPT_Cash_flow_sum.amt ,RPT_Cash_flow.amt2= RPT_Cash_flow_sum.amt2 ,RPT_Cash_flow.close_amt= RPT_Cash_flow_sum.close_amt " & _
            " from  RPT_Cash_flow_sum where RPT_Cash_flow.SF_id='I.3'"

        Conn.Execute(S)

        '-----------------------lvl 2 sum

        S = " delete RPT_Cash_flow_sum "
        Conn.Execute(S)

        S = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,lck)  " & _
            " select LEFT (SF_id ,2) ,amt,amt2,close_amt,0 from RPT_Cash_flow where SF_id='I.1'    " & _
        ""
        Conn.Execute(S)
        S = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,lck)  " & _
            " select LEFT (SF_id ,2) ,amt,amt2,close_amt,0 from RPT_Cash_flow where SF_id='I.2'    " & _
        ""
        Conn.Execute(S)

        S = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,lck)  " & _
            " select LEFT (SF_id ,2) ,amt,amt2,close_amt,0 from RPT_Cash_flow where SF_id='I.3'    " & _
        ""
        Conn.Execute(S)


        S = "   insert into  RPT_Cash_flow_sum ( SF_id,amt,amt2,close_amt,lck)  " & _
            " select SF_id,sum(amt),sum(amt2),sum(close_amt),1 from RPT_Cash_flow_sum  group by SF_id   " & _
       ""

        Conn.Execute(S)

        S = " delete RPT_Cash_flow_sum where lck=0 "
        Conn.Execute(S)

        S = "  update  RPT_Cash_flow set RPT_Cash_flow.amt= RPT_Cash_flow_sum.amt ,RPT_Cash_flow.amt2= RPT_Cash_flow_sum.amt2 ,RPT_Cash_flow.close_amt= RPT_Cash_flow_sum.close_amt " & _
            " from  RPT_Cash_flow_sum where RPT_Cash_flow.SF_id='I'"

        Conn.Execute(S)

        '-------------------lvl 3

        S = " delete RPT_Cash_flow_sum "
        Conn.Execute(S)

        ' Line II totals every line whose first three characters are II.; III.1 starts with III,
        ' so it is not picked up here.
        S = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,lck)  " & _
            " select LEFT (SF_id ,3) ,amt,amt2,close_amt,0 from RPT_Cash_flow where LEFT (SF_id ,3)='II.'    " & _
        ""
        Conn.Execute(S)
        S = "   insert into  RPT_Cash_flow_sum ( SF_id,amt,amt2,close_amt,lck)  " & _
            " select SF_id,sum(amt),sum(amt2),sum(close_amt),1 from RPT_Cash_flow_sum  group by SF_id   " & _
        ""

        Conn.Execute(S)

        S = " delete RPT_Cash_flow_sum where lck=0 "
        Conn.Execute(S)

        S = "  update  RPT_Cash_flow set RPT_Cash_flow.amt= RPT_Cash_flow_sum.amt ,RPT_Cash_flow.amt2= RPT_Cash_flow_sum.amt2 ,RPT_Cash_flow.close_amt= RPT_Cash_flow_sum.close_amt " & _
            " from  RPT_Cash_flow_sum where RPT_Cash_flow.SF_id='II'"

        Conn.Execute(S)

        S = " delete RPT_Cash_flow_sum "
        Conn.Execute(S)

        ' Line III totals every line starting III., using a four-character prefix, and is written
        ' onto line III by the same no-join update.
        S = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,lck)  " & _
            " select LEFT (SF_id ,4) ,amt,amt2,close_amt,0 from RPT_Cash_flow where LEFT (SF_id ,4)='III.'    " & _
        ""
        Conn.Execute(S)
        S = "   insert into  RPT_Cash_flow_sum ( SF_id,amt,amt2,close_amt,lck)  " & _
            " select SF_id,sum(amt),sum(amt2),sum(close_amt),1 from RPT_Cash_flow_sum  group by SF_id   " & _
        ""

        Conn.Execute(S)

        S = " delete RPT_Cash_flow_sum where lck=0 "
        Conn.Execute(S)

        S = "  update  RPT_Cash_flow set RPT_Cash_flow.amt= RPT_Cash_flow_sum.amt ,RPT_Cash_flow.amt2= RPT_Cash_flow_sum.amt2 ,RPT_Cash_flow.close_amt= RPT_Cash_flow_sum.close_amt " & _
            " from  RPT_Cash_flow_sum where RPT_Cash_flow.SF_id='III'"

        Conn.Execute(S)

    End Sub

End Class
