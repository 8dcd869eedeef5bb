' Builds the cash flow report on the database server by running a fixed chain of SQL statements
' through Conn, reading the date pickers and a set of filter strings from the form. SUM_OPENSUPP
' copies the layout from Cash_flow_aom and Cash_flow_aom_item into RPT_ copies. It then stages
' per-account opening and period debit and credit sums in RPT_Barande_1, collapses them into one
' netted row per account in RPT_Barande, and writes those figures onto layout items according to
' each item's chk and List_id codes. chk_kip and CheckBox5 choose the amount columns, the opening
' window and how far items are rolled up. Every path ends by summing child lines into their parent
' headings through the scratch table RPT_Cash_flow_aom_sum, children before parents. Each
' statement reads tables left by the statements before it, so their order cannot change.
Partial Public Class FrmRpt_flows_aom
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds every report table on each call: each stage deletes its target before filling it,
    ''' so figures from an earlier run never mix with this one. dpFromDate and dpToDate are
    ''' formatted as text and spliced into the SQL, as yyyy for year tests and yyyy-MM-dd for date
    ''' comparisons.
    ''' </summary>
    Private Sub SUM_OPENSUPP()

        Dim strSQL As String
        Dim dte_FromDate1, dte_ToDate1 As Integer
        dte_FromDate1 = Format(dpFromDate.Value, "yyyy")
        dte_ToDate1 = Format(dpToDate.Value, "yyyy")
        dte_FromDate1 = dte_FromDate1 - 1
        dte_ToDate1 = dte_ToDate1 - 1



        ' chk_kip selects the paths that read the amt_dr and amt_cr columns and tie the opening
        ' window to the from date's calendar year. With it cleared, the Else path reads the
        ' amt_USD_ columns and bounds the opening rows by the two pickers instead.
        If chk_kip.Checked = True Then
            ' With CheckBox5 also checked, item figures are filled but not rolled up per layout
            ' line into RPT_Cash_flow_aom. With it unchecked, the path goes on to that roll-up.
            If CheckBox5.Checked = True Then



                ' Both report copies are emptied first, so the inserts below start from the
                ' current layout held in Cash_flow_aom and Cash_flow_aom_item.
                strSQL = "    delete RPT_Cash_flow_aom "
                Conn.Execute(strSQL)

                strSQL = "    delete RPT_Cash_flow_aom_item "
                Conn.Execute(strSQL)


                ' Only the layout columns are copied; the amount columns of each line start null
                ' and are filled by later statements.
                strSQL = " insert into  RPT_Cash_flow_aom (SF_id,SF_nm,SF_nm_E,grp) " & _
                         "     SELECT  SF_id,SF_nm,SF_nm_E,grp  from   Cash_flow_aom   "
                Conn.Execute(strSQL)

                strSQL = "    delete RPT_Cash_flow_aom_item "
                Conn.Execute(strSQL)

                ' ac_code ties each item to an account row in RPT_Barande, and chk and List_id
                ' decide which balance the item later receives. lck starts at 0 on every copied
                ' row.
                strSQL = " insert into  RPT_Cash_flow_aom_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                         "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   Cash_flow_aom_item   "
                Conn.Execute(strSQL)


                ' Probes Opening for rows in the from date's year under the same extra filters.
                ' The filter strings are spliced into the WHERE text unchanged, so each must form
                ' valid SQL at that point. The branch below depends on RSC.RecordCount after
                ' LoadRs runs this query.
                Call LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)

                If RSC.RecordCount > 0 Then
                    ' The delete and the insert go to the server as one batch. Without Opening rows
                    ' for the year RPT_Barande_1 is emptied alone, so no earlier run's rows stay.
                    strSQL = "    delete RPT_Barande_1 " & _
                            " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                            "     SELECT  acc_code,amt_dr,amt_cr  from  Opening    where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                    Conn.Execute(strSQL)
                Else
                    Conn.Execute("    delete RPT_Barande_1 ")
                End If

                ' Probes gen_jn for postings between the two picker dates. The WHERE text matches
                ' the period insert below, so an empty result means that insert would add nothing.
                Call LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)

                If RSC.RecordCount > 0 Then
                    ' Period movement: one staging row per account holding the summed debits and
                    ' credits between the dates. These rows leave the open_amt_ columns null.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)" & _
                            "  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(strSQL)

                    ' Opening carried in from the journal: postings from the start of the from
                    ' date's year up to the day before the from date. They are added as extra
                    ' opening rows beside any Opening row for the same account. An account can
                    ' therefore have several staging rows, which the grouping into RPT_Barande
                    ' merges.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                             "  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & " and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'     " & S_code & "    group by  ac_code   "
                    Conn.Execute(strSQL)

                Else
                    ' With no postings in the period, only the journal part of the opening is
                    ' staged, so every account ends with zero period amounts after the null fill.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                             "  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(strSQL)
                End If

                ' Each staged row fills only some columns and leaves the rest null. The six
                ' updates go as one batch and set those columns to 0, so the SUMs and additions
                ' below never become null. Example: an Opening row with dr 500 has null period
                ' columns until this step.
                strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                        "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
                        "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " & _
                        "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                        "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " & _
                        "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(strSQL)

                strSQL = "  delete RPT_Barande  "
                Conn.Execute(strSQL)

                ' Collapses the staging rows into one row per account. Because the nulls were
                ' zeroed first, every summed column is non-null. The close columns start null
                ' because they are not inserted.
                strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                         "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                Conn.Execute(strSQL)

                ' Nets the opening balance onto one side. SQL evaluates each SET expression from
                ' the row's values before the update, so zeroing open_amt_cr in the same statement
                ' does not change the subtraction. Example: dr 500 and cr 200 becomes dr 300 and
                ' cr 0.
                Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
                ' Handles rows where credit is larger: dr 200 and cr 500 becomes cr 300 and dr 0.
                ' Rows netted by the previous statement have cr 0, so they match here only when dr
                ' is also 0, and then both stay 0.
                Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

                ' The closing balance is opening plus period on each side, placed on whichever
                ' side is larger. Example: opening dr 300, period dr 100 and period cr 250 give
                ' close_amt_dr = 400 - 250 = 150. Netting the opening first does not change this
                ' difference, because netting takes the same amount off both sides.
                Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
                ' This is the mirror case. When both sides are equal, both statements match and
                ' each close column becomes 0. Otherwise the column that is not matched stays null
                ' until the next batch.
                Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


                ' Only the close columns can still be null at this point. Zeroing them lets the
                ' item updates subtract one close column from the other without getting null.
                strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
                         "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
                         "  update RPT_Barande set amt_dr=0 where amt_dr is null  " & _
                         "  update RPT_Barande set amt_cr=0 where amt_cr is null" & _
                         "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " & _
                         "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"

                Conn.Execute(strSQL)


                ' chk names the side or difference an item takes, and List_id picks the measure: 0
                ' for the closing balance, 1 for the period movement. Items whose account has no
                ' RPT_Barande row, or whose chk matches none of DR, CR, DR-CR and CR-DR, keep a
                ' null Total_amt.
                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.close_amt_dr " & _
                        "from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR' and RPT_Cash_flow_aom_item.List_id=0   "
                Conn.Execute(strSQL)

                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.close_amt_cr " & _
                         "from RPT_Barande  " & _
                         "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR' and RPT_Cash_flow_aom_item.List_id=0   "
                Conn.Execute(strSQL)
                ' DR-CR with List_id 0 gives a signed closing balance. Close dr 150 and cr 0
                ' yields 150, while close dr 0 and cr 80 yields -80.
                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " & _
                        "from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR-CR'  and RPT_Cash_flow_aom_item.List_id=0 "
                Conn.Execute(strSQL)

                ' CR-DR reverses the sign, so the same two accounts yield -150 and 80.
                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " & _
                        "from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR-DR'  and RPT_Cash_flow_aom_item.List_id=0    "
                Conn.Execute(strSQL)


                ' List_id 1 items take the period movement instead of the closing balance.
                ' Example: period dr 100 and cr 250 give DR-CR = -150.
                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " & _
                        "from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR-CR'  and RPT_Cash_flow_aom_item.List_id=1  "
                Conn.Execute(strSQL)

                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " & _
                        "from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR-DR'  and RPT_Cash_flow_aom_item.List_id=1  "
                Conn.Execute(strSQL)

                ' Plain DR and CR items with List_id 1 take one side of the period movement
                ' without netting it against the other side.
                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR'  and RPT_Cash_flow_aom_item.List_id=1  "
                Conn.Execute(strSQL)

                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  " & _
                    "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR'  and RPT_Cash_flow_aom_item.List_id=1  "
                Conn.Execute(strSQL)


                ' Total_amt2 receives the netted opening balance for every matching item, whatever
                ' its List_id, chosen by chk in the same way as Total_amt.
                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  " & _
                    "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR'    "
                Conn.Execute(strSQL)

                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  " & _
                    "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR'    "
                Conn.Execute(strSQL)
                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr " & _
                        "from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR-CR'    "
                Conn.Execute(strSQL)

                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr " & _
                        "from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR-DR'     "
                Conn.Execute(strSQL)


            Else
                ' Runs the same table rebuild and balance calculation as the CheckBox5 path, then
                ' goes on to roll items up for each layout line.
                strSQL = "    delete RPT_Cash_flow_aom "
                Conn.Execute(strSQL)

                strSQL = "    delete RPT_Cash_flow_aom_item "
                Conn.Execute(strSQL)


                strSQL = " insert into  RPT_Cash_flow_aom (SF_id,SF_nm,SF_nm_E,grp) " & _
                         "     SELECT  SF_id,SF_nm,SF_nm_E,grp  from   Cash_flow_aom   "
                Conn.Execute(strSQL)

                strSQL = "    delete RPT_Cash_flow_aom_item "
                Conn.Execute(strSQL)

                ' lck 0 marks these copied detail rows. The roll-up further down inserts lck=1
                ' summary rows and then deletes every lck=0 row, so this value must stay 0.
                strSQL = " insert into  RPT_Cash_flow_aom_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                         "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   Cash_flow_aom_item   "
                Conn.Execute(strSQL)


                ' Only the from date's year matters for this probe and the insert under it; the to
                ' date plays no part in choosing Opening rows.
                Call LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)

                If RSC.RecordCount > 0 Then
                    ' Opening rows are staged unsummed, unlike the gen_jn inserts. An account with
                    ' several Opening rows gets several staging rows until the grouping into
                    ' RPT_Barande.
                    strSQL = "    delete RPT_Barande_1 " & _
                            " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                            "     SELECT  acc_code,amt_dr,amt_cr  from  Opening    where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                    Conn.Execute(strSQL)
                Else
                    Conn.Execute("    delete RPT_Barande_1 ")
                End If

                Call LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)

                If RSC.RecordCount > 0 Then
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)" & _
                            "  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(strSQL)

                    ' Together with the Opening rows for that year, this gives each account's
                    ' opening figure as it stood at the from date.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                             "  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & " and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'     " & S_code & "    group by  ac_code   "
                    Conn.Execute(strSQL)

                Else
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                             "  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(strSQL)
                End If

                strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                        "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
                        "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " & _
                        "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                        "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " & _
                        "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(strSQL)

                ' RPT_Barande is rebuilt only after RPT_Barande_1 is complete, since the grouping
                ' reads all staging rows at once.
                strSQL = "  delete RPT_Barande  "
                Conn.Execute(strSQL)

                strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                         "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                Conn.Execute(strSQL)

                Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
                Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

                Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
                Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


                strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
                         "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
                         "  update RPT_Barande set amt_dr=0 where amt_dr is null  " & _
                         "  update RPT_Barande set amt_cr=0 where amt_cr is null" & _
                         "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " & _
                         "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"

                Conn.Execute(strSQL)


                ' These item updates match the CheckBox5 path one for one, so both paths give the
                ' items the same Total_amt and Total_amt2 before the roll-up.
                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.close_amt_dr " & _
                        "from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR' and RPT_Cash_flow_aom_item.List_id=0   "
                Conn.Execute(strSQL)

                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.close_amt_cr " & _
                         "from RPT_Barande  " & _
                         "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR' and RPT_Cash_flow_aom_item.List_id=0   "
                Conn.Execute(strSQL)
                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " & _
                        "from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR-CR'  and RPT_Cash_flow_aom_item.List_id=0 "
                Conn.Execute(strSQL)

                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " & _
                        "from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR-DR'  and RPT_Cash_flow_aom_item.List_id=0    "
                Conn.Execute(strSQL)


                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " & _
                        "from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR-CR'  and RPT_Cash_flow_aom_item.List_id=1  "
                Conn.Execute(strSQL)

                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " & _
                        "from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR-DR'  and RPT_Cash_flow_aom_item.List_id=1  "
                Conn.Execute(strSQL)

                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR'  and RPT_Cash_flow_aom_item.List_id=1  "
                Conn.Execute(strSQL)

                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  " & _
                    "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR'  and RPT_Cash_flow_aom_item.List_id=1  "
                Conn.Execute(strSQL)


                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  " & _
                    "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR'    "
                Conn.Execute(strSQL)

                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  " & _
                    "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR'    "
                Conn.Execute(strSQL)
                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr " & _
                        "from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR-CR'    "
                Conn.Execute(strSQL)

                strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr " & _
                        "from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR-DR'     "
                Conn.Execute(strSQL)

                ' Inserts one lck=1 row for each SF_id, kong and phk combination, holding the
                ' summed item figures. At this point every row has lck 0, so the sums read only
                ' detail rows. SUM skips nulls, so an item without a figure adds nothing, and a
                ' group whose items all lack figures sums to null.
                strSQL = " insert into  RPT_Cash_flow_aom_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)  " & _
                            "    SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_Cash_flow_aom_item  " & _
                            "group by  SF_id,kong,phk "
                Conn.Execute(strSQL)

                ' Removes the detail rows and leaves only the summary rows.
                strSQL = "delete RPT_Cash_flow_aom_item where lck=0"
                Conn.Execute(strSQL)

                ' Copies the summed movement figure onto the layout line with the same SF_id.
                ' Lines that have no items keep a null amt.
                strSQL = "  update RPT_Cash_flow_aom set amt=RPT_Cash_flow_aom_item.Total_amt  " & _
                    "from RPT_Cash_flow_aom_item  " & _
                    "where RPT_Cash_flow_aom.SF_id= RPT_Cash_flow_aom_item.SF_id   "
                Conn.Execute(strSQL)

                ' open_amt takes the summed opening figure from the same summary rows.
                strSQL = "  update RPT_Cash_flow_aom set open_amt=RPT_Cash_flow_aom_item.Total_amt2  " & _
                   "from RPT_Cash_flow_aom_item  " & _
                   "where RPT_Cash_flow_aom.SF_id= RPT_Cash_flow_aom_item.SF_id   "
                Conn.Execute(strSQL)

                ' SQL addition with a null gives null, so any line whose amt or open_amt is null
                ' gets a null Total.
                strSQL = "  update RPT_Cash_flow_aom set Total=amt+open_amt  "
                Conn.Execute(strSQL)


            End If

        Else
            ' This path builds the report from the amt_USD_ columns, and its opening window is not
            ' tied to a calendar year.
            strSQL = "    delete RPT_Cash_flow_aom "
            Conn.Execute(strSQL)

            strSQL = "    delete RPT_Cash_flow_aom_item "
            Conn.Execute(strSQL)

            ' Only SF_id and SF_nm are copied on this path; the other layout columns of
            ' RPT_Cash_flow_aom stay unset.
            strSQL = " insert into  RPT_Cash_flow_aom (SF_id,SF_nm) " & _
                      "     SELECT  SF_id,SF_nm  from   Cash_flow_aom   "
            Conn.Execute(strSQL)

            strSQL = "    delete RPT_Cash_flow_aom_item "
            Conn.Execute(strSQL)

            strSQL = " insert into  RPT_Cash_flow_aom_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                     "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   Cash_flow_aom_item   "
            Conn.Execute(strSQL)


            ' Opening rows count here when their date_work falls between the two picker dates, not
            ' by calendar year.
            Call LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "  " & Open_code & "   ", RSC)

            If RSC.RecordCount > 0 Then
                strSQL = "    delete RPT_Barande_1 " & _
                        " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                        "     SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(strSQL)
            Else
                Conn.Execute("    delete RPT_Barande_1 ")

            End If

            ' The probe text is kept in strSQL only for the LoadRs call; the period insert below
            ' builds the same WHERE clause again.
            strSQL = "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "   " & S_code & "  "
            Call LoadRs(strSQL, RSC)

            If RSC.RecordCount > 0 Then
                strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)" & _
                        "  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "     group by  ac_code   "
                Conn.Execute(strSQL)

                ' The journal part of the opening takes every posting dated before the from date,
                ' with no year bound, so all earlier history counts toward the opening.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                         "  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'   " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "     group by  ac_code   "
                Conn.Execute(strSQL)

            Else
                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                         "  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'   " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                Conn.Execute(strSQL)

            End If

            strSQL = "  update RPT_Barande set open_amt_dr=0    update RPT_Barande set open_amt_cr=0  "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                        "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
                        "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " & _
                        "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                        "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " & _
                        "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(strSQL)

            strSQL = "  delete RPT_Barande  "
            Conn.Execute(strSQL)

            strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                         "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(strSQL)

            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


            strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
                         "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
                         "  update RPT_Barande set amt_dr=0 where amt_dr is null  " & _
                         "  update RPT_Barande set amt_cr=0 where amt_cr is null" & _
                         "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " & _
                         "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"

            Conn.Execute(strSQL)


            ' On this path, kong=1 items receive Total_amt and phk=1 items receive Total_amt2,
            ' each from the closing balance (List_id 0) or the period movement (List_id 1).
            ' Total_amt2 does not hold an opening figure here. An item flagged with both gets both
            ' figures, and an item with neither keeps nulls.
            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.close_amt_dr " & _
                    "from RPT_Barande  " & _
                    "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR' and RPT_Cash_flow_aom_item.List_id=0 and RPT_Cash_flow_aom_item.kong=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.close_amt_cr " & _
                     "from RPT_Barande  " & _
                     "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR' and RPT_Cash_flow_aom_item.List_id=0 and RPT_Cash_flow_aom_item.kong=1 "
            Conn.Execute(strSQL)

            ' List_id 1 DR and CR items take one side of the period movement.
            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.amt_Dr from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR'  and RPT_Cash_flow_aom_item.List_id=1 and RPT_Cash_flow_aom_item.kong=1"
            Conn.Execute(strSQL)

            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.amt_cr from RPT_Barande  " & _
                "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR'  and RPT_Cash_flow_aom_item.List_id=1 and RPT_Cash_flow_aom_item.kong=1 "
            Conn.Execute(strSQL)
            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " & _
                     "from RPT_Barande  " & _
                     "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR-CR'  and RPT_Cash_flow_aom_item.List_id=0 and RPT_Cash_flow_aom_item.kong=1"
            Conn.Execute(strSQL)

            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " & _
                     "from RPT_Barande  " & _
                     "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR-DR'  and RPT_Cash_flow_aom_item.List_id=0  and RPT_Cash_flow_aom_item.kong=1 "
            Conn.Execute(strSQL)


            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " & _
                     "from RPT_Barande  " & _
                     "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR-CR'  and RPT_Cash_flow_aom_item.List_id=1 and RPT_Cash_flow_aom_item.kong=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " & _
                     "from RPT_Barande  " & _
                     "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR-DR'  and RPT_Cash_flow_aom_item.List_id=1  and RPT_Cash_flow_aom_item.kong=1 "
            Conn.Execute(strSQL)


            ' The phk=1 statements repeat the kong=1 set, with Total_amt2 as the target column.
            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.close_amt_dr " & _
                    "from RPT_Barande  " & _
                    "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR' and RPT_Cash_flow_aom_item.List_id=0 and RPT_Cash_flow_aom_item.phk=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.close_amt_cr " & _
                     "from RPT_Barande  " & _
                     "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR' and RPT_Cash_flow_aom_item.List_id=0 and RPT_Cash_flow_aom_item.phk=1 "
            Conn.Execute(strSQL)


            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.amt_Dr from RPT_Barande  " & _
                        "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR'  and RPT_Cash_flow_aom_item.List_id=1 and RPT_Cash_flow_aom_item.phk=1"
            Conn.Execute(strSQL)

            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.amt_cr from RPT_Barande  " & _
                "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR'  and RPT_Cash_flow_aom_item.List_id=1 and RPT_Cash_flow_aom_item.phk=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " & _
                     "from RPT_Barande  " & _
                     "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR-CR'  and RPT_Cash_flow_aom_item.List_id=0 and RPT_Cash_flow_aom_item.phk=1"
            Conn.Execute(strSQL)

            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " & _
                     "from RPT_Barande  " & _
                     "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR-DR'  and RPT_Cash_flow_aom_item.List_id=0  and RPT_Cash_flow_aom_item.phk=1 "
            Conn.Execute(strSQL)


            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr " & _
                     "from RPT_Barande  " & _
                     "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='DR-CR'  and RPT_Cash_flow_aom_item.List_id=1 and RPT_Cash_flow_aom_item.phk=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_Cash_flow_aom_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " & _
                     "from RPT_Barande  " & _
                     "where RPT_Barande.ac_code= RPT_Cash_flow_aom_item.ac_code and RPT_Cash_flow_aom_item.chk='CR-DR'  and RPT_Cash_flow_aom_item.List_id=1  and RPT_Cash_flow_aom_item.phk=1 "
            Conn.Execute(strSQL)


            ' The grouping includes kong and phk, so an SF_id whose items differ in these flags
            ' gets one summary row per combination. The updates below read amt from kong=1 rows
            ' and amt2 from phk=1 rows.
            strSQL = " insert into  RPT_Cash_flow_aom_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)  " & _
                        "    SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_Cash_flow_aom_item  " & _
                        "group by  SF_id,kong,phk "
            Conn.Execute(strSQL)

            strSQL = "delete RPT_Cash_flow_aom_item where lck=0"
            Conn.Execute(strSQL)

            ' A line with no kong=1 summary row keeps a null amt.
            strSQL = "  update RPT_Cash_flow_aom set amt=RPT_Cash_flow_aom_item.Total_amt  " & _
                "from RPT_Cash_flow_aom_item  " & _
                "where RPT_Cash_flow_aom.SF_id= RPT_Cash_flow_aom_item.SF_id  and RPT_Cash_flow_aom_item.kong=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_Cash_flow_aom set amt2=RPT_Cash_flow_aom_item.Total_amt2  " & _
               "from RPT_Cash_flow_aom_item  " & _
               "where RPT_Cash_flow_aom.SF_id= RPT_Cash_flow_aom_item.SF_id  and RPT_Cash_flow_aom_item.phk=1 "
            Conn.Execute(strSQL)

            ' close_amt is null whenever amt or amt2 is null, since the addition follows SQL null
            ' rules.
            strSQL = "  update RPT_Cash_flow_aom set close_amt=amt+amt2  "
            Conn.Execute(strSQL)


        End If

        'RPT_Cash_flow_aom
        'RPT_Cash_flow_aom_item
        'RPT_Cash_flow_aom_sum

        strSQL = " delete RPT_Cash_flow_aom_sum "
        ' Each parent line is filled from its children through RPT_Cash_flow_aom_sum, one group at
        ' a time. The steps are: clear the table, copy the children with lck 0 under a shared
        ' prefix key, add one lck=1 row with their sums, delete the lck=0 rows, then copy that
        ' single row onto the parent.
        Conn.Execute(strSQL)

        ' LEFT(SF_id,4)='I.1.' picks child lines such as I.1.1 and I.1.2 and stores each under the
        ' key I.1. with the trailing dot. The parent I.1 has no fourth-character dot, so it is
        ' never picked.
        strSQL = "   insert into  RPT_Cash_flow_aom_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
             " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow_aom where LEFT (SF_id ,4)='I.1.'    "
        Conn.Execute(strSQL)

        ' All staged rows share one key, so this adds exactly one lck=1 row of totals when any
        ' child matched, and none otherwise. SUM ignores nulls, so a child with a null figure adds
        ' nothing to that column.
        strSQL = "   insert into  RPT_Cash_flow_aom_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
          " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_Cash_flow_aom_sum  group by SF_id   "
        Conn.Execute(strSQL)

        strSQL = " delete RPT_Cash_flow_aom_sum where lck=0 "
        Conn.Execute(strSQL)

        ' The FROM clause has no join condition, so the parent takes the values of the only row
        ' left in the sum table; its key is never compared. When no child matched, the sum table
        ' is empty and the parent keeps its current values. Otherwise any figures the parent got
        ' from its own items are replaced.
        strSQL = "  update  RPT_Cash_flow_aom set RPT_Cash_flow_aom.amt= RPT_Cash_flow_aom_sum.amt ,RPT_Cash_flow_aom.amt2= RPT_Cash_flow_aom_sum.amt2 ,RPT_Cash_flow_aom.close_amt= RPT_Cash_flow_aom_sum.close_amt ,RPT_Cash_flow_aom.open_amt= RPT_Cash_flow_aom_sum.open_amt ,RPT_Cash_flow_aom.Total= RPT_Cash_flow_aom_sum.Total  from  RPT_Cash_flow_aom_sum where RPT_Cash_flow_aom.SF_id='I.1'"
        Conn.Execute(strSQL)

        strSQL = " delete RPT_Cash_flow_aom_sum "
        Conn.Execute(strSQL)

        ' The same steps run for the I.2. children. Clearing the table first keeps the I.1. totals
        ' from being counted again.
        strSQL = "   insert into  RPT_Cash_flow_aom_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow_aom where LEFT (SF_id ,4)='I.2.'    "
        Conn.Execute(strSQL)

        strSQL = "   insert into  RPT_Cash_flow_aom_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
         " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_Cash_flow_aom_sum  group by SF_id   "
        Conn.Execute(strSQL)

        strSQL = " delete RPT_Cash_flow_aom_sum where lck=0 "
        Conn.Execute(strSQL)

        strSQL = "  update  RPT_Cash_flow_aom set RPT_Cash_flow_aom.amt= RPT_Cash_flow_aom_sum.amt ,RPT_Cash_flow_aom.amt2= RPT_Cash_flow_aom_sum.amt2 ,RPT_Cash_flow_aom.close_amt= RPT_Cash_flow_aom_sum.close_amt ,RPT_Cash_flow_aom.open_amt= RPT_Cash_flow_aom_sum.open_amt ,RPT_Cash_flow_aom.Total= RPT_Cash_flow_aom_sum.Total  from  RPT_Cash_flow_aom_sum where RPT_Cash_flow_aom.SF_id='I.2'"
        Conn.Execute(strSQL)


        strSQL = " delete RPT_Cash_flow_aom_sum "
        Conn.Execute(strSQL)

        strSQL = "   insert into  RPT_Cash_flow_aom_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow_aom where LEFT (SF_id ,4)='I.3.'    "
        Conn.Execute(strSQL)

        strSQL = "   insert into  RPT_Cash_flow_aom_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
         " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_Cash_flow_aom_sum  group by SF_id   "
        Conn.Execute(strSQL)

        strSQL = " delete RPT_Cash_flow_aom_sum where lck=0 "
        Conn.Execute(strSQL)

        strSQL = "  update  RPT_Cash_flow_aom set RPT_Cash_flow_aom.amt= RPT_Cash_flow_aom_sum.amt ,RPT_Cash_flow_aom.amt2= RPT_Cash_flow_aom_sum.amt2 ,RPT_Cash_flow_aom.close_amt= RPT_Cash_flow_aom_sum.close_amt ,RPT_Cash_flow_aom.open_amt= RPT_Cash_flow_aom_sum.open_amt ,RPT_Cash_flow_aom.Total= RPT_Cash_flow_aom_sum.Total  from  RPT_Cash_flow_aom_sum where RPT_Cash_flow_aom.SF_id='I.3'"
        Conn.Execute(strSQL)


        strSQL = " delete RPT_Cash_flow_aom_sum "
        Conn.Execute(strSQL)

        ' LEFT(SF_id,2) gives each of I.1, I.2 and I.3 the common key 'I.', so the grouping below
        ' sums the three freshly filled subtotals into one row.
        strSQL = "   insert into  RPT_Cash_flow_aom_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
             " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow_aom where SF_id='I.1'    "
        Conn.Execute(strSQL)
        strSQL = "   insert into  RPT_Cash_flow_aom_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
           " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow_aom where SF_id='I.2'    "
        Conn.Execute(strSQL)
        strSQL = "   insert into  RPT_Cash_flow_aom_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
           " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow_aom where SF_id='I.3'    "
        Conn.Execute(strSQL)

        strSQL = "   insert into  RPT_Cash_flow_aom_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
         " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_Cash_flow_aom_sum  group by SF_id   "
        Conn.Execute(strSQL)

        strSQL = " delete RPT_Cash_flow_aom_sum where lck=0 "
        Conn.Execute(strSQL)

        strSQL = "  update  RPT_Cash_flow_aom set RPT_Cash_flow_aom.amt= RPT_Cash_flow_aom_sum.amt ,RPT_Cash_flow_aom.amt2= RPT_Cash_flow_aom_sum.amt2 ,RPT_Cash_flow_aom.close_amt= RPT_Cash_flow_aom_sum.close_amt ,RPT_Cash_flow_aom.open_amt= RPT_Cash_flow_aom_sum.open_amt ,RPT_Cash_flow_aom.Total= RPT_Cash_flow_aom_sum.Total  from  RPT_Cash_flow_aom_sum where RPT_Cash_flow_aom.SF_id='I'"
        Conn.Execute(strSQL)

        strSQL = " delete RPT_Cash_flow_aom_sum "
        Conn.Execute(strSQL)

        ' LEFT(SF_id,3)='II.' takes lines such as II.1 but not III.1, whose first three characters
        ' are III. The heading II has no dot, so it is not included in its own total.
        strSQL = "   insert into  RPT_Cash_flow_aom_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
             " select LEFT (SF_id ,3) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow_aom where LEFT (SF_id ,3)='II.'    "
        Conn.Execute(strSQL)

        strSQL = "   insert into  RPT_Cash_flow_aom_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
         " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_Cash_flow_aom_sum  group by SF_id   "
        Conn.Execute(strSQL)

        strSQL = " delete RPT_Cash_flow_aom_sum where lck=0 "
        Conn.Execute(strSQL)

        strSQL = "  update  RPT_Cash_flow_aom set RPT_Cash_flow_aom.amt= RPT_Cash_flow_aom_sum.amt ,RPT_Cash_flow_aom.amt2= RPT_Cash_flow_aom_sum.amt2 ,RPT_Cash_flow_aom.close_amt= RPT_Cash_flow_aom_sum.close_amt ,RPT_Cash_flow_aom.open_amt= RPT_Cash_flow_aom_sum.open_amt ,RPT_Cash_flow_aom.Total= RPT_Cash_flow_aom_sum.Total  from  RPT_Cash_flow_aom_sum where RPT_Cash_flow_aom.SF_id='II'"
        Conn.Execute(strSQL)

        strSQL = " delete RPT_Cash_flow_aom_sum "
        Conn.Execute(strSQL)

        ' III. uses four characters; II lines cannot match, because their fourth character is
        ' never a dot after III.
        strSQL = "   insert into  RPT_Cash_flow_aom_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
             " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow_aom where LEFT (SF_id ,4)='III.'    "
        Conn.Execute(strSQL)

        strSQL = "   insert into  RPT_Cash_flow_aom_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
         " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_Cash_flow_aom_sum  group by SF_id   "
        Conn.Execute(strSQL)

        strSQL = " delete RPT_Cash_flow_aom_sum where lck=0 "
        Conn.Execute(strSQL)

        ' III is the last heading filled. No statement in this method sums I, II and III into any
        ' higher line.
        strSQL = "  update  RPT_Cash_flow_aom set RPT_Cash_flow_aom.amt= RPT_Cash_flow_aom_sum.amt ,RPT_Cash_flow_aom.amt2= RPT_Cash_flow_aom_sum.amt2 ,RPT_Cash_flow_aom.close_amt= RPT_Cash_flow_aom_sum.close_amt ,RPT_Cash_flow_aom.open_amt= RPT_Cash_flow_aom_sum.open_amt ,RPT_Cash_flow_aom.Total= RPT_Cash_flow_aom_sum.Total  from  RPT_Cash_flow_aom_sum where RPT_Cash_flow_aom.SF_id='III'"
        Conn.Execute(strSQL)

    End Sub

End Class
