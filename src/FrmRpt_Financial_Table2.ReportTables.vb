' Rebuilds the income-by-category report tables in the database from one long series of SQL
' statements sent through MDConnection, steered by the chk_kip and CheckBox5 check boxes and the
' from/to date pickers. First it copies category and item layout rows into RPT_In_come_by_cat and
' RPT_In_come_by_cat_item. Each item then takes an amount from the per-account balances in
' RPT_Barande, chosen by its chk text and List_id. On two of the three paths the items are then
' collapsed to one row per SF_id, kong and phk and rolled up into their categories. No transaction
' wraps the statements and each step reads what an earlier one wrote, so their order has to stay
' as it is.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports excel = Microsoft.Office.Interop.Excel
Partial Public Class FrmRpt_Financial_Table2
    Inherits System.Windows.Forms.Form

#Region "SUM_OPENSUPP"
    ''' <summary>
    ''' There are three paths. With chk_kip and CheckBox5 checked, it fills item amounts from the
    ''' Fnc_Table2 layout and stops at item level. With only chk_kip checked, it does the same from
    ''' Fnc_Table2_item, then rolls the amounts up to categories and two-character groups. With
    ''' chk_kip clear, it builds its own account balances from Opening and gen_jn for the chosen
    ''' dates and splits the item amounts into kong and phk columns.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim SQLQuery As String
        Dim AccDate_to As Integer
        Dim AccDate As Integer

        AccDate = Format(dpFromDate.Value, "yyyy")
        AccDate_to = Format(dpToDate.Value, "yyyy")
        AccDate = AccDate - 1
        AccDate_to = AccDate_to - 1


        ' chk_kip chooses between the Fnc_Table2 layouts, whose balances come through Barrance,
        ' and the In_come_by_cat layout, whose balances this method computes itself.
        If chk_kip.Checked = True Then
            If CheckBox5.Checked = True Then

                ' Both report tables are emptied before they are refilled, so a run starts from
                ' only the layout rows copied below.
                SQLQuery = "    delete RPT_In_come_by_cat "
                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(SQLQuery)


                SQLQuery = " insert into  RPT_In_come_by_cat (SF_id,SF_nm,SF_nm_E,grp) " & _
                    "     SELECT  SF_id,SF_nm,SF_nm_E,grp " & _
                    " from   Fnc_Table2   "
                MDConnection.Conn.Execute(SQLQuery)


                SQLQuery = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(SQLQuery)

                ' lck is set to 0 on every copied item; the roll-up steps later use lck to tell
                ' copied detail rows (0) from summary rows (1).
                SQLQuery = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                   "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id " & _
            " from  Fnc_Table2_Item_item   "
                MDConnection.Conn.Execute(SQLQuery)

                ' Barrance is called after the items exist and before any statement reads
                ' RPT_Barande, so the updates below use whatever RPT_Barande holds once it
                ' returns.
                Call Barrance()

                ' chk picks the side of the account balance. DR and CR take one side; DR-CR and
                ' CR-DR take the signed difference. List_id=0 items take closing balances.
                ' Example: close_amt_dr 500 and close_amt_cr 0 give 500 for DR-CR and -500 for
                ' CR-DR. An item whose chk matches none of these, or whose AC_code has no
                ' RPT_Barande row, keeps the Total_amt the insert gave it.
                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr " & _
                                                    " from RPT_Barande " & _
                                                    " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                                                    " and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0  "

                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr " & _
                                    " from RPT_Barande  " & _
                                    " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                                    " and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0  "

                MDConnection.Conn.Execute(SQLQuery)


                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " & _
                             " from RPT_Barande  " & _
                             " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                              " and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 "


                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " & _
                             " from RPT_Barande  " & _
                             " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                              " and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0   "

                MDConnection.Conn.Execute(SQLQuery)

                ' List_id=1 items use the movement columns amt_dr and amt_cr in place of the
                ' closing ones.
                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " & _
                             " from RPT_Barande  " & _
                             " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                              " and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1 "

                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " & _
                             " from RPT_Barande  " & _
                             " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                              " and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr " & _
                            " from RPT_Barande  " & _
                            " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                             " and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr " & _
                            " from RPT_Barande  " & _
                            " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                             " and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(SQLQuery)

                ' Total_amt2 takes the opening balance by chk alone, with no List_id filter, so
                ' List_id 0 and 1 items get the same opening figure.
                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr " & _
                              " from RPT_Barande  " & _
                              " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                               " and RPT_In_come_by_cat_item.chk='DR'   "
                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr " & _
                            " from RPT_Barande  " & _
                            " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                             " and RPT_In_come_by_cat_item.chk='CR'   "
                MDConnection.Conn.Execute(SQLQuery)


                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr " & _
                             " from RPT_Barande  " & _
                             " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                              " and RPT_In_come_by_cat_item.chk='DR-CR'   "
                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr " & _
                            " from RPT_Barande  " & _
                            " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                             " and RPT_In_come_by_cat_item.chk='CR-DR'    "
                ' This branch ends here with rows at item level; RPT_In_come_by_cat keeps only the
                ' copied names and grp marker, and its amount columns are not set.
                MDConnection.Conn.Execute(SQLQuery)

            Else


                SQLQuery = "    delete RPT_In_come_by_cat "
                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(SQLQuery)


                ' This path also copies the no column into the category table.
                SQLQuery = " insert into  RPT_In_come_by_cat (SF_id,no,SF_nm,SF_nm_E,grp) " & _
                    "     SELECT  SF_id,no,SF_nm,SF_nm_E,grp " & _
                    " from   Fnc_Table2   "
                MDConnection.Conn.Execute(SQLQuery)


                SQLQuery = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                   "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id " & _
            " from   Fnc_Table2_item   "
                MDConnection.Conn.Execute(SQLQuery)

                Call Barrance()

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr " & _
                                                    " from RPT_Barande " & _
                                                    " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                                                    " and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0  "

                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr " & _
                                    " from RPT_Barande  " & _
                                    " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                                    " and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0  "

                MDConnection.Conn.Execute(SQLQuery)


                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " & _
                             " from RPT_Barande  " & _
                             " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                              " and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 "


                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " & _
                             " from RPT_Barande  " & _
                             " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                              " and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0   "

                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " & _
                             " from RPT_Barande  " & _
                             " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                              " and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " & _
                             " from RPT_Barande  " & _
                             " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                              " and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr " & _
                              " from RPT_Barande  " & _
                              " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                               " and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr " & _
                            " from RPT_Barande  " & _
                            " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                             " and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr " & _
                              " from RPT_Barande  " & _
                              " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                               " and RPT_In_come_by_cat_item.chk='DR'   "
                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr " & _
                            " from RPT_Barande  " & _
                            " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                             " and RPT_In_come_by_cat_item.chk='CR'   "
                MDConnection.Conn.Execute(SQLQuery)


                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr " & _
                             " from RPT_Barande  " & _
                             " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                              " and RPT_In_come_by_cat_item.chk='DR-CR'   "
                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr " & _
                            " from RPT_Barande  " & _
                            " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                             " and RPT_In_come_by_cat_item.chk='CR-DR'    "
                MDConnection.Conn.Execute(SQLQuery)


                ' Collapses the items into one new row per SF_id, kong and phk that holds the sums
                ' and is marked lck=1; the lck=0 detail rows are then deleted. SUM skips nulls, so
                ' an unmatched item adds nothing, while a group whose items are all null sums to
                ' null. Example: two items of one SF_id with kong 1, phk 0 and amounts 100 and 40
                ' become one row of 140.
                SQLQuery = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " & _
                    "     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_cat_item " & _
                    " group by  SF_id,kong,phk "
                MDConnection.Conn.Execute(SQLQuery)


                SQLQuery = "delete RPT_In_come_by_cat_item where lck=0"
                MDConnection.Conn.Execute(SQLQuery)


                ' An SF_id with several kong/phk combinations has several summary rows, and these
                ' updates add them up.
                SQLQuery = "  update RPT_In_come_by_cat set amt=(select sum(RPT_In_come_by_cat_item.Total_amt) " & _
                               " from RPT_In_come_by_cat_item  " & _
                               " where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id)  "
                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat set open_amt=(select sum(RPT_In_come_by_cat_item.Total_amt2) " & _
                              " from RPT_In_come_by_cat_item  " & _
                              " where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id)  "
                MDConnection.Conn.Execute(SQLQuery)

                ' Total is null wherever amt or open_amt is null, because nulls become zero only
                ' at the end of this branch.
                SQLQuery = "  update RPT_In_come_by_cat set Total=amt+open_amt  "

                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  delete RPT_In_come_by_detail_Grp "
                MDConnection.Conn.Execute(SQLQuery)

                ' Groups categories by the first two characters of sf_id; each group's sums
                ' include every category with that prefix, the Grp row itself among them.
                SQLQuery = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt)  " & _
                      "     select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  " & _
                      " from RPT_In_come_by_cat group by LEFT(sf_id,2) "
                MDConnection.Conn.Execute(SQLQuery)

                ' Rows marked Grp='Grp' get Total, amt and open_amt replaced by their prefix
                ' group's sums. Example: categories 0101 and 0102 with Total 100 and 50, plus a
                ' Grp row 01 whose Total is null, give the Grp row 150, since SUM skips the null.
                ' A non-null amount on the Grp row would be counted into its own total.
                SQLQuery = "  update RPT_In_come_by_cat set Total =RPT_In_come_by_detail_Grp .Total " & _
                                " from RPT_In_come_by_detail_Grp  " & _
                                " where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  " & _
                                  " and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(SQLQuery)


                SQLQuery = "  update RPT_In_come_by_cat set amt =RPT_In_come_by_detail_Grp .amt " & _
                            " from RPT_In_come_by_detail_Grp  " & _
                            " where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  " & _
                              " and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(SQLQuery)

                SQLQuery = "  update RPT_In_come_by_cat set open_amt =RPT_In_come_by_detail_Grp .open_amt " & _
                            " from RPT_In_come_by_detail_Grp  " & _
                            " where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  " & _
                              " and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(SQLQuery)

                ' One batch of five updates turns the remaining nulls in the amount columns into
                ' 0, so later readers of the table get 0 rather than null.
                SQLQuery = "  update RPT_In_come_by_cat set Total = 0 " & _
                                        " where Total is null " & _
                                        "      update RPT_In_come_by_cat set amt = 0 " & _
                                        " where amt is null " & _
                                        "      update RPT_In_come_by_cat set amt2 = 0 " & _
                                        " where amt2 is null " & _
                                        "      update RPT_In_come_by_cat set open_amt = 0 " & _
                                         " where open_amt is null " & _
                                          "      update RPT_In_come_by_cat set close_amt = 0 " & _
                                        " where close_amt is null     "
                MDConnection.Conn.Execute(SQLQuery)


            End If
        Else

            ' With chk_kip clear, the layout comes from In_come_by_cat and In_come_by_cat_item.
            ' Account balances are built below from Opening and gen_jn; Barrance is not called on
            ' this path.
            SQLQuery = "    delete RPT_In_come_by_cat "
            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "    delete RPT_In_come_by_cat_item "
            MDConnection.Conn.Execute(SQLQuery)

            ' Only SF_id and SF_nm are copied, so category rows on this path carry no grp value.
            SQLQuery = " insert into  RPT_In_come_by_cat (SF_id,SF_nm) " & _
                    "     SELECT  SF_id,SF_nm " & _
                    " from   In_come_by_cat   "
            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "    delete RPT_In_come_by_cat_item "
            MDConnection.Conn.Execute(SQLQuery)
            SQLQuery = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
           "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id " & _
    " from   In_come_by_cat_item   "
            MDConnection.Conn.Execute(SQLQuery)

            ' Only the row count of this query is used; it decides whether RPT_Barande_1 is
            ' cleared and seeded from Opening. Single quotes in the department and donor are
            ' doubled so each value stays inside its SQL string literal.
            MDConnection.LoadRs("SELECT acc_code  " & _
                            "   FROM Opening  where   " & _
                            " date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                            "   and   Department='" & Replace(AllUser.shr_Department, "'", "''") & "'  " & _
                            "  and Donnor= '" & Replace(AllUser.Shr_Donnor, "'", "''") & "'   ", RSC)
            If RSC.RecordCount > 0 Then
                ' RPT_Barande_1 is cleared and loaded with Opening rows in one batch, and only
                ' when the check above found rows.
                SQLQuery = "    delete RPT_Barande_1 " & _
                    " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                    "     SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening  " & _
                    "    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                     "   and   Department='" & Replace(AllUser.shr_Department, "'", "''") & "'  " & _
                            "  and Donnor= '" & Replace(AllUser.Shr_Donnor, "'", "''") & "'  " & _
                    ""
                MDConnection.Conn.Execute(SQLQuery)
            End If


                ' This check filters by department as well as donor and office_sub; a non-empty
                ' result decides whether period movements are added.
                SQLQuery = "SELECT ac_code " & _
                                " FROM gen_jn  where   " & _
                                 " date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'   " & _
                                 " and   Department='" & Replace(AllUser.shr_Department, "'", "''") & "'    " & _
                                 " and Donnor= '" & Replace(AllUser.Shr_Donnor, "'", "''") & "'  " & _
                                 "and office_sub= '" & Replace(AllUser.Office_com, "'", "''") & "'  "
            MDConnection.LoadRs(SQLQuery, RSC)
            If RSC.RecordCount > 0 Then
                ' Period movements: one row per ac_code with the debit and credit sums of gen_jn
                ' entries dated between the two pickers, filtered by donor and office_sub.
                SQLQuery = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                    " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  " & _
                      " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                       "  and Donnor= '" & Replace(AllUser.Shr_Donnor, "'", "''") & "' " & _
                        "   and office_sub= '" & Replace(AllUser.Office_com, "'", "''") & "'  " & _
                      "     group by  ac_code   "
                MDConnection.Conn.Execute(SQLQuery)


                ' Opening from the journal covers entries dated before the from date but in the
                ' same calendar year, summed per ac_code. RPT_Barande_1 can therefore hold several
                ' rows for one account (from Opening, movement and earlier in the year), and these
                ' are added together below.
                SQLQuery = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                   " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  " & _
                     " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                      "  and Donnor= '" & Replace(AllUser.Shr_Donnor, "'", "''") & "' " & _
                       "   and office_sub= '" & Replace(AllUser.Office_com, "'", "''") & "'  " & _
                     "     group by  ac_code   "
                MDConnection.Conn.Execute(SQLQuery)
            Else
                ' Without journal entries in the period, only the earlier-in-the-year opening rows
                ' are added.
                SQLQuery = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                   " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  " & _
                     " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                      "  and Donnor= '" & Replace(AllUser.Shr_Donnor, "'", "''") & "' " & _
                       "   and office_sub= '" & Replace(AllUser.Office_com, "'", "''") & "'  " & _
                     "    group by  ac_code   "
                MDConnection.Conn.Execute(SQLQuery)
            End If

            SQLQuery = "  update RPT_Barande set open_amt_dr=0  " & _
                  "  update RPT_Barande set open_amt_cr=0  "
            MDConnection.Conn.Execute(SQLQuery)

            ' Nulls in RPT_Barande_1 become 0 before summing, so an account whose rows all lack a
            ' value in some column still sums to 0, not null.
            SQLQuery = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & _
                "   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
                "   update RPT_Barande_1 set amt_dr=0 where amt_dr is null " & _
                "   update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & _
                "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " & _
                "   update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(SQLQuery)

            ' Builds one row per ac_code with all of its RPT_Barande_1 rows added together. The
            ' close columns are not inserted; the updates below set them.
            SQLQuery = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                       "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(SQLQuery)

            ' Nets the opening balance onto one side. Example: 300 dr and 100 cr become 200 dr, 0
            ' cr. 100 dr and 300 cr are skipped here, and the next update makes them 0 dr, 200 cr.
            ' Equal sides end at 0 and 0. Because this update runs first, the next one matches
            ' only rows still to be netted or rows already at 0 and 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                    " where open_amt_dr  >= open_amt_cr ")

            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                    " where open_amt_cr  >= open_amt_dr ")

            ' Each closing balance is also kept on one side. The net of opening plus movement goes
            ' to close_amt_dr when debits are at least credits, and to close_amt_cr otherwise.
            ' Example: opening 200 dr with movement 50 dr and 400 cr gives debits 250 and credits
            ' 400, so close_amt_cr is 150; close_amt_dr stays null until the next step sets it to
            ' 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                           " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")


            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                          " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' Zeroes the close side left null by the two updates above, and any other nulls,
            ' before the items read these columns.
            SQLQuery = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
                    "   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
                    "   update RPT_Barande set amt_dr=0 where amt_dr is null " & _
                    "   update RPT_Barande set amt_cr=0 where amt_cr is null " & _
                    "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " & _
                    "   update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(SQLQuery)

            ' On this path kong=1 items receive their amount in Total_amt and phk=1 items in
            ' Total_amt2, using the same chk and List_id rules as above: List_id=0 takes the
            ' closing side or difference, and List_id=1 takes the movement. An item with both
            ' flags set gets the same value in both columns.
            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr " & _
                               " from RPT_Barande " & _
                               " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                               " and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 "

            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr " & _
                                " from RPT_Barande  " & _
                                " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                                " and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 "

            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Dr " & _
                            " from RPT_Barande  " & _
                            " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                             " and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1"
            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_cr " & _
                             " from RPT_Barande  " & _
                             " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                              " and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " & _
                         " from RPT_Barande  " & _
                         " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                          " and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1"


            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " & _
                         " from RPT_Barande  " & _
                         " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                          " and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.kong=1 "


            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " & _
                           " from RPT_Barande  " & _
                           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                            " and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " & _
                        " from RPT_Barande  " & _
                        " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                         " and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(SQLQuery)

            ' Total_amt2 here holds the closing or movement figure for phk=1 items, not the
            ' opening balance used on the chk_kip paths.
            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_dr " & _
                          " from RPT_Barande  " & _
                          " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                           " and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_cr " & _
                            " from RPT_Barande  " & _
                            " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                             " and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_Dr " & _
                         " from RPT_Barande  " & _
                         " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                          " and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1"
            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_cr " & _
                             " from RPT_Barande  " & _
                             " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                              " and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " & _
                         " from RPT_Barande  " & _
                         " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                          " and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1"


            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " & _
                         " from RPT_Barande  " & _
                         " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                          " and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.phk=1 "

            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr " & _
                          " from RPT_Barande  " & _
                          " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                           " and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " & _
                        " from RPT_Barande  " & _
                        " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                         " and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(SQLQuery)

            ' Same collapse as on the chk_kip path: summary rows per SF_id, kong and phk marked
            ' lck=1, after which the detail rows are removed.
            SQLQuery = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " & _
                    "     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_cat_item " & _
                    " group by  SF_id,kong,phk "
            MDConnection.Conn.Execute(SQLQuery)


            SQLQuery = "delete RPT_In_come_by_cat_item where lck=0"
            MDConnection.Conn.Execute(SQLQuery)


            ' Unlike the summing on the chk_kip path, this UPDATE...FROM takes Total_amt from a
            ' single matching kong=1 summary row. If an SF_id has such rows under more than one
            ' phk value, SQL Server applies only one of them.
            SQLQuery = "  update RPT_In_come_by_cat set amt=RPT_In_come_by_cat_item.Total_amt " & _
                           " from RPT_In_come_by_cat_item  " & _
                           " where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(SQLQuery)

            SQLQuery = "  update RPT_In_come_by_cat set amt2=RPT_In_come_by_cat_item.Total_amt2 " & _
                          " from RPT_In_come_by_cat_item  " & _
                          " where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(SQLQuery)

            ' close_amt is null when amt or amt2 is null, because this path does not turn nulls
            ' into zero afterwards.
            SQLQuery = "  update RPT_In_come_by_cat set close_amt=amt+amt2  "
            MDConnection.Conn.Execute(SQLQuery)
        End If

    End Sub
#End Region

End Class
