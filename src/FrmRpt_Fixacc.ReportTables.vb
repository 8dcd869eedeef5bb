' Rebuilds the report tables RPT_In_come_by_cat (one row per category) and RPT_In_come_by_cat_item
' (account lines per category) from template tables and account balances, using the form's date
' range and the AllUser filter strings. Two check boxes pick the path. With chk_kip ticked, the
' Fixacc templates are used and balances are read from RPT_Barande after Barrance runs. Otherwise
' the In_come_by_cat templates are used and RPT_Barande is built here from Opening and gen_jn
' through RPT_Barande_1. Every path writes to the database through MDConnection.Conn, and later
' steps read what earlier steps wrote.
Imports excel = Microsoft.Office.Interop.Excel ' add .net (Microsoft Excel 14.0 Object Library) reference in Com 
Imports System
Imports Microsoft.VisualBasic
#Const conMoneyUSD = 1
Partial Public Class FrmRpt_Fixacc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears and refills the RPT_ tables as one long sequence of SQL statements, each run on its
    ''' own. Later steps depend on the rows and nulls left by earlier ones, so reordering statements
    ''' changes the figures. Values from the date pickers and the AllUser strings are concatenated
    ''' straight into the SQL text.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim strSQL As String
        Dim Year1 As Integer = CInt(Format(dpFromDate.Value, "yyyy"))
        Dim Year2 As Integer = CInt(Format(dpToDate.Value, "yyyy"))
        Year1 = Year1 - 1
        Year2 = Year2 - 1
        ' chk_kip picks the template source: Fixacc/Fixacc_Item here,
        ' In_come_by_cat/In_come_by_cat_item in the outer Else. Only in the Else is RPT_Barande
        ' built inside this method.
        If chk_kip.Checked = True Then
            ' With CheckBox5 ticked, only the per-account Total_amt and Total_amt2 values are
            ' filled in. There is no summary-row step and no category rollup, so
            ' RPT_In_come_by_cat keeps only the columns copied from Fixacc.
            If CheckBox5.Checked = True Then
                ' Both report tables are emptied first so that the inserts below leave exactly one
                ' copy of each template row.
                strSQL = "    delete RPT_In_come_by_cat "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(strSQL)

                ' Category rows come straight from Fixacc, including grp. This branch does not
                ' copy the no column; the CheckBox5-unchecked branch needs it.
                strSQL = " insert into  RPT_In_come_by_cat (SF_id,SF_nm,SF_nm_E,grp) " & _
                        "     SELECT  SF_id,SF_nm,SF_nm_E,grp  from   Fixacc   "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(strSQL)
                ' Every copied item row gets lck=0. In the other branches this marks it as a
                ' detail row, which is removed once the lck=1 summary rows exist.
                strSQL = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from  Fixacc_Item   "
                MDConnection.Conn.Execute(strSQL)
                ' The updates below join on RPT_Barande.ac_code, so they read whatever RPT_Barande
                ' holds once Barrance returns.
                Call Barrance()
                ' Total_amt is chosen by chk and List_id: List_id=0 takes the closing balance and
                ' List_id=1 the period movement. chk picks the side: DR, CR, DR minus CR or CR
                ' minus DR. For example, with close_amt_dr=150 and close_amt_cr=40, chk 'DR-CR'
                ' gives 110 and 'CR-DR' gives -110. Rows with any other chk or List_id, or with no
                ' matching ac_code, keep the value the insert left.
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0  " & _
                      " "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
                         " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0  " & _
                         " "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
                        " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0    "
                MDConnection.Conn.Execute(strSQL)
                ' List_id=1 rows use the period columns amt_dr and amt_cr instead of the closing
                ' ones. For example, amt_dr=200 and amt_cr=50 give 150 for 'DR-CR'.
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande " & _
                         " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(strSQL)
                ' Total_amt2 takes the opening balance with the same four chk rules, but for every
                ' List_id, because this filter has no List_id test.
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'   " & _
                       " "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'   " & _
                     " "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'   " & _
                       " "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande " & _
                    " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'    " & _
                    " "
                MDConnection.Conn.Execute(strSQL)


            Else
                ' This branch repeats the CheckBox5 steps and then rolls the item values up into
                ' the category rows.
                strSQL = "    delete RPT_In_come_by_cat "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(strSQL)

                ' no is copied here because the rows with no 'I.', 'II.' and 'III.' are read by
                ' name further down.
                strSQL = " insert into  RPT_In_come_by_cat (SF_id,no,SF_nm,SF_nm_E,grp) " & _
                        "     SELECT  SF_id,no,SF_nm,SF_nm_E,grp  from   Fixacc   "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(strSQL)
                strSQL = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   Fixacc_item   "
                MDConnection.Conn.Execute(strSQL)
                Call Barrance()
                ' Same chk and List_id mapping as in the CheckBox5 branch. Total_amt uses closing
                ' or period figures, and Total_amt2 uses opening figures.
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0  " & _
                      " "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
                         " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0  " & _
                         " "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
                        " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0    "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande " & _
                         " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'   " & _
                       " "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'   " & _
                     " "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'   " & _
                       " "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande " & _
                    " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'    " & _
                    " "
                MDConnection.Conn.Execute(strSQL)


                ' Adds one lck=1 row per SF_id, kong and phk combination, holding the sums of
                ' Total_amt and Total_amt2 over the lck=0 rows. SUM skips nulls, so an unmatched
                ' account adds nothing. If every value in a group is null, the sum is null. This
                ' insert must run before the delete below, which reads lck to tell the new rows
                ' from the old.
                strSQL = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)      SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk" & _
                          " from   RPT_In_come_by_cat_item " & _
                          " group by  SF_id,kong,phk "
                MDConnection.Conn.Execute(strSQL)

                ' Removes the detail rows, so the item table now holds only the summary rows,
                ' which have no AC_code and no chk.
                strSQL = "delete RPT_In_come_by_cat_item where lck=0"
                MDConnection.Conn.Execute(strSQL)

                ' Each category's amt becomes the sum of Total_amt over all its summary rows,
                ' whatever their kong and phk. A category with no item rows gets null, which the
                ' next statement turns into 0.
                strSQL = "  update RPT_In_come_by_cat set amt=(select sum(RPT_In_come_by_cat_item.Total_amt)  from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id)   "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat set open_amt=(select sum(RPT_In_come_by_cat_item.Total_amt2)  from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id)   "
                MDConnection.Conn.Execute(strSQL)
                ' Several UPDATE statements are sent in one batch. Zeroing the nulls here is
                ' needed because Total=amt+open_amt below would give null if either side were
                ' null.
                strSQL = "  update RPT_In_come_by_cat set Total = 0  where Total is null " & _
                         "      update RPT_In_come_by_cat set amt = 0  where amt is null " & _
                         "      update RPT_In_come_by_cat set amt2 = 0  where amt2 is null " & _
                         "      update RPT_In_come_by_cat set open_amt = 0  where open_amt is null " & _
                         "      update RPT_In_come_by_cat set close_amt = 0  where close_amt is null     "
                MDConnection.Conn.Execute(strSQL)


                ' Each category's Total is its period amount plus its opening amount. For example,
                ' amt=300 and open_amt=120 give Total=420.
                strSQL = "  update RPT_In_come_by_cat set Total=amt+open_amt  "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  delete RPT_In_come_by_detail_Grp "
                MDConnection.Conn.Execute(strSQL)
                ' Groups categories by the first two characters of sf_id, so '04.02' and '04.03'
                ' both count under '04'. It sums Total, amt and open_amt over every category row
                ' with that prefix.
                strSQL = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt) " & _
                         "      select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  from RPT_In_come_by_cat group by LEFT(sf_id,2) "
                MDConnection.Conn.Execute(strSQL)
                ' Rows marked Grp='Grp' are overwritten with the group sums that share their
                ' two-character prefix. Total, amt and open_amt are each set by a separate
                ' statement.
                strSQL = "  update RPT_In_come_by_cat set Total =RPT_In_come_by_detail_Grp .Total" & _
                         " from RPT_In_come_by_detail_Grp  " & _
                         " where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat set amt =RPT_In_come_by_detail_Grp .amt" & _
                        " from RPT_In_come_by_detail_Grp  " & _
                        " where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(strSQL)
                strSQL = "  update RPT_In_come_by_cat set open_amt =RPT_In_come_by_detail_Grp .open_amt" & _
                         " from RPT_In_come_by_detail_Grp  " & _
                         " where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(strSQL)
                ' The nulls are zeroed again after the group copy, because earlier category values
                ' may still be null.
                strSQL = "  update RPT_In_come_by_cat set Total = 0  where Total is null " & _
                         "      update RPT_In_come_by_cat set amt = 0  where amt is null " & _
                         "      update RPT_In_come_by_cat set amt2 = 0  where amt2 is null " & _
                         "      update RPT_In_come_by_cat set open_amt = 0  where open_amt is null " & _
                         "      update RPT_In_come_by_cat set close_amt = 0  where close_amt is null     "

                MDConnection.Conn.Execute(strSQL)
                ' Sets row '04.02' to the amt, open_amt and Total of the row whose no is 'I.'. The
                ' two statements after this do the same for 'II.' into '04.03' and 'III.' into
                ' '04.04'. If no row has that no, the target row is left unchanged.
                strSQL = " update y" & _
                      "  set amt = x.amt,open_amt  = x.open_amt ,Total= x.Total" & _
                      "   from RPT_In_come_by_cat as x , RPT_In_come_by_cat as y" & _
                      " where   x.no ='I.' and  y.SF_id ='04.02' "
                MDConnection.Conn.Execute(strSQL)
                strSQL = " update y" & _
                      "  set amt = x.amt,open_amt  = x.open_amt ,Total= x.Total" & _
                      "   from RPT_In_come_by_cat as x , RPT_In_come_by_cat as y" & _
                      " where   x.no ='II.' and  y.SF_id ='04.03' "
                MDConnection.Conn.Execute(strSQL)
                strSQL = " update y" & _
                      "  set amt = x.amt,open_amt  = x.open_amt ,Total= x.Total" & _
                      "   from RPT_In_come_by_cat as x , RPT_In_come_by_cat as y" & _
                      " where   x.no ='III.' and  y.SF_id ='04.04' "
                MDConnection.Conn.Execute(strSQL)
                ' Row '04' is set to the sum of '04.02', '04.03' and '04.04'. These three
                ' statements run after the Grp copy above, so their values are the ones that
                ' remain on row '04' if it is also a Grp row.
                strSQL = "  update RPT_In_come_by_cat set amt = (select sum(amt) from RPT_In_come_by_cat " & _
                         " where SF_id ='04.02' " & _
                         " or SF_id ='04.03' or SF_id ='04.04') where SF_id ='04' "
                MDConnection.Conn.Execute(strSQL)

                strSQL = "  update RPT_In_come_by_cat set open_amt = (select sum(open_amt) from RPT_In_come_by_cat " & _
                         " where SF_id ='04.02' " & _
                         " or SF_id ='04.03' or SF_id ='04.04') where SF_id ='04' "
                MDConnection.Conn.Execute(strSQL)

                strSQL = "  update RPT_In_come_by_cat set Total = (select sum(Total) from RPT_In_come_by_cat " & _
                         " where SF_id ='04.02' " & _
                         " or SF_id ='04.03' or SF_id ='04.04') where SF_id ='04' "
                MDConnection.Conn.Execute(strSQL)
            End If
        Else

            ' In this branch the category template is In_come_by_cat and the balances are built
            ' here. Only SF_id and SF_nm are copied into the category rows.
            strSQL = "    delete RPT_In_come_by_cat "
            MDConnection.Conn.Execute(strSQL)
            strSQL = "    delete RPT_In_come_by_cat_item "
            MDConnection.Conn.Execute(strSQL)

            strSQL = " insert into  RPT_In_come_by_cat (SF_id,SF_nm) " & _
                    "     SELECT  SF_id,SF_nm  from   In_come_by_cat   "
            MDConnection.Conn.Execute(strSQL)
            strSQL = "    delete RPT_In_come_by_cat_item "
            MDConnection.Conn.Execute(strSQL)
            ' As in the other branches, every template item row starts with lck=0 so that the
            ' later summary step can tell detail rows from totals.
            strSQL = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_cat_item   "
            MDConnection.Conn.Execute(strSQL)

            ' RSC is filled with the Opening rows in the selected period. The AllUser filter text
            ' is appended raw after the BETWEEN clause, so each fragment must be valid SQL in that
            ' position.
            MDConnection.LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & _
            Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
            Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
            AllUser.shr_Department & "  " & _
            AllUser.Shr_Donnor & "   ", RSC)
            ' RPT_Barande_1 is emptied only inside this branch, just before the opening amounts
            ' from Opening are loaded into its open_amt columns.
            If RSC.RecordCount > 0 Then
                strSQL = "    delete RPT_Barande_1 " & _
                  " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                      "      SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening  " & _
                       "  where  date_work BETWEEN '" & _
                        Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
                        Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                         AllUser.shr_Department & "  " & _
                          AllUser.Shr_Donnor & ""
                MDConnection.Conn.Execute(strSQL)

            Else

            End If
            ' This checks whether gen_jn has entries in the period under the country, donor and
            ' office filters. The result decides whether period movement is loaded below.
            strSQL = "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & _
                    Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
                    Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                    AllUser.shr_cuntry & "   " & _
                    AllUser.Shr_Donnor & "   " & _
                    AllUser.Office_com & "  "
            MDConnection.LoadRs(strSQL, RSC)
            If RSC.RecordCount > 0 Then
                ' Period movement: per-account sums of the USD debit and credit columns go into
                ' amt_dr and amt_cr, leaving the open_amt columns of these rows null.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                         " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn " & _
                         " where  date_work BETWEEN '" & _
                         Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
                         Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                         AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & _
                         AllUser.Office_com & "     " & _
                         "group by  ac_code   "
                MDConnection.Conn.Execute(strSQL)
                ' Earlier entries of the same calendar year count as opening amounts. These are
                ' dates before the start date whose year equals the start date's year, so the
                ' opening sums cover from the start of that year up to the day before the start
                ' date.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                         " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn " & _
                         " where  date_work < '" & _
                         Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(date_work)='" & _
                         Format(dpFromDate.Value, "yyyy") & "' " & _
                         AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & _
                         AllUser.Office_com & "     " & _
                         "group by  ac_code   "
                MDConnection.Conn.Execute(strSQL)

            Else
                ' With no entries in the period, only the same-year opening sums are loaded, so
                ' amt_dr and amt_cr come only from any other rows already in RPT_Barande_1.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                           " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn " & _
                           " where  date_work < '" & _
                           Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(date_work)='" & _
                           Format(dpFromDate.Value, "yyyy") & "' " & _
                           AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & _
                           AllUser.Office_com & "    " & _
                           "group by  ac_code   "
                MDConnection.Conn.Execute(strSQL)
            End If
            strSQL = "  update RPT_Barande set open_amt_dr=0  " & _
                       "  update RPT_Barande set open_amt_cr=0  "
            MDConnection.Conn.Execute(strSQL)
            ' Each insert above fills only some columns, so the rest are null. Setting them to 0
            ' keeps the sums and subtractions below from turning null.
            strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                       "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
                       "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " & _
                       "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                      "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " & _
                       "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(strSQL)
            ' RPT_Barande is rebuilt from scratch so that it holds exactly one row per ac_code.
            strSQL = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(strSQL)
            ' This merges the opening and movement rows of each account. For example, an opening
            ' row (500, 0) and a movement row (200, 50) for one account become open 500/0 and amt
            ' 200/50.
            strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                     "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(strSQL)
            ' Nets the opening balance onto one side. For example, dr 500 and cr 200 become dr 300
            ' and cr 0. SQL Server evaluates the whole SET list from the row's values before the
            ' update, so zeroing open_amt_cr does not change the subtraction.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                                  " where open_amt_dr  >= open_amt_cr ")


            ' Handles the credit-heavy case. For example, dr 100 and cr 400 become cr 300 and dr
            ' 0. A row already netted by the statement above has cr 0, so it passes this test only
            ' when both sides are 0 and stays 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0  " & _
                                    "    where open_amt_cr  >= open_amt_dr ")

            ' The closing balance is the opening side plus the movement, netted. For example,
            ' open_dr 300, amt_dr 200 and amt_cr 50 give close_amt_dr=450. The close_amt_cr test
            ' (50 >= 500) fails, so that column stays null until the next statement.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                                  "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr  " & _
                                  "  ")
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr) " & _
                                  "  where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr   " & _
                                  "  ")
            ' The closing column that neither update set is still null here. This turns it into 0
            ' so the item updates read a number.
            strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
                       "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
                       "  update RPT_Barande set amt_dr=0 where amt_dr is null  " & _
                       "  update RPT_Barande set amt_cr=0 where amt_cr is null" & _
                      "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " & _
                       "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(strSQL)

            ' Only items with kong=1 get Total_amt in this branch. List_id=0 takes the closing
            ' balance and List_id=1 the period movement, with the side chosen by chk as in the
            ' Fixacc branches.
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(strSQL)
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(strSQL)
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Dr from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1"
            MDConnection.Conn.Execute(strSQL)
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_cr from RPT_Barande " & _
                    " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(strSQL)
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1"
            MDConnection.Conn.Execute(strSQL)
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
                    " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(strSQL)
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(strSQL)
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(strSQL)


            ' Items with phk=1 get Total_amt2 with the same closing or movement rules, not the
            ' opening balance. A row with both kong=1 and phk=1 receives both values.
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_dr from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(strSQL)
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_cr from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(strSQL)
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_Dr from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1"
            MDConnection.Conn.Execute(strSQL)
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_cr from RPT_Barande " & _
                    " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(strSQL)
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1"
            MDConnection.Conn.Execute(strSQL)
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
                    " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(strSQL)
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(strSQL)
            strSQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(strSQL)
            ' Collapses the items into lck=1 summary rows per SF_id, kong and phk, then drops the
            ' lck=0 detail rows, as in the Fixacc rollup.
            strSQL = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)      SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk" & _
                              " from   RPT_In_come_by_cat_item " & _
                              " group by  SF_id,kong,phk "
            MDConnection.Conn.Execute(strSQL)
            strSQL = "delete RPT_In_come_by_cat_item where lck=0"
            MDConnection.Conn.Execute(strSQL)
            ' amt comes from a summary row with kong=1 and amt2 from one with phk=1. A category
            ' with no such row keeps the value it already had.
            strSQL = "  update RPT_In_come_by_cat set amt=RPT_In_come_by_cat_item.Total_amt  from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(strSQL)
            strSQL = "  update RPT_In_come_by_cat set amt2=RPT_In_come_by_cat_item.Total_amt2  from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(strSQL)
            ' close_amt is the sum of the two columns. For example, amt=450 and amt2=120 give
            ' close_amt=570.
            strSQL = "  update RPT_In_come_by_cat set close_amt=amt+amt2  "
            MDConnection.Conn.Execute(strSQL)
        End If
    End Sub


End Class
