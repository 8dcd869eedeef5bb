' Rebuilds the work tables that the report reads, turning per-account debit and credit figures
' into item amounts and, on two of the three paths, into section totals. SUM_OPENSUPP picks its
' path from chk_kip and CheckBox5. When chk_kip is checked, the layout rows are copied from BLS
' and BLS_item, Barrance is called, and RPT_Barande balances are mapped onto the items by their
' chk side, List_id and kong flags. When chk_kip is clear, RPT_Barande is built here from Opening
' and gen_jn over the dpFromDate to dpToDate range. Every step is a SQL statement run in order on
' the shared MDConnection.Conn, and later statements read columns that earlier ones wrote, so the
' sequence cannot be reordered freely.
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_BLS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns nothing and leaves its results only in the database tables. Each path starts by
    ''' deleting RPT_BLS and RPT_BLS_item, so a second run replaces the previous output rather than
    ''' adding to it.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim X As String
        Dim y As Integer
        Dim z As Integer
        y = Format(dpFromDate.Value, "yyyy")
        z = Format(dpToDate.Value, "yyyy")

        y = y - 1
        z = z - 1

        ' chk_kip selects the paths that rely on Barrance to provide RPT_Barande. When it is
        ' clear, the Else branch at the end computes RPT_Barande directly from Opening and gen_jn.
        If chk_kip.Checked = True Then
            ' With CheckBox5 checked, only item-level amounts are computed and RPT_BLS keeps the
            ' copied layout with no totals. When it is unchecked, the same item pass is followed
            ' by the section, prefix-group and summary-line rollups.
            If Me.CheckBox5.Checked = True Then


                ' Both work tables are emptied first because every later insert appends and every
                ' update matches by SF_id or ac_code. Rows left from an earlier run would
                ' otherwise be summed again.
                X = "    delete RPT_BLS "
                MDConnection.Conn.Execute(X)
                X = "    delete RPT_BLS_item "
                MDConnection.Conn.Execute(X)
                ' Copies the section layout only; the amount columns of RPT_BLS are not written on
                ' this path.
                X = " insert into  RPT_BLS (SF_id,SF_nm,SF_nm_E,grp) " &
                "     SELECT  SF_id,SF_nm,SF_nm_E,grp  from   BLS   "
                MDConnection.Conn.Execute(X)
                    X = "    delete RPT_BLS_item "
                    MDConnection.Conn.Execute(X)
                ' Each item starts with lck=0, marking it as a detail row. chk names the balance
                ' side to take (DR, CR, DR-CR or CR-DR). List_id chooses the closing balance (0)
                ' or the period movement (1). kong chooses whether the figure lands in Total_amt
                ' (0) or amt_fix (1).
                X = " insert into  RPT_BLS_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " &
                     "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   BLS_item   "
                MDConnection.Conn.Execute(X)
                ' The updates that follow read RPT_Barande after Barrance returns, so they see
                ' whatever rows and balances it leaves there. It has to run after the items are
                ' copied and before any of these updates.
                Barrance()
                ' Fills closing balances for kong=0, List_id=0 items; the four statements differ
                ' only in chk. For an account closing at dr 500 and cr 0, a DR item gets 500, a CR
                ' item 0, a DR-CR item 500 and a CR-DR item -500. Items whose ac_code has no
                ' RPT_Barande row, or whose chk is none of the four values, stay null until the
                ' zeroing below.
                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " &
                      " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR' and RPT_BLS_item.List_id=0 and kong=0  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " &
                      " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR' and RPT_BLS_item.List_id=0  and kong=0 "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " &
                      " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR-CR'  and RPT_BLS_item.List_id=0 and kong=0"
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " &
                      " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR-DR'  and RPT_BLS_item.List_id=0 and kong=0   "
                MDConnection.Conn.Execute(X)
                ' These two run for every matched item regardless of chk, List_id or kong, storing
                ' the period movement netted both ways. With movement dr 300 and cr 100, the item
                ' gets amt_dr 200 and amt_Cr -200.
                X = "  update RPT_BLS_item set amt_dr=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " &
                      " where RPT_Barande.ac_code= RPT_BLS_item.ac_code      "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set amt_Cr=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " &
                      " where RPT_Barande.ac_code= RPT_BLS_item.ac_code   "
                MDConnection.Conn.Execute(X)
                ' Fills period-movement figures for kong=0, List_id=1 items. It reads amt_dr and
                ' amt_cr instead of the closing columns and follows the same chk rules as the
                ' statements above.
                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " &
                   " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR-CR'  and RPT_BLS_item.List_id=1 and kong=0 "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " &
                       " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR-DR'  and RPT_BLS_item.List_id=1 and kong=0 "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande " &
                        " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR'  and RPT_BLS_item.List_id=1 and kong=0 "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande " &
                             " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR'  and RPT_BLS_item.List_id=1 and kong=0 "
                MDConnection.Conn.Execute(X)

                ' Applies the same eight-way mapping as for Total_amt, but only to kong=1 items
                ' and written into amt_fix. An item therefore fills only one of the two columns
                ' from these passes.
                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.close_amt_dr from RPT_Barande " &
                       " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR' and RPT_BLS_item.List_id=0 and kong=1  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.close_amt_cr from RPT_Barande " &
                                     " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR' and RPT_BLS_item.List_id=0  and kong=1 "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " &
                       " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR-CR'  and RPT_BLS_item.List_id=0 and kong=1"
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " &
                      " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR-DR'  and RPT_BLS_item.List_id=0 and kong=1"
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " &
          " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR-CR'  and RPT_BLS_item.List_id=1 and kong=1 "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " &
                       " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR-DR'  and RPT_BLS_item.List_id=1 and kong=1 "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.amt_dr from RPT_Barande " &
                        " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR'  and RPT_BLS_item.List_id=1 and kong=1 "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.amt_Cr from RPT_Barande " &
                             " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR'  and RPT_BLS_item.List_id=1 and kong=1 "
                MDConnection.Conn.Execute(X)
                ' _____________________ Open 
                X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande " &
                      " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR'    "

                ' Opening balances go into Total_amt2 for every matched item, chosen by chk alone.
                ' List_id and kong are not tested here, so items in both kong groups get an
                ' opening figure.
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande " &
                      " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR'    "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande " &
                      " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR-CR'    "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande " &
                      " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR-DR'     "
                MDConnection.Conn.Execute(X)

                ' Zeroes whatever the passes above did not reach, so later reads of these columns
                ' never see null.
                X = " update  RPT_BLS_item set  amt_fix=0 where amt_fix is null   "
                MDConnection.Conn.Execute(X)

                X = " update  RPT_BLS_item set  Total_amt=0 where Total_amt is null   "
                MDConnection.Conn.Execute(X)
                X = " update  RPT_BLS_item set  Total_amt2=0 where Total_amt2 is null   "
                MDConnection.Conn.Execute(X)

            Else

                ' Runs the same item pass as the CheckBox5 branch, except that RPT_BLS also
                ' receives the No column. The results are then rolled up into the section rows.
                X = "    delete RPT_BLS "
                MDConnection.Conn.Execute(X)
                X = "    delete RPT_BLS_item "
                MDConnection.Conn.Execute(X)
                X = " insert into  RPT_BLS (SF_id,No,SF_nm,SF_nm_E,grp) " &
                "     SELECT  SF_id,No,SF_nm,SF_nm_E,grp  from   BLS   "
                MDConnection.Conn.Execute(X)
                X = "    delete RPT_BLS_item "
                MDConnection.Conn.Execute(X)
                X = " insert into  RPT_BLS_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " &
                     "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   BLS_item   "
                MDConnection.Conn.Execute(X)
                Barrance()
                ' The statements from here to the zeroing repeat the CheckBox5 mapping for
                ' Total_amt, amt_fix and Total_amt2. The per-item amt_dr and amt_Cr columns are
                ' not filled on this path.
                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " &
                     " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR' and RPT_BLS_item.List_id=0 and kong=0   "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " &
                 " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR' and RPT_BLS_item.List_id=0  and kong=0  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " &
                 " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR-CR'  and RPT_BLS_item.List_id=0 and kong=0 "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " &
                 " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR-DR'  and RPT_BLS_item.List_id=0   and kong=0  "
                MDConnection.Conn.Execute(X)

                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " &
                    " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR-CR'  and RPT_BLS_item.List_id=1 and kong=0   "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " &
                 " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR-DR'  and RPT_BLS_item.List_id=1  and kong=0  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande " &
                 " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR'  and RPT_BLS_item.List_id=1 and kong=0  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande " &
                 " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR'  and RPT_BLS_item.List_id=1 and kong=0  "
                MDConnection.Conn.Execute(X)


                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.close_amt_dr from RPT_Barande " &
                    " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR' and RPT_BLS_item.List_id=0 and kong=1   "
                MDConnection.Conn.Execute(X)

                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.close_amt_cr from RPT_Barande " &
                 " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR' and RPT_BLS_item.List_id=0  and kong=1  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " &
                 " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR-CR'  and RPT_BLS_item.List_id=0 and kong=1 "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " &
                 " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR-DR'  and RPT_BLS_item.List_id=0   and kong=1  "
                MDConnection.Conn.Execute(X)

                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " &
                    " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR-CR'  and RPT_BLS_item.List_id=1 and kong=1   "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " &
                 " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR-DR'  and RPT_BLS_item.List_id=1  and kong=1  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.amt_dr from RPT_Barande " &
                  " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR'  and RPT_BLS_item.List_id=1 and kong=1  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set amt_fix=RPT_Barande.amt_Cr from RPT_Barande " &
                 " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR'  and RPT_BLS_item.List_id=1 and kong=1  "
                MDConnection.Conn.Execute(X)

                ' _____________________ Open 
                X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande " &
                     " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR'    "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande " &
                         " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR'    "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande " &
                     " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR-CR'    "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande " &
                         " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR-DR'     "
                MDConnection.Conn.Execute(X)
                ' Zeroing before the rollup matters because SUM skips nulls: a group whose values
                ' were all null would sum to null and carry that null into RPT_BLS.
                X = "  update RPT_BLS_item  set amt_fix=0 where amt_fix is null  "
                MDConnection.Conn.Execute(X)

                X = "  update RPT_BLS_item  set Total_amt=0 where Total_amt is null  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS_item  set Total_amt2=0 where Total_amt2 is null  "
                MDConnection.Conn.Execute(X)

                ' Collapses the detail rows into one row per SF_id, kong and phk, marked lck=1.
                ' Only lck=0 rows exist when this runs, so the sums cover the details alone. For
                ' example, three kong=0 items in one section with Total_amt 100, 50 and 0 become a
                ' single row with Total_amt 150.
                X = " insert into  RPT_BLS_item (SF_id,amt_fix,Total_amt,Total_amt2,lck,kong,phk) " &
"     SELECT  SF_id,sum(amt_fix),sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_BLS_item  group by  SF_id,kong,phk "

                MDConnection.Conn.Execute(X)
                ' Drops the detail rows, leaving only the lck=1 summaries. The summaries must be
                ' inserted first because they are computed from these rows.
                X = "delete RPT_BLS_item where lck=0"
                MDConnection.Conn.Execute(X)

                ' Each section row takes the sum over its summary rows, covering both kong groups.
                ' A section with no item rows gets null from the subquery, which the zeroing below
                ' turns into 0.
                X = "  update RPT_BLS set amt_fix=(select sum(RPT_BLS_item.amt_fix) from RPT_BLS_item " &
                     " where RPT_BLS.SF_id= RPT_BLS_item.SF_id)   "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS set amt=(select sum(RPT_BLS_item.Total_amt) from RPT_BLS_item " &
                    " where RPT_BLS.SF_id= RPT_BLS_item.SF_id)   "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS set open_amt=(select sum(RPT_BLS_item.Total_amt2)  from RPT_BLS_item " &
                    " where RPT_BLS.SF_id= RPT_BLS_item.SF_id)   "
                MDConnection.Conn.Execute(X)

                X = "  update RPT_BLS  set amt_fix=0 where amt_fix is null  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS  set amt=0 where amt is null  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS  set amt2=0 where amt2 is null  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS  set open_amt=0 where open_amt is null  "
                MDConnection.Conn.Execute(X)

                ' Total is the section's amt plus its amt_fix; with amt 1100 and amt_fix 250 it
                ' becomes 1350. This must follow the zeroing, since a null operand would make
                ' Total null.
                X = "  update RPT_BLS set Total=amt+amt_fix  "
                MDConnection.Conn.Execute(X)

                X = "  update RPT_BLS  set open_amt=0 where open_amt is null  "
                MDConnection.Conn.Execute(X)

                ' RPT_In_come_by_detail_Grp is used here as scratch space for prefix sums and is
                ' emptied before each use.
                X = "  delete RPT_In_come_by_detail_Grp "
                MDConnection.Conn.Execute(X)

                ' Sums every RPT_BLS row by the first two characters of sf_id, carrying amt_fix in
                ' the amt2 column. For example, rows 01 (Grp), 01001 and 01002 with amt 0, 100 and
                ' 50 give prefix 01 a sum of 150. The header's own value is part of the sum, so
                ' any amount already on it is added in too.
                X = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt,amt2,lck)  " &
                  "     select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt),SUM(amt_fix) ,0  from RPT_BLS  " &
                  "  group by LEFT(sf_id,2) "
                MDConnection.Conn.Execute(X)

                ' Only rows whose whole sf_id equals a two-character prefix and whose Grp is 'Grp'
                ' receive the prefix sums. The join compares the full sf_id with the prefix, so
                ' longer ids never match this pass.
                X = "  update RPT_BLS set amt_fix =RPT_In_come_by_detail_Grp.amt2 from RPT_In_come_by_detail_Grp  " &
                     " where  (RPT_BLS.sf_id) =(RPT_In_come_by_detail_Grp.sf_id)  and RPT_BLS.Grp='Grp' "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS set Total =RPT_In_come_by_detail_Grp.Total from RPT_In_come_by_detail_Grp  " &
                   " where  (RPT_BLS.sf_id) =(RPT_In_come_by_detail_Grp.sf_id)  and RPT_BLS.Grp='Grp' "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS set amt =RPT_In_come_by_detail_Grp.amt from RPT_In_come_by_detail_Grp  " &
                   " where (RPT_BLS.sf_id) =(RPT_In_come_by_detail_Grp.sf_id)  and RPT_BLS.Grp='Grp' "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS set open_amt =RPT_In_come_by_detail_Grp.open_amt from RPT_In_come_by_detail_Grp  " &
                   " where (RPT_BLS.sf_id) =(RPT_In_come_by_detail_Grp.sf_id)  and RPT_BLS.Grp='Grp' "
                MDConnection.Conn.Execute(X)


                X = "  delete RPT_In_come_by_detail_Grp "
                MDConnection.Conn.Execute(X)

                ' Second pass with five-character prefixes; amt_fix is not re-summed here. Because
                ' it runs after the two-character pass, each two-character header was totalled
                ' from the five-character header rows as they stood before this pass. An sf_id of
                ' five characters or fewer forms its own group, so a two-character header matches
                ' only a group holding itself and keeps its value.
                X = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt,lck)  " &
                    "     select LEFT(sf_id,5) ,SUM(Total),SUM(amt),SUM (open_amt),0  from RPT_BLS  " &
                    "  group by LEFT(sf_id,5) "
                MDConnection.Conn.Execute(X)

                X = "  update RPT_BLS set Total =RPT_In_come_by_detail_Grp.Total from RPT_In_come_by_detail_Grp  " &
                   " where  (RPT_BLS.sf_id) =(RPT_In_come_by_detail_Grp.sf_id)  and RPT_BLS.Grp='Grp' "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS set amt =RPT_In_come_by_detail_Grp.amt from RPT_In_come_by_detail_Grp  " &
                   " where (RPT_BLS.sf_id) =(RPT_In_come_by_detail_Grp.sf_id)  and RPT_BLS.Grp='Grp' "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS set open_amt =RPT_In_come_by_detail_Grp.open_amt from RPT_In_come_by_detail_Grp  " &
                   " where (RPT_BLS.sf_id) =(RPT_In_come_by_detail_Grp.sf_id)  and RPT_BLS.Grp='Grp' "
                MDConnection.Conn.Execute(X)
                ' *************************************************************************************************
                X = "  delete RPT_In_come_by_detail_Cal "
                MDConnection.Conn.Execute(X)

                X = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck)  " &
                  "     select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS where  sf_id='01' "
                MDConnection.Conn.Execute(X)
                X = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck)  " &
                 "     select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS where  sf_id='02' "
                MDConnection.Conn.Execute(X)
                X = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck)  " &
               "     select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS where  sf_id='04' "
                MDConnection.Conn.Execute(X)
                X = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck)  " &
              "     select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS where  sf_id='05' "
                MDConnection.Conn.Execute(X)

                X = "  update RPT_In_come_by_detail_Cal  set Total=0 where Total is null  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_In_come_by_detail_Cal  set amt1=0 where amt1 is null  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_In_come_by_detail_Cal  set open_amt1=0 where open_amt1 is null  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_In_come_by_detail_Cal  set amt2=0 where amt2 is null  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_In_come_by_detail_Cal  set open_amt2=0 where open_amt2 is null  "
                MDConnection.Conn.Execute(X)

                X = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,amt2,open_amt1,open_amt2, lck)  " &
                "     select '06' ,sum(Total),sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "

                MDConnection.Conn.Execute(X)
                X = "  delete RPT_In_come_by_detail_Cal  where lck=0   "
                MDConnection.Conn.Execute(X)
                ' Empties RPT_In_come_by_detail_Cal completely, so the insert below leaves it
                ' holding exactly one row.
                X = "  delete RPT_In_come_by_detail_Cal     "
                MDConnection.Conn.Execute(X)

                X = "  update RPT_In_come_by_detail_Cal  set amt=0 where amt is null  "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_In_come_by_detail_Cal  set open_amt=0 where open_amt is null  "
                MDConnection.Conn.Execute(X)
                ' The single row sums amt, amt_fix and Total over sections 01 to 05, with amt_fix
                ' stored in amt1. With amt 500, 300, 200, 0 and 100, the row's amt is 1100.
                X = "   insert into RPT_In_come_by_detail_Cal (amt,amt1 ,Total )  " &
                    " select SUM(amt),SUM(amt_fix),SUM(Total)  " &
                     " from RPT_BLS  where SF_id ='01' or SF_id ='02' or SF_id ='03' or SF_id ='04' or SF_id ='05'  "

                MDConnection.Conn.Execute(X)
                ' These updates have no join condition, so each target row reads the lone row
                ' inserted above. Section 06 gets the amt sum, 07 the amt_fix sum and 08 the Total
                ' sum. The result depends on that table holding only one row.
                X = "  update RPT_BLS set amt =RPT_In_come_by_detail_Cal.amt from RPT_In_come_by_detail_Cal  " &
                     " where  RPT_BLS.sf_id='06' "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS set amt_fix =RPT_In_come_by_detail_Cal.amt1 from RPT_In_come_by_detail_Cal  " &
                " where  RPT_BLS.sf_id='07' "
                MDConnection.Conn.Execute(X)
                X = "  update RPT_BLS set Total =RPT_In_come_by_detail_Cal.Total from RPT_In_come_by_detail_Cal  " &
                    " where  RPT_BLS.sf_id='08' "
                MDConnection.Conn.Execute(X)
            End If


        Else

            ' This path builds RPT_Barande itself. RPT_BLS receives only SF_id and SF_nm, and item
            ' figures are later written according to the kong and phk flags.
            X = "    delete RPT_BLS "
            MDConnection.Conn.Execute(X)
            X = "    delete RPT_BLS_item "
            MDConnection.Conn.Execute(X)
            X = " insert into  RPT_BLS (SF_id,SF_nm) " &
                                    "     SELECT  SF_id,SF_nm  from   BLS   "

            MDConnection.Conn.Execute(X)
            X = "    delete RPT_BLS_item "
            MDConnection.Conn.Execute(X)
            X = " insert into  RPT_BLS_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " &
                                    "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   BLS_item   "

            MDConnection.Conn.Execute(X)


            ' Probes Opening for rows dated inside the range; the result only decides which
            ' Opening rows feed the opening balances. The department and donor fragments are
            ' appended straight after the date test. Each must therefore be empty or a complete
            ' condition that starts with its own connector, such as and.
            Call LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" &
    Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   ", RSC)

            ' If Opening has entries inside the range, those alone are taken as the opening
            ' figures; otherwise the entries dated before the from-date are used. The delete and
            ' insert run as one batch, so RPT_Barande_1 is cleared just before it is refilled.
            If RSC.RecordCount > 0 Then
                X = "    delete RPT_Barande_1 " &
                    " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " &
                   "     SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening  " &
                   "  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & ""

                MDConnection.Conn.Execute(X)
            Else
                X = "    delete RPT_Barande_1 " &
       " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " &
      "     SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening  " &
      "  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & ""

                MDConnection.Conn.Execute(X)
            End If


            ' Probes gen_jn for journal rows in the range under the country, donor and office
            ' fragments. These fragments follow the same appending rule as the Opening filters.
            X = "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" &
"" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " &
AllUser.Shr_Donnor & "   " & AllUser.Office_com & "  "

            Call LoadRs(X, RSC)
            If RSC.RecordCount > 0 Then

                ' Records the period movement per account: sums of amt_USD_dr and amt_USD_cr
                ' within the range go to amt_dr and amt_cr. The opening columns are left null in
                ' these rows.
                X = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " &
                    " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work BETWEEN '" &
                           Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     " &
                              "group by  ac_code   "

                MDConnection.Conn.Execute(X)
                ' Journal sums dated before the from-date go into the opening columns as separate
                ' RPT_Barande_1 rows, beside any Opening rows for the same account. They are
                ' merged per account below.
                X = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " &
                   " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" &
                          Format(dpFromDate.Value, "yyyy-MM-dd") & "'   " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     " &
                             "group by  ac_code   "

                MDConnection.Conn.Execute(X)
            Else
                ' With no journal rows in the range, only the prior-period sums are added. Opening
                ' balances still include earlier journals, while amt_dr and amt_cr stay null until
                ' zeroed.
                X = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " &
                  " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" &
                         Format(dpFromDate.Value, "yyyy-MM-dd") & "'   " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "    " &
                            "group by  ac_code   "

                MDConnection.Conn.Execute(X)
            End If

            X = "  update RPT_Barande set open_amt_dr=0    update RPT_Barande set open_amt_cr=0  "
            MDConnection.Conn.Execute(X)

            ' Each insert above fills only some columns and leaves the others null. Zeroing them
            ' before the per-account SUM keeps an account that appears only in movement rows from
            ' getting a null opening total.
            X = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(X)
            X = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(X)

            ' Merges all rows of an account into one RPT_Barande row, adding Opening amounts,
            ' prior journal sums and period movement. The close columns are not inserted and start
            ' null.
            X = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)   " &
                " select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 " &
                   "group by ac_code"

            MDConnection.Conn.Execute(X)

            ' Nets the opening balance onto one side: open dr 700 and cr 200 become dr 500 and cr
            ' 0. A row with equal sides becomes 0 and 0 here, and the next statement matches it
            ' again without changing it.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0  " &
                          "   where open_amt_dr  >= open_amt_cr ")

            ' Handles the rows left with credit above debit: open dr 200 and cr 700 become dr 0
            ' and cr 500.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " &
                     " where open_amt_cr  >= open_amt_dr ")

            ' Sets the debit-side closing balance when opening plus movement debits are at least
            ' the credits. For example, open dr 500 and cr 0 with movement dr 300 and cr 1000
            ' gives 800 against 1000. This statement skips that row, the next sets close_amt_cr to
            ' 200, and close_amt_dr stays null until zeroed.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    " &
               "where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            ' When both sides are equal, both statements apply and each close column becomes 0.
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)" &
                  "   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' Clears the nulls left on the close side that was not written. The DR-CR and CR-DR
            ' differences below then use 0 for the missing side instead of producing null.
            X = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(X)

            ' Total_amt is filled for kong=1 items only, using the same chk, List_id and
            ' closing-or-movement rules as the other paths. kong=0 items keep Total_amt null.
            X = "  update RPT_BLS_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " &
             " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR' and RPT_BLS_item.List_id=0 and RPT_BLS_item.kong=1 "
            MDConnection.Conn.Execute(X)
            X = "  update RPT_BLS_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " &
     " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR' and RPT_BLS_item.List_id=0 and RPT_BLS_item.kong=1 "
            MDConnection.Conn.Execute(X)

            X = "  update RPT_BLS_item set Total_amt=RPT_Barande.amt_Dr from RPT_Barande " &
     " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR'  and RPT_BLS_item.List_id=1 and RPT_BLS_item.kong=1"
            MDConnection.Conn.Execute(X)
            X = "  update RPT_BLS_item set Total_amt=RPT_Barande.amt_cr from RPT_Barande " &
     " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR'  and RPT_BLS_item.List_id=1 and RPT_BLS_item.kong=1 "
            MDConnection.Conn.Execute(X)


            X = "  update RPT_BLS_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " &
                  " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR-CR'  and RPT_BLS_item.List_id=0 and RPT_BLS_item.kong=1"
            MDConnection.Conn.Execute(X)
            X = "  update RPT_BLS_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " &
                              " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR-DR'  and RPT_BLS_item.List_id=0  and RPT_BLS_item.kong=1 "
            MDConnection.Conn.Execute(X)

            X = "  update RPT_BLS_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " &
                                          " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR-CR'  and RPT_BLS_item.List_id=1 and RPT_BLS_item.kong=1 "
            MDConnection.Conn.Execute(X)
            X = "  update RPT_BLS_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " &
                                          " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR-DR'  and RPT_BLS_item.List_id=1  and RPT_BLS_item.kong=1 "
            MDConnection.Conn.Execute(X)

            ' Total_amt2 is filled by the same rules but selected by phk=1, independently of kong.
            ' An item flagged both ways gets the same figure in both columns.
            X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.close_amt_dr from RPT_Barande " &
   " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR' and RPT_BLS_item.List_id=0 and RPT_BLS_item.phk=1 "
            MDConnection.Conn.Execute(X)
            X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.close_amt_cr from RPT_Barande " &
     " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR' and RPT_BLS_item.List_id=0 and RPT_BLS_item.phk=1 "
            MDConnection.Conn.Execute(X)

            X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.amt_Dr from RPT_Barande " &
     " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR'  and RPT_BLS_item.List_id=1 and RPT_BLS_item.phk=1"
            MDConnection.Conn.Execute(X)
            X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.amt_cr from RPT_Barande " &
     " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR'  and RPT_BLS_item.List_id=1 and RPT_BLS_item.phk=1 "
            MDConnection.Conn.Execute(X)


            X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " &
                  " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR-CR'  and RPT_BLS_item.List_id=0 and RPT_BLS_item.phk=1"
            MDConnection.Conn.Execute(X)
            X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " &
                              " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR-DR'  and RPT_BLS_item.List_id=0  and RPT_BLS_item.phk=1 "
            MDConnection.Conn.Execute(X)

            X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " &
                                          " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='DR-CR'  and RPT_BLS_item.List_id=1 and RPT_BLS_item.phk=1 "
            MDConnection.Conn.Execute(X)
            X = "  update RPT_BLS_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " &
                                          " where RPT_Barande.ac_code= RPT_BLS_item.ac_code and RPT_BLS_item.chk='CR-DR'  and RPT_BLS_item.List_id=1  and RPT_BLS_item.phk=1 "
            MDConnection.Conn.Execute(X)


            ' Collapses items into lck=1 rows per SF_id, kong and phk. These columns are not
            ' zeroed first; SUM skips nulls, so a group with no filled item sums to null.
            X = " insert into  RPT_BLS_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " &
"     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_BLS_item  group by  SF_id,kong,phk "

            MDConnection.Conn.Execute(X)

            X = "delete RPT_BLS_item where lck=0"
            MDConnection.Conn.Execute(X)

            ' Section amt comes from the kong=1 summary row and amt2 from the phk=1 row with the
            ' same SF_id. Sections without such a row keep whatever the insert left in those
            ' columns.
            X = "  update RPT_BLS set amt=RPT_BLS_item.Total_amt  from RPT_BLS_item " &
                    " where RPT_BLS.SF_id= RPT_BLS_item.SF_id  and RPT_BLS_item.kong=1 "
            MDConnection.Conn.Execute(X)
            X = "  update RPT_BLS set amt2=RPT_BLS_item.Total_amt2  from RPT_BLS_item " &
         " where RPT_BLS.SF_id= RPT_BLS_item.SF_id  and RPT_BLS_item.phk=1 "
            MDConnection.Conn.Execute(X)
            ' close_amt adds the two parts, so amt 400 and amt2 150 give 550. SQL addition with a
            ' null operand yields null, so a section lacking either part ends with a null
            ' close_amt.
            X = "  update RPT_BLS set close_amt=amt+amt2  "
            MDConnection.Conn.Execute(X)


        End If

    End Sub

End Class
