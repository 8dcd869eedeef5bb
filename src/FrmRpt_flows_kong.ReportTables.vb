' Rebuilds the cash flow report tables: RPT_Cash_flow and RPT_Cash_flow_item are emptied and
' refilled from the Cash_flow and Cash_flow_item definitions, and then account amounts are written
' onto the items by a chain of SQL statements sent over the shared Conn connection. Account
' balances come from RPT_Barande. Under chk_kip that table is read after the Barrance call;
' otherwise this code rebuilds it from Opening and gen_jn rows through the staging table
' RPT_Barande_1. Item amounts are then collapsed per SF_id using the lck marker, and a final pass
' rolls child lines up into the I.1, I.2, I.3, I, II and III header rows through the scratch table
' RPT_Cash_flow_sum. Each statement reads what the previous ones left behind, so their order is
' part of the logic.
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine


Partial Public Class FrmRpt_flows_kong
    Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' The inputs are the two date pickers, the chk_kip and CheckBox5 boxes and the filter text held
   ''' in AllUser; the output is the rewritten contents of the RPT_ tables. Each statement goes
   ''' through its own Conn.Execute call and no transaction is opened here, so a failing statement
   ''' leaves all earlier statements applied.
   ''' </summary>
   Private Sub SUM_OPENSUPP()
        Dim Str_1 As String
        ' Format renders the year as a four-digit string, which Visual Basic converts implicitly
        ' to Integer. After the decrements below, i and i1 hold the year before the from date and
        ' the year before the to date.
        Dim i As Integer = Format(dpFromDate.Value, "yyyy")

        Dim i1 As Integer = Format(dpToDate.Value, "yyyy")
        i = i - 1

        i1 = i1 - 1

        ' There are three paths: chk_kip with CheckBox5, chk_kip without it, and neither. Only the
        ' last one builds RPT_Barande itself, and all three fall through to the header rollup at
        ' the end.
        If chk_kip.Checked = True Then
            If CheckBox5.Checked = True Then

                ' Both report tables are emptied before they are refilled, so repeated runs do not
                ' stack rows from earlier runs.
                Str_1 = "    delete RPT_Cash_flow "
                Conn.Execute(Str_1)

                Str_1 = "    delete RPT_Cash_flow_item "
                Conn.Execute(Str_1)

                ' On the chk_kip paths the header copy includes SF_nm_E and grp, which the path
                ' without chk_kip leaves unset.
                Str_1 = " insert into  RPT_Cash_flow (SF_id,SF_nm,SF_nm_E,grp)  " & _
                  "    SELECT  SF_id,SF_nm,SF_nm_E,grp  from   Cash_flow   "
                Conn.Execute(Str_1)
                Str_1 = "    delete RPT_Cash_flow_item "
                Conn.Execute(Str_1)
                ' Each item starts with lck 0, which marks it as a per-account detail row. AC_code
                ' links the item to RPT_Barande, chk selects which balance column it takes, and
                ' List_id selects the closing balance (0) or the period movement (1).
                Str_1 = " insert into  RPT_Cash_flow_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)  " & _
                  "    SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   Cash_flow_item   "
                Conn.Execute(Str_1)
                ' The updates below join RPT_Barande on ac_code, so this call has to stay ahead of
                ' them.
                Barrance()

                ' Items with List_id 0 take closing balances. DR reads close_amt_dr, CR reads
                ' close_amt_cr, and DR-CR or CR-DR take the signed difference. An item whose chk
                ' or List_id matches none of these cases keeps Total_amt unset.
                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR' and RPT_Cash_flow_item.List_id=0  " & _
                  " "
                Conn.Execute(Str_1)
                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR' and RPT_Cash_flow_item.List_id=0  " & _
                  " "
                Conn.Execute(Str_1)

                ' Example: an account with close_amt_dr 250 and close_amt_cr 0 gives 250 to a
                ' DR-CR item and -250 to a CR-DR item.
                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=0 " & _
                  ""
                Conn.Execute(Str_1)

                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=0    " & _
                  ""
                Conn.Execute(Str_1)


                ' Items with List_id 1 read the period movement columns amt_dr and amt_cr instead
                ' of the closing ones, using the same four chk cases.
                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=1  " & _
                  ""
                Conn.Execute(Str_1)

                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=1  " & _
                  ""
                Conn.Execute(Str_1)


                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR'  and RPT_Cash_flow_item.List_id=1  " & _
                  ""
                Conn.Execute(Str_1)


                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR'  and RPT_Cash_flow_item.List_id=1  " & _
                  ""
                Conn.Execute(Str_1)

                ' Total_amt2 takes the opening columns and, unlike Total_amt, does not filter on
                ' List_id, so every matched item gets its opening amount whatever its List_id.
                ' This branch stops here: items stay at account level with lck 0, and the amount
                ' columns of RPT_Cash_flow are not written.
                Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR'   " & _
                  " "
                Conn.Execute(Str_1)

                Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR'   " & _
                  " "
                Conn.Execute(Str_1)

                Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'    " & _
                  ""
                Conn.Execute(Str_1)

                Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'    " & _
                  " "
                Conn.Execute(Str_1)
            Else

                ' This path fills the items with the same statements as the CheckBox5 path and
                ' then goes further: it collapses the items per SF_id and writes their totals into
                ' RPT_Cash_flow.
                Str_1 = "    delete RPT_Cash_flow "
                Conn.Execute(Str_1)

                Str_1 = "    delete RPT_Cash_flow_item "
                Conn.Execute(Str_1)

                Str_1 = " insert into  RPT_Cash_flow (SF_id,SF_nm,SF_nm_E,grp)  " & _
                  "    SELECT  SF_id,SF_nm,SF_nm_E,grp  from   Cash_flow   "
                Conn.Execute(Str_1)

                Str_1 = "    delete RPT_Cash_flow_item "
                Conn.Execute(Str_1)
                Str_1 = " insert into  RPT_Cash_flow_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)  " & _
                  "    SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   Cash_flow_item   "
                Conn.Execute(Str_1)

                Barrance()

                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR' and RPT_Cash_flow_item.List_id=0  " & _
                  " "
                Conn.Execute(Str_1)
                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR' and RPT_Cash_flow_item.List_id=0  " & _
                  " "
                Conn.Execute(Str_1)

                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=0 " & _
                  ""
                Conn.Execute(Str_1)

                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=0    " & _
                  ""
                Conn.Execute(Str_1)


                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=1  " & _
                  ""
                Conn.Execute(Str_1)

                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=1  " & _
                  ""
                Conn.Execute(Str_1)


                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR'  and RPT_Cash_flow_item.List_id=1  " & _
                  ""
                Conn.Execute(Str_1)


                Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR'  and RPT_Cash_flow_item.List_id=1  " & _
                  ""
                Conn.Execute(Str_1)

                Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR'   " & _
                  " "
                Conn.Execute(Str_1)

                Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR'   " & _
                  " "
                Conn.Execute(Str_1)

                Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'    " & _
                  ""
                Conn.Execute(Str_1)

                Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'    " & _
                  " "
                Conn.Execute(Str_1)

                ' Inserts one total row with lck 1 for each combination of SF_id, kong and phk;
                ' the delete of lck 0 rows that follows leaves only these totals. Example: two
                ' detail rows of one SF_id with the same kong and phk and Total_amt 100 and 50
                ' become a single row of 150. The total rows carry no AC_code, chk or List_id.
                Str_1 = " insert into  RPT_Cash_flow_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)  " & _
               "    SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_Cash_flow_item  group by  SF_id,kong,phk "
                Conn.Execute(Str_1)

                Str_1 = "delete RPT_Cash_flow_item where lck=0"
                Conn.Execute(Str_1)
                ' Copies each SF_id's collapsed Total_amt into amt; the next update copies
                ' Total_amt2 into open_amt. A header with no item rows keeps both columns unset.
                Str_1 = "  update RPT_Cash_flow set amt=RPT_Cash_flow_item.Total_amt " & _
                " from RPT_Cash_flow_item  where RPT_Cash_flow.SF_id= RPT_Cash_flow_item.SF_id   " & _
                  ""
                Conn.Execute(Str_1)


                Str_1 = "  update RPT_Cash_flow set open_amt=RPT_Cash_flow_item.Total_amt2 " & _
                " from RPT_Cash_flow_item  where RPT_Cash_flow.SF_id= RPT_Cash_flow_item.SF_id   " & _
                  ""
                Conn.Execute(Str_1)

                ' The sum is computed in SQL, so a null in either amt or open_amt makes Total
                ' null.
                Str_1 = "  update RPT_Cash_flow set Total=amt+open_amt  "
                Conn.Execute(Str_1)

            End If
        Else
            ' The path without chk_kip builds RPT_Barande from ledger rows itself, without calling
            ' Barrance, and copies only SF_id and SF_nm into the headers.
            Str_1 = "    delete RPT_Cash_flow "
            Conn.Execute(Str_1)

            Str_1 = "    delete RPT_Cash_flow_item "
            Conn.Execute(Str_1)

            Str_1 = " insert into  RPT_Cash_flow (SF_id,SF_nm)  " & _
              "    SELECT  SF_id,SF_nm  from   Cash_flow   "
            Conn.Execute(Str_1)

            Str_1 = "    delete RPT_Cash_flow_item "
            Conn.Execute(Str_1)
            Str_1 = " insert into  RPT_Cash_flow_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)  " & _
             "    SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   Cash_flow_item   "
            Conn.Execute(Str_1)

            ' Checks whether Opening has rows dated inside the selected range. The AllUser text is
            ' appended directly after the closing quote of the date condition, so each piece must
            ' be empty or begin with its own AND clause for the SQL to parse.
            LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & _
              "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   ", RSC)
            If RSC.RecordCount > 0 Then

                ' The delete and the insert run as one batch. The staging table is cleared in both
                ' branches, so the gen_jn inserts below append to an empty table. When Opening has
                ' rows in the range, those rows supply the opening amounts.
                Str_1 = "    delete RPT_Barande_1  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                  "    SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening   " & _
                " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & _
              "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & ""
                Conn.Execute(Str_1)

            Else
                ' When Opening has no rows in the range, its rows dated before the from date
                ' supply the opening amounts.
                Str_1 = "    delete RPT_Barande_1  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                  "    SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening   " & _
                " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & _
              "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & ""
                Conn.Execute(Str_1)
            End If

            ' Checks gen_jn for entries inside the range, using a different filter set
            ' (shr_cuntry, Shr_Donnor, Office_com) from the Opening check.
            Str_1 = "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & _
              "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry _
              & "   " & AllUser.Shr_Donnor & "   " & AllUser.Office_com & "  "
            LoadRs(Str_1, RSC)
            If RSC.RecordCount > 0 Then
                ' When entries exist in the range, their per-account sums become the period
                ' movement (amt_dr, amt_cr). Each insert fills only its own columns, so one
                ' account can end up with several staging rows.
                Str_1 = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                  " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn " & _
                " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & _
              "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & _
              "     group by  ac_code   "
                Conn.Execute(Str_1)

                ' All entries dated before the from date are added as further opening amounts on
                ' top of the Opening rows already staged.
                Str_1 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
               " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn " & _
             " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'   " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & _
             "     group by  ac_code   "
                Conn.Execute(Str_1)

            Else

                ' When no entries fall in the range, only the earlier entries are staged, so
                ' amt_dr and amt_cr stay empty for every account.
                Str_1 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
              " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn " & _
            " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'   " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & _
            "    group by  ac_code   "
                Conn.Execute(Str_1)

            End If
            Str_1 = "  update RPT_Barande set open_amt_dr=0    update RPT_Barande set open_amt_cr=0  "
            Conn.Execute(Str_1)

            ' Each staging row fills only some columns, so the nulls are zeroed before summing.
            ' Without this, an account with only opening rows would sum amt_dr to null,
            ' open_amt_dr + amt_dr would then be null, and its closing balance would never be set.
            Str_1 = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & _
            " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
            " update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & _
            " update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & _
            " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & _
            " update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(Str_1)

            Str_1 = "  delete RPT_Barande  "
            Conn.Execute(Str_1)

            ' Merges the staging rows into one row per account. The closing columns are not
            ' written by this insert; the updates below fill them.
            Str_1 = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
             "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(Str_1)
            ' Nets opening debit against opening credit so that at most one side stays nonzero.
            ' Example: 500 and 200 become 300 and 0, and the next update then fails its test (0 >=
            ' 300) and leaves them alone. Equal sides of 200 and 200 become 0 and 0 in the first
            ' update, and the second update rewrites them as 0 again.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")

            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

            ' The closing balance is the opening amount plus the movement, netted the same way.
            ' Example: an opening debit of 300 plus a movement of 100 debit and 150 credit gives
            ' 400 against 150, so close_amt_dr becomes 250 and neither update writes close_amt_cr.
            ' When the two sides are equal, both updates run and both columns get 0.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' Zeros the closing side that neither update wrote, so the item updates below read 0
            ' instead of null.
            Str_1 = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
            " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
            " update RPT_Barande set amt_dr=0 where amt_dr is null   " & _
            " update RPT_Barande set amt_cr=0 where amt_cr is null " & _
            " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & _
            " update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(Str_1)

            ' Items flagged kong=1 receive Total_amt. List_id 0 reads closing balances, List_id 1
            ' reads period movement, and chk picks the column or the signed difference as on the
            ' chk_kip paths.
            Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR' and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(Str_1)
            Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR' and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(Str_1)

            Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_Dr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.kong=1"
            Conn.Execute(Str_1)

            Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_cr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(Str_1)

            Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.kong=1"
            Conn.Execute(Str_1)

            Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=0  and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(Str_1)


            Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(Str_1)


            Str_1 = "  update RPT_Cash_flow_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=1  and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(Str_1)


            ' Items flagged phk=1 receive Total_amt2 by the same rules. An item with both flags
            ' gets both amounts, and an item with neither flag keeps both unset.
            Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.close_amt_dr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR' and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(Str_1)
            Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.close_amt_cr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR' and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(Str_1)

            Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.amt_Dr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.phk=1"
            Conn.Execute(Str_1)

            Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.amt_cr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(Str_1)

            Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=0 and RPT_Cash_flow_item.phk=1"
            Conn.Execute(Str_1)

            Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=0  and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(Str_1)


            Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='DR-CR'  and RPT_Cash_flow_item.List_id=1 and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(Str_1)


            Str_1 = "  update RPT_Cash_flow_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_Cash_flow_item.ac_code and RPT_Cash_flow_item.chk='CR-DR'  and RPT_Cash_flow_item.List_id=1  and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(Str_1)

            ' Uses the same lck collapse as the path above: one total row per SF_id, kong and phk,
            ' with the detail rows removed afterwards.
            Str_1 = " insert into  RPT_Cash_flow_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)  " & _
           "    SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_Cash_flow_item  group by  SF_id,kong,phk "
            Conn.Execute(Str_1)

            Str_1 = "delete RPT_Cash_flow_item where lck=0"
            Conn.Execute(Str_1)
            ' amt takes its total only from the rows where kong=1, and the next update fills amt2
            ' only from the rows where phk=1.
            Str_1 = "  update RPT_Cash_flow set amt=RPT_Cash_flow_item.Total_amt " & _
            " from RPT_Cash_flow_item  where RPT_Cash_flow.SF_id= RPT_Cash_flow_item.SF_id  and RPT_Cash_flow_item.kong=1 "
            Conn.Execute(Str_1)


            Str_1 = "  update RPT_Cash_flow set amt2=RPT_Cash_flow_item.Total_amt2 " & _
            " from RPT_Cash_flow_item  where RPT_Cash_flow.SF_id= RPT_Cash_flow_item.SF_id  and RPT_Cash_flow_item.phk=1 "
            Conn.Execute(Str_1)

            ' close_amt is computed in SQL, so it is null for a header that lacks either a kong=1
            ' total or a phk=1 total.
            Str_1 = "  update RPT_Cash_flow set close_amt=amt+amt2  "
            Conn.Execute(Str_1)


        End If
   

        ' Rollup: for each header, its child lines are copied into RPT_Cash_flow_sum with lck 0
        ' under a shared prefix key, grouped into one lck 1 row, and the details are deleted. The
        ' remaining row is then copied into the header. That final update has no join on SF_id and
        ' relies on the scratch table holding exactly one row, which is why the table is emptied
        ' before each header.
        Str_1 = " delete RPT_Cash_flow_sum "
        Conn.Execute(Str_1)

        ' LEFT(SF_id,4)='I.1.' selects every line below I.1 at any depth, such as I.1.1 or
        ' I.1.2.3, but not I.1 itself. All of them get the key 'I.1.', so the group by produces
        ' one row. Example: children with amt 100 and 40 produce one row with amt 140.
        Str_1 = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
          "  select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow where LEFT (SF_id ,4)='I.1.'    " & _
          ""
        Conn.Execute(Str_1)

        Str_1 = "   insert into  RPT_Cash_flow_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_Cash_flow_sum  group by SF_id   "
        Conn.Execute(Str_1)


        Str_1 = " delete RPT_Cash_flow_sum where lck=0 "
        Conn.Execute(Str_1)

        ' The summed row is keyed 'I.1.' while the target header is 'I.1'; the target is chosen
        ' only by the WHERE on RPT_Cash_flow. When no children exist, the scratch table is empty
        ' and the header is left unchanged.
        Str_1 = "  update  RPT_Cash_flow set RPT_Cash_flow.amt= RPT_Cash_flow_sum.amt ,RPT_Cash_flow.amt2= RPT_Cash_flow_sum.amt2 ,RPT_Cash_flow.close_amt= RPT_Cash_flow_sum.close_amt ,RPT_Cash_flow.open_amt= RPT_Cash_flow_sum.open_amt ,RPT_Cash_flow.Total= RPT_Cash_flow_sum.Total " & _
           " from  RPT_Cash_flow_sum where RPT_Cash_flow.SF_id='I.1'"
        Conn.Execute(Str_1)

        'end  I.1


        Str_1 = " delete RPT_Cash_flow_sum "
        Conn.Execute(Str_1)

        ' I.2 repeats the same steps with the prefix I.2.
        Str_1 = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
          "  select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow where LEFT (SF_id ,4)='I.2.'    " & _
          ""
        Conn.Execute(Str_1)

        Str_1 = "   insert into  RPT_Cash_flow_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_Cash_flow_sum  group by SF_id   "
        Conn.Execute(Str_1)


        Str_1 = " delete RPT_Cash_flow_sum where lck=0 "
        Conn.Execute(Str_1)

        Str_1 = "  update  RPT_Cash_flow set RPT_Cash_flow.amt= RPT_Cash_flow_sum.amt ,RPT_Cash_flow.amt2= RPT_Cash_flow_sum.amt2 ,RPT_Cash_flow.close_amt= RPT_Cash_flow_sum.close_amt ,RPT_Cash_flow.open_amt= RPT_Cash_flow_sum.open_amt ,RPT_Cash_flow.Total= RPT_Cash_flow_sum.Total " & _
           " from  RPT_Cash_flow_sum where RPT_Cash_flow.SF_id='I.2'"
        Conn.Execute(Str_1)

        'end I.2

        Str_1 = " delete RPT_Cash_flow_sum "
        Conn.Execute(Str_1)

        Str_1 = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
          "  select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow where LEFT (SF_id ,4)='I.3.'    " & _
          ""
        Conn.Execute(Str_1)

        Str_1 = "   insert into  RPT_Cash_flow_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_Cash_flow_sum  group by SF_id   "
        Conn.Execute(Str_1)


        Str_1 = " delete RPT_Cash_flow_sum where lck=0 "
        Conn.Execute(Str_1)

        Str_1 = "  update  RPT_Cash_flow set RPT_Cash_flow.amt= RPT_Cash_flow_sum.amt ,RPT_Cash_flow.amt2= RPT_Cash_flow_sum.amt2 ,RPT_Cash_flow.close_amt= RPT_Cash_flow_sum.close_amt ,RPT_Cash_flow.open_amt= RPT_Cash_flow_sum.open_amt ,RPT_Cash_flow.Total= RPT_Cash_flow_sum.Total " & _
           " from  RPT_Cash_flow_sum where RPT_Cash_flow.SF_id='I.3'"
        Conn.Execute(Str_1)
        ' end I.3
        Str_1 = " delete RPT_Cash_flow_sum "
        Conn.Execute(Str_1)

        Str_1 = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
        "  select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow where SF_id='I.1'    " & _
        ""
        Conn.Execute(Str_1)
        Str_1 = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                "  select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow where SF_id='I.2'    "
        Conn.Execute(Str_1)
        Str_1 = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
        "  select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow where SF_id='I.3'    " & _
        ""
        Conn.Execute(Str_1)

        Str_1 = "   insert into  RPT_Cash_flow_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
        "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_Cash_flow_sum  group by SF_id   "
        Conn.Execute(Str_1)

        Str_1 = " delete RPT_Cash_flow_sum where lck=0 "
        Conn.Execute(Str_1)
        Str_1 = "  update  RPT_Cash_flow set RPT_Cash_flow.amt= RPT_Cash_flow_sum.amt ,RPT_Cash_flow.amt2= RPT_Cash_flow_sum.amt2 ,RPT_Cash_flow.close_amt= RPT_Cash_flow_sum.close_amt ,RPT_Cash_flow.open_amt= RPT_Cash_flow_sum.open_amt ,RPT_Cash_flow.Total= RPT_Cash_flow_sum.Total " & _
           " from  RPT_Cash_flow_sum where RPT_Cash_flow.SF_id='I'"
        Conn.Execute(Str_1)

        Str_1 = " delete RPT_Cash_flow_sum "
        Conn.Execute(Str_1)

        ' II has no middle level: LEFT(SF_id,3)='II.' takes every line whose id starts with II. at
        ' once. Lines of III do not leak in, because LEFT('III.1',3) is 'III', not 'II.'.
        Str_1 = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
          "  select LEFT (SF_id ,3) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow where LEFT (SF_id ,3)='II.'    " & _
          ""
        Conn.Execute(Str_1)

        Str_1 = "   insert into  RPT_Cash_flow_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_Cash_flow_sum  group by SF_id   "
        Conn.Execute(Str_1)


        Str_1 = " delete RPT_Cash_flow_sum where lck=0 "
        Conn.Execute(Str_1)

        Str_1 = "  update  RPT_Cash_flow set RPT_Cash_flow.amt= RPT_Cash_flow_sum.amt ,RPT_Cash_flow.amt2= RPT_Cash_flow_sum.amt2 ,RPT_Cash_flow.close_amt= RPT_Cash_flow_sum.close_amt ,RPT_Cash_flow.open_amt= RPT_Cash_flow_sum.open_amt ,RPT_Cash_flow.Total= RPT_Cash_flow_sum.Total " & _
           " from  RPT_Cash_flow_sum where RPT_Cash_flow.SF_id='II'"
        Conn.Execute(Str_1)

        Str_1 = " delete RPT_Cash_flow_sum "
        Conn.Execute(Str_1)

        ' III is rolled up the same way as II, using the four-character prefix III. to cover all
        ' of its descendants.
        Str_1 = "   insert into  RPT_Cash_flow_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
          "  select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_Cash_flow where LEFT (SF_id ,4)='III.'    " & _
          ""
        Conn.Execute(Str_1)

        Str_1 = "   insert into  RPT_Cash_flow_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_Cash_flow_sum  group by SF_id   "
        Conn.Execute(Str_1)


        Str_1 = " delete RPT_Cash_flow_sum where lck=0 "
        Conn.Execute(Str_1)

        Str_1 = "  update  RPT_Cash_flow set RPT_Cash_flow.amt= RPT_Cash_flow_sum.amt ,RPT_Cash_flow.amt2= RPT_Cash_flow_sum.amt2 ,RPT_Cash_flow.close_amt= RPT_Cash_flow_sum.close_amt ,RPT_Cash_flow.open_amt= RPT_Cash_flow_sum.open_amt ,RPT_Cash_flow.Total= RPT_Cash_flow_sum.Total " & _
           " from  RPT_Cash_flow_sum where RPT_Cash_flow.SF_id='III'"
        Conn.Execute(Str_1)

    End Sub

End Class
