' Fills the report table RPT_Barande with one row per account code, holding opening, period and
' closing debit and credit amounts. Both methods follow the same path: they empty RPT_Barande_1
' and RPT_Barande, stage raw amounts in RPT_Barande_1 from the Opening table and the gen_jn
' journal, turn NULLs into zeros, and sum the staged rows per ac_code into RPT_Barande. They then
' reduce each opening pair to one net side and derive the closing side from it. They share the
' connection MDConnection.Conn, the recordset RSC (used only for its RecordCount), the date
' pickers and the AllUser filter fragments. The staging inserts must finish before the grouping
' insert, and the update steps must run in the order written.
Imports ADODB

Partial Public Class FrmRpt_In_come_budget
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the balances from the dpFromDate..dpToDate range. With OptYear checked it falls back
    ''' to all earlier Opening rows when the from-date's year has none; without OptYear it takes
    ''' only that year's Opening rows, if any.
    ''' </summary>
    Private Sub Barrance()
        Dim SSQL As String

        ' Both work tables are emptied first, so staged rows from an earlier run cannot be summed
        ' into this one.
        SSQL = "    delete RPT_Barande_1 "
        MDConnection.Conn.Execute(SSQL)
        SSQL = "    delete RPT_Barande "
        MDConnection.Conn.Execute(SSQL)
        If OptYear.Checked = True Then
            ' This is an existence test on RSC only. The AllUser fragments are joined straight
            ' after the year condition, so each must be empty or a complete clause such as one
            ' starting with "and". Opening is filtered with shr_Department and Office_Open, while
            ' gen_jn below uses shr_cuntry and Office_com2.
            Call MDConnection.LoadRs( _
             "SELECT acc_code  " & _
             "FROM Opening  " & _
             "where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & (AllUser.shr_Department) & " " & (AllUser.Shr_Donnor) & " " & AllUser.Office_Open & "  " _
             , RSC)
            ' If the from-date's year has Opening rows, they become the opening amounts. Otherwise
            ' every Opening row dated before the from-date is used instead.
            If RSC.RecordCount > 0 Then
                ' The delete and the insert go to the server as one command text. Opening rows are
                ' copied one to one, not grouped, so one account may get several staged rows; the
                ' grouping into RPT_Barande merges them later.
                SSQL = "    delete RPT_Barande_1 " & _
                       " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                       "     SELECT  acc_code,amt_dr,amt_cr  " & _
                       "from  Opening  " & _
                       "  where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & (AllUser.shr_Department) & "  " & (AllUser.Shr_Donnor) & "   " & AllUser.Office_Open & " "

                MDConnection.Conn.Execute(SSQL)
            Else
                ' This is the fallback when the from-date's year has no Opening rows. The strict
                ' "<" keeps the from-date itself out of the opening side.
                SSQL = "    delete RPT_Barande_1 " & _
                       " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                       "     SELECT  acc_code,amt_dr,amt_cr  " & _
                       "from  Opening  " & _
                       "  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & (AllUser.shr_Department) & "  " & (AllUser.Shr_Donnor) & "   " & AllUser.Office_Open & " "

                MDConnection.Conn.Execute(SSQL)
            End If

            ' A second existence test on RSC decides whether period rows are staged at all.
            ' BETWEEN includes both the from-date and the to-date.
            Call MDConnection.LoadRs( _
           "SELECT ac_code  " & _
           "FROM gen_jn  " & _
           "where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & (AllUser.shr_cuntry) & "   " & (AllUser.Shr_Donnor) & "     " & (AllUser.Office_com2) & "   " _
           , RSC)
            If RSC.RecordCount > 0 Then

                ' Period totals per account fill only amt_dr and amt_cr, so the opening columns of
                ' these rows stay NULL until the zeroing step.
                SSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                         " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                                        "from  gen_jn  " & _
                                        "where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & _
                                        "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & _
                                        "'  " & (AllUser.shr_cuntry) & "  " & (AllUser.Shr_Donnor) & _
                                        "    " & (AllUser.Office_com2) & _
                                        "    group by  ac_code   "
                MDConnection.Conn.Execute(SSQL)
                ' Journal entries from the start of the from-date's year up to the day before the
                ' from-date count as opening. Because this uses "<" and the period uses BETWEEN,
                ' no entry is counted on both sides.
                SSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                       " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                                       "from  gen_jn  " & _
                                       "where  date_work < '" & _
                                        Format(dpFromDate.Value, "yyyy-MM-dd") & _
                                        "'  " & (AllUser.shr_cuntry) & "  " & (AllUser.Shr_Donnor) & _
                                        "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & (AllUser.Office_com2) & _
                                       "    group by  ac_code   "
                MDConnection.Conn.Execute(SSQL)
            Else

                ' With no journal rows in the range, only the earlier-in-year entries are staged.
                ' Accounts with no activity still get their opening amounts.
                SSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                        " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                                        "from  gen_jn  " & _
                                       "where  date_work < '" & _
                                        Format(dpFromDate.Value, "yyyy-MM-dd") & _
                                        "'  " & (AllUser.shr_cuntry) & "  " & (AllUser.Shr_Donnor) & _
                                        "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & (AllUser.Office_com2) & _
                                       "      group by  ac_code   "
                MDConnection.Conn.Execute(SSQL)
            End If
            ' Each staging insert fills only some columns, so NULLs are set to zero here. Without
            ' this, the sums and comparisons below would meet NULLs.
            SSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(SSQL)

            SSQL = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(SSQL)
            ' This merges all staged rows of an account into one row. For example, an Opening row
            ' with 500 debit and a journal row with 100 debit and 450 credit become open_amt_dr
            ' 500, amt_dr 100, amt_cr 450. The close columns are not inserted and start as NULL.
            SSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                   "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(SSQL)
            ' The opening pair is netted to a single side. With open_amt_dr 500 and open_amt_cr
            ' 200, the row becomes 300 and 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                                      " where open_amt_dr  >= open_amt_cr ")
            ' This runs after the debit-side netting. A row already netted to debit now has
            ' open_amt_cr 0, so it matches here only when both sides are zero, and it stays 0 and
            ' 0. Rows where credit was larger become, for example, 200 and 0 from an opening of
            ' 100 debit and 300 credit.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0  " & _
                                      "    where open_amt_cr  >= open_amt_dr ")
            ' The closing debit is the total debit minus the total credit when debit is not
            ' smaller. Continuing the example: 300 + 100 = 400 against 0 + 450 = 450 does not
            ' qualify, so close_amt_dr stays NULL.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr) " & _
                                      "   where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            ' The mirror case: in the example, close_amt_cr = 450 - 400 = 50. When both totals are
            ' equal, both updates match and both close columns become 0.
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                                      " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' Each row gets only one of the two close updates unless its totals are equal, so the
            ' other close column is still NULL. This sets it to zero.
            SSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(SSQL)

        Else

            ' Without OptYear, only the from-date's year in Opening is considered, and nothing is
            ' staged from Opening when that year has no rows.
            Call MDConnection.LoadRs( _
           "SELECT acc_code  " & _
           "FROM Opening  " & _
           "where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & (AllUser.shr_Department) & " " & (AllUser.Shr_Donnor) & " " & AllUser.Office_Open & "  " _
           , RSC)
            If RSC.RecordCount > 0 Then
                ' This is the same one-to-one copy of the year's Opening rows into the opening
                ' columns as in the OptYear branch.
                SSQL = "    delete RPT_Barande_1 " & _
                       " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                       "     SELECT  acc_code,amt_dr,amt_cr  " & _
                       "from  Opening  " & _
                       "  where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & (AllUser.shr_Department) & "  " & (AllUser.Shr_Donnor) & "   " & AllUser.Office_Open & " "

                MDConnection.Conn.Execute(SSQL)
            Else

            End If

            ' The same journal existence test as in the OptYear branch decides between the two
            ' staging paths below.
            Call MDConnection.LoadRs( _
           "SELECT ac_code  " & _
           "FROM gen_jn  " & _
           "where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & (AllUser.shr_cuntry) & "   " & (AllUser.Shr_Donnor) & "     " & (AllUser.Office_com2) & "   " _
           , RSC)
            If RSC.RecordCount > 0 Then

                SSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                         " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                                        "from  gen_jn  " & _
                                        "where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & _
                                        "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & _
                                        "'  " & (AllUser.shr_cuntry) & "  " & (AllUser.Shr_Donnor) & _
                                        "    " & (AllUser.Office_com2) & _
                                        "    group by  ac_code   "
                MDConnection.Conn.Execute(SSQL)
                ' The year condition appears twice in this text. Both copies test the same value,
                ' so the rows selected are still the journal entries from the start of the year up
                ' to the day before the from-date.
                SSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                       " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                                       "from  gen_jn  " & _
                                       "where  date_work < '" & _
                                        Format(dpFromDate.Value, "yyyy-MM-dd") & _
                                       "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                                        " " & (AllUser.shr_cuntry) & "  " & (AllUser.Shr_Donnor) & _
                                        " and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                                        "   " & (AllUser.Office_com2) & _
                                       "    group by  ac_code   "
                MDConnection.Conn.Execute(SSQL)
            Else

                ' With no journal rows in the range, only the earlier-in-year journal sums are
                ' staged as opening amounts.
                SSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                        " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                                        "from  gen_jn  " & _
                                       "where  date_work < '" & _
                                        Format(dpFromDate.Value, "yyyy-MM-dd") & _
                                        "'  " & (AllUser.shr_cuntry) & "  " & (AllUser.Shr_Donnor) & _
                                        "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & (AllUser.Office_com2) & _
                                       "      group by  ac_code   "
                MDConnection.Conn.Execute(SSQL)
            End If
            ' From here the zeroing, grouping, netting and closing steps match the OptYear branch
            ' step for step.
            SSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(SSQL)

            SSQL = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(SSQL)
            ' The grouped insert again leaves the close columns NULL, and the two close updates
            ' and the final zeroing fill them.
            SSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                   "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(SSQL)
            ' The debit-side netting must run before the credit-side update. Otherwise rows with a
            ' larger debit would be caught by the credit-side condition and be zeroed.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                                      " where open_amt_dr  >= open_amt_cr ")
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0  " & _
                                      "    where open_amt_cr  >= open_amt_dr ")
            ' As above, each row gets one closing side from its netted opening plus period totals.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr) " & _
                                      "   where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                                      " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' This clears the close column left NULL by whichever closing update did not match the
            ' row.
            SSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(SSQL)

        End If

    End Sub

    ''' <summary>
    ''' This variant takes its period from dpFromDate..dpToDate and its opening amounts from journal
    ''' sums between DD1 and DD2, not from the Opening table.
    ''' </summary>
    Private Sub Barrance_Group()

        Dim SSQL As String

        ' Both work tables are emptied before staging, as in Barrance.
        SSQL = "    delete RPT_Barande_1 "
        MDConnection.Conn.Execute(SSQL)
        SSQL = "    delete RPT_Barande "
        MDConnection.Conn.Execute(SSQL)
        ' Both branches after this probe are empty, so the Opening table adds no rows to this
        ' report.
        Call MDConnection.LoadRs( _
            "SELECT acc_code  " & _
            "FROM Opening  " & _
            "where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & (AllUser.shr_Department) & " " & (AllUser.Shr_Donnor) & " " & AllUser.Office_Open & "  " _
            , RSC)
        If RSC.RecordCount > 0 Then


        Else

        End If

        ' This existence test on RSC decides whether period totals are staged as well as the
        ' DD1..DD2 opening sums.
        Call MDConnection.LoadRs( _
        "SELECT ac_code  " & _
        "FROM gen_jn  " & _
        "where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & (AllUser.shr_cuntry) & "   " & (AllUser.Shr_Donnor) & "     " & (AllUser.Office_com2) & "   " _
        , RSC)
        If RSC.RecordCount > 0 Then
            ' Period totals per account from dpFromDate through dpToDate go into amt_dr and
            ' amt_cr.
            SSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                     " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                                    "from  gen_jn  " & _
                                    "where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & _
                                    "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & _
                                    "'  " & (AllUser.shr_cuntry) & "  " & (AllUser.Shr_Donnor) & _
                                    "    " & (AllUser.Office_com2) & _
                                    "    group by  ac_code   "
            MDConnection.Conn.Execute(SSQL)
            ' The opening amounts are the journal sums between DD1 and DD2, inclusive on both
            ' ends. If that range overlaps the report range, the shared entries are counted on
            ' both sides.
            SSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                   " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                                   "from  gen_jn  " & _
                                   "where  date_work BETWEEN '" & Format(DD1.Value, "yyyy-MM-dd") & _
                                    "' and  '" & Format(DD2.Value, "yyyy-MM-dd") & _
                                    "'  " & (AllUser.shr_cuntry) & "  " & (AllUser.Shr_Donnor) & _
                                       "    " & (AllUser.Office_com2) & _
                                   "    group by  ac_code   "
            MDConnection.Conn.Execute(SSQL)

        Else

            ' With no journal rows in the report range, only the DD1..DD2 sums are staged.
            SSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                    " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                                    "from  gen_jn  " & _
                                   "where  date_work BETWEEN '" & Format(DD1.Value, "yyyy-MM-dd") & _
                                   "' and  '" & Format(DD2.Value, "yyyy-MM-dd") & _
                                    "'  " & (AllUser.shr_cuntry) & "  " & (AllUser.Shr_Donnor) & _
                                       "    " & (AllUser.Office_com2) & _
                                   "    group by  ac_code   "
            MDConnection.Conn.Execute(SSQL)
        End If

        If Cmbgrp.SelectedIndex = 0 Then

        ElseIf Cmbgrp.SelectedIndex = 1 Then

        ElseIf Cmbgrp.SelectedIndex = 2 Then

        ElseIf Cmbgrp.SelectedIndex = 3 Then

        End If
        ' The NULL columns left by the partial inserts are set to zero before grouping, as in
        ' Barrance.
        SSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
        MDConnection.Conn.Execute(SSQL)

        SSQL = "  delete RPT_Barande  "
        MDConnection.Conn.Execute(SSQL)
        ' Rows are merged per ac_code with the close columns left NULL, to be filled by the
        ' updates that follow.
        SSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
               "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
        MDConnection.Conn.Execute(SSQL)
        ' Debit-side netting comes first; the credit-side update then handles rows with a larger
        ' credit and leaves rows with equal totals at zero.
        MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                                  " where open_amt_dr  >= open_amt_cr ")
        MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0  " & _
                                  "    where open_amt_cr  >= open_amt_dr ")
        ' The closing debit and credit are computed as in Barrance, each from the netted opening
        ' plus the period totals.
        MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr) " & _
                                  "   where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
        MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                                  " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
        ' This zeroes the close column that neither closing update set for the row.
        SSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
        MDConnection.Conn.Execute(SSQL)

    End Sub

End Class
