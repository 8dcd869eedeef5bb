' Builds the tables behind a line-by-line statement report by running a fixed chain of SQL
' statements on Conn for the date range chosen on the form. Amounts from Opening and the gen_jn
' journal are gathered per account into RPT_Barande_1. They are then collapsed into one netted row
' per account in RPT_Barande, mapped onto report items in RPT_business_item, and totalled per
' report line in RPT_business. The chk_kip box picks the variant: checked uses the amt_dr/amt_cr
' columns and fills amt, open_amt and Total, while unchecked uses the amt_USD columns and fills
' amt, amt2 and close_amt. Both variants end by rolling child lines up into the header lines I.1
' to I.3, I, II and III through RPT_business_sum. Each step reads what the step before wrote into
' these work tables, so the statements depend on running in the order shown.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ADODB
Imports Microsoft.Office.Interop
Partial Public Class FrmRpt_Gen_jurnal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Results are left in the database tables rather than returned, and RPT_business is rebuilt
    ''' from scratch on each call. The filter fields shr_Department, Shr_Donnor, Office_Open,
    ''' shr_cuntry, Office_com and Office_com2 are pasted straight after the date condition. Each of
    ''' them must therefore be empty or begin with its own AND clause for the SQL to stay valid.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim strSQL As String
        Dim yy1, yy2 As Integer
        yy1 = Format(dpFromDate.Value, "yyyy")
        yy2 = Format(dpToDate.Value, "yyyy")
        yy1 = yy1 - 1
        yy2 = yy2 - 1
        ' The checked branch applies Office_Open to Opening and Office_com2 to gen_jn. The
        ' unchecked branch applies no office fragment to Opening and uses Office_com for gen_jn.
        If chk_kip.Checked = True Then

            ' Both report tables are emptied and reloaded from business and business_item. This
            ' way the line definitions are read fresh and no amounts from an earlier run survive.
            strSQL = "    delete RPT_business "
            Conn.Execute(strSQL)
            strSQL = "    delete RPT_business_item "
            Conn.Execute(strSQL)
            strSQL = " insert into  RPT_business (SF_id,SF_nm,SF_nm_E,grp) "
            strSQL = strSQL + "     SELECT  SF_id,SF_nm,SF_nm_E,grp  from   business   "
            Conn.Execute(strSQL)
            strSQL = "    delete RPT_business_item "
            Conn.Execute(strSQL)
            ' Copied item rows get lck=0, which marks them as detail rows. They are thrown away
            ' once their per-line summary rows (lck=1) have been inserted further down.
            strSQL = " insert into  RPT_business_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) "
            strSQL = strSQL + "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   business_item   "
            Conn.Execute(strSQL)
            ' This is an existence check. If any Opening row is dated inside the range, only those
            ' in-range rows are taken as opening amounts; otherwise every Opening row dated before
            ' the start date is used.
            strSQL = "SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "  " & Shr_Donnor & " " & Office_Open & "  "

            Call LoadRs(strSQL, RSC)
            If RSC.RecordCount > 0 Then
                ' The delete and insert are sent as one batch. This is the only place
                ' RPT_Barande_1 is cleared, so the journal inserts below append to it and must
                ' come after this step.
                strSQL = "    delete RPT_Barande_1 " & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) "
                strSQL = strSQL + "     SELECT  acc_code,amt_dr,amt_cr  from  Opening   " & " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & " " & Office_Open & " "

                Conn.Execute(strSQL)
            Else
                strSQL = "    delete RPT_Barande_1 " & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) "
                strSQL = strSQL + "     SELECT  acc_code,amt_dr,amt_cr  from  Opening   " & " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & " " & Office_Open & "  "
                Conn.Execute(strSQL)
            End If
            ' Journal figures are added on top of what the opening step stored. With journal rows
            ' in the range, period totals go to amt_dr/amt_cr and all rows before the start date
            ' go to the opening columns; with none, only the before-start totals are added.
            strSQL = "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & Office_com2 & "   "

            Call LoadRs(strSQL, RSC)
            If RSC.RecordCount > 0 Then
                strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) "
                ' Grouping by ac_code gives each account one period row here. The opening entries
                ' and the before-start sums become separate rows for the same account.
                strSQL = strSQL + " " & "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " & " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
                Conn.Execute(strSQL)

                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) "
                ' Every journal line dated before the start date is added to the opening columns,
                ' on top of the Opening amounts taken above.
                strSQL = strSQL + " " & "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "     " & Office_com2 & "    group by  ac_code   "
                Conn.Execute(strSQL)
            Else
                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) "
                strSQL = strSQL + " " & "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & Office_com2 & "      group by  ac_code   "
                Conn.Execute(strSQL)
            End If
            ' Each insert above fills only some columns and leaves the rest NULL. Without this
            ' zeroing, the per-account SUM below would return NULL for a column that is NULL in
            ' every row of that account, and the netting arithmetic would then produce NULL as
            ' well.
            strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
                    " update RPT_Barande_1 set amt_dr=0 where amt_dr is null    " & _
                     "update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & _
                           "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    " & _
                            "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(strSQL)
            strSQL = "  delete RPT_Barande  "
            Conn.Execute(strSQL)
            ' Collapses the several rows an account can have (opening entries, period sums,
            ' before-start sums) into one row per ac_code.
            strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
                     "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) " & _
                      "from RPT_Barande_1 group by ac_code"
            Conn.Execute(strSQL)

            ' Nets the opening onto one side. For example, open_amt_dr 500 and open_amt_cr 200
            ' become 300 and 0. The next update only matches rows whose debit is now 0, so 200 and
            ' 500 become 0 and 300, and equal sides end as 0 and 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")
            ' The closing balance is (opening + movement) netted onto the larger side, and the
            ' other closing column stays NULL until it is zeroed below. For example, open_amt_dr
            ' 300, amt_dr 100 and amt_cr 250 give close_amt_dr 150 and close_amt_cr 0. When both
            ' sides are equal, both updates match and both closing columns become 0.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
               "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
                   " update RPT_Barande set amt_dr=0 where amt_dr is null    " & _
                    "update RPT_Barande set amt_cr=0 where amt_cr is null  " & _
                          "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    " & _
                           "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(strSQL)
            ' Each item takes a figure for its ac_code according to chk and List_id. List_id 0
            ' takes the closing balance and List_id 1 the period movement; 'DR' and 'CR' take one
            ' side, while 'DR-CR' and 'CR-DR' take the signed difference. Items whose account has
            ' no RPT_Barande row, or whose chk is none of these four, keep Total_amt NULL.
            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR' and RPT_business_item.List_id=0   "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR' and RPT_business_item.List_id=0   "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR-CR'  and RPT_business_item.List_id=0 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR-DR'  and RPT_business_item.List_id=0    "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR-CR'  and RPT_business_item.List_id=1  "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR-DR'  and RPT_business_item.List_id=1  "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR'  and RPT_business_item.List_id=1  "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR'  and RPT_business_item.List_id=1  "
            Conn.Execute(strSQL)

            ' Total_amt2 gets the netted opening balance for every matched item, chosen by chk
            ' alone whatever its List_id.
            strSQL = "  update RPT_business_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR'    "
            Conn.Execute(strSQL)


            strSQL = "  update RPT_business_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR'    "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR-CR'    "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR-DR'     "
            Conn.Execute(strSQL)
            ' Adds one summary row with lck=1 per SF_id, kong and phk. SUM skips NULL Total_amt
            ' values, so a group whose items all stayed NULL sums to NULL. After the delete below,
            ' only these summary rows remain.
            strSQL = " insert into  RPT_business_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " & _
  "     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_business_item  group by  SF_id,kong,phk "
            Conn.Execute(strSQL)

            ' This delete must follow the summary insert, because that insert reads the lck=0
            ' rows.
            strSQL = "delete RPT_business_item where lck=0"
            Conn.Execute(strSQL)

            ' Copies the line totals onto the report lines. Lines without any item rows keep amt
            ' and open_amt NULL.
            strSQL = "  update RPT_business set amt=RPT_business_item.Total_amt  from RPT_business_item  where RPT_business.SF_id= RPT_business_item.SF_id   "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business set open_amt=RPT_business_item.Total_amt2  from RPT_business_item  where RPT_business.SF_id= RPT_business_item.SF_id   "
            Conn.Execute(strSQL)

            ' Adds the closing-or-movement figure to the opening figure, e.g. amt 150 and open_amt
            ' 300 give Total 450. A NULL in either operand leaves Total NULL.
            strSQL = "  update RPT_business set Total=amt+open_amt  "
            Conn.Execute(strSQL)

        Else


            ' The unchecked variant runs the same pipeline on the USD columns, and RPT_business
            ' receives only SF_id and SF_nm.
            strSQL = "    delete RPT_business "
            Conn.Execute(strSQL)
            strSQL = "    delete RPT_business_item "
            Conn.Execute(strSQL)
            strSQL = " insert into  RPT_business (SF_id,SF_nm) "
            strSQL = strSQL + "     SELECT  SF_id,SF_nm  from   business   "
            Conn.Execute(strSQL)
            strSQL = "    delete RPT_business_item "
            Conn.Execute(strSQL)
            strSQL = " insert into  RPT_business_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) "
            strSQL = strSQL + "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   business_item   "
            Conn.Execute(strSQL)
            ' Same existence check as in the checked branch, but the Opening filter here has no
            ' office fragment.
            strSQL = "SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "  " & Shr_Donnor & "   "
            Call LoadRs(strSQL, RSC)
            If RSC.RecordCount > 0 Then
                strSQL = "    delete RPT_Barande_1 " & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) "
                strSQL = strSQL + "     SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening   " & " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "  " & Shr_Donnor & ""
                Conn.Execute(strSQL)
            Else
                strSQL = "    delete RPT_Barande_1 " & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) "
                strSQL = strSQL + "     SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening   " & " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "  " & Shr_Donnor & ""
                Conn.Execute(strSQL)
            End If
            ' As above, when journal rows exist in the range, both period and before-start sums
            ' are added; otherwise only the before-start sums are.
            strSQL = "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "   " & Office_com & "  "
            Call LoadRs(strSQL, RSC)
            If RSC.RecordCount > 0 Then
                strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & Office_com & "     group by  ac_code   "
                Conn.Execute(strSQL)
                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'   " & shr_cuntry & "  " & Shr_Donnor & "    " & Office_com & "     group by  ac_code   "

                Conn.Execute(strSQL)
            Else
                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'   " & shr_cuntry & "  " & Shr_Donnor & "    " & Office_com & "    group by  ac_code   "

                Conn.Execute(strSQL)
            End If
            strSQL = "  update RPT_Barande set open_amt_dr=0  " & _
               "  update RPT_Barande set open_amt_cr=0  "
            Conn.Execute(strSQL)
            strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
                    " update RPT_Barande_1 set amt_dr=0 where amt_dr is null    " & _
                     "update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & _
                           "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    " & _
                            "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(strSQL)
            strSQL = "  delete RPT_Barande  "
            Conn.Execute(strSQL)
            strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
                     "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) " & _
                      "from RPT_Barande_1 group by ac_code"
            Conn.Execute(strSQL)


            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
              "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
                  " update RPT_Barande set amt_dr=0 where amt_dr is null    " & _
                   "update RPT_Barande set amt_cr=0 where amt_cr is null  " & _
                         "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    " & _
                          "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(strSQL)
            ' In this variant Total_amt is filled only for items flagged kong=1, with closing
            ' balance for List_id 0 and movement for List_id 1. Unlike the checked branch, 'DR'
            ' and 'CR' items with List_id 1 also receive a figure here.
            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR' and RPT_business_item.List_id=0 and RPT_business_item.kong=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR' and RPT_business_item.List_id=0 and RPT_business_item.kong=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR'  and RPT_business_item.List_id=1 and RPT_business_item.kong=1"
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR'  and RPT_business_item.List_id=1 and RPT_business_item.kong=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR-CR'  and RPT_business_item.List_id=0 and RPT_business_item.kong=1"
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR-DR'  and RPT_business_item.List_id=0  and RPT_business_item.kong=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR-CR'  and RPT_business_item.List_id=1 and RPT_business_item.kong=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR-DR'  and RPT_business_item.List_id=1  and RPT_business_item.kong=1 "
            Conn.Execute(strSQL)

            ' Total_amt2 follows exactly the same rules as Total_amt, but only for items flagged
            ' phk=1. It does not hold the opening, so an item flagged both kong and phk gets the
            ' same figure in both columns.
            strSQL = "  update RPT_business_item set Total_amt2=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR' and RPT_business_item.List_id=0 and RPT_business_item.phk=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt2=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR' and RPT_business_item.List_id=0 and RPT_business_item.phk=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt2=RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR'  and RPT_business_item.List_id=1 and RPT_business_item.phk=1"
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt2=RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR'  and RPT_business_item.List_id=1 and RPT_business_item.phk=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR-CR'  and RPT_business_item.List_id=0 and RPT_business_item.phk=1"
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR-DR'  and RPT_business_item.List_id=0  and RPT_business_item.phk=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR-CR'  and RPT_business_item.List_id=1 and RPT_business_item.phk=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR-DR'  and RPT_business_item.List_id=1  and RPT_business_item.phk=1 "
            Conn.Execute(strSQL)
            ' Same summary step as in the checked branch: one lck=1 row per SF_id, kong and phk,
            ' then the detail rows are dropped.
            strSQL = " insert into  RPT_business_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " & _
  "     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_business_item  group by  SF_id,kong,phk "
            Conn.Execute(strSQL)

            strSQL = "delete RPT_business_item where lck=0"
            Conn.Execute(strSQL)

            ' amt is taken from summary rows with kong=1 and amt2 from those with phk=1.
            strSQL = "  update RPT_business set amt=RPT_business_item.Total_amt  from RPT_business_item  where RPT_business.SF_id= RPT_business_item.SF_id  and RPT_business_item.kong=1 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_business set amt2=RPT_business_item.Total_amt2  from RPT_business_item  where RPT_business.SF_id= RPT_business_item.SF_id  and RPT_business_item.phk=1 "
            Conn.Execute(strSQL)

            ' Adds the two parts, e.g. amt 150 and amt2 40 give close_amt 190. A line missing
            ' either part ends with NULL close_amt.
            strSQL = "  update RPT_business set close_amt=amt+amt2  "
            Conn.Execute(strSQL)

        End If

        ' Both variants share the roll-up from here. Child rows are copied into RPT_business_sum
        ' under a truncated SF_id with lck=0, one summed row per key is added with lck=1, the
        ' children are deleted, and the sum is copied into the header. For example, children I.1.1
        ' and I.1.2 with amt 40 and 60 both get the key 'I.1.' and give amt 100 on line I.1.
        strSQL = " delete RPT_business_sum "

        Conn.Execute(strSQL)
        ' LEFT(SF_id,4)='I.1.' matches every id below I.1 at any depth. It does not match I.1
        ' itself (LEFT gives 'I.1') or I.10 (LEFT gives 'I.10').
        strSQL = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
       "  select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where LEFT (SF_id ,4)='I.1.'    "

        Conn.Execute(strSQL)
        ' All five amount columns are carried so the same roll-up serves both variants. Columns
        ' that the chosen variant left NULL simply stay NULL in the sums.
        strSQL = "   insert into  RPT_business_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
      "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_business_sum  group by SF_id   "

        Conn.Execute(strSQL)

        strSQL = " delete RPT_business_sum where lck=0 "

        Conn.Execute(strSQL)
        ' The update has no join on SF_id and relies on RPT_business_sum holding exactly one
        ' summed row. If no child rows matched, the table is empty and the header keeps whatever
        ' values the pipeline gave it.
        strSQL = "  update  RPT_business set RPT_business.amt= RPT_business_sum.amt ,RPT_business.amt2= RPT_business_sum.amt2 ,RPT_business.close_amt= RPT_business_sum.close_amt ,RPT_business.open_amt= RPT_business_sum.open_amt ,RPT_business.Total= RPT_business_sum.Total " & _
          " from  RPT_business_sum where RPT_business.SF_id='I.1'"

        Conn.Execute(strSQL)


        ' Same roll-up for the children of I.2.
        strSQL = " delete RPT_business_sum "

        Conn.Execute(strSQL)
        strSQL = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
       "  select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where LEFT (SF_id ,4)='I.2.'    "

        Conn.Execute(strSQL)
        strSQL = "   insert into  RPT_business_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
      "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_business_sum  group by SF_id   "

        Conn.Execute(strSQL)

        strSQL = " delete RPT_business_sum where lck=0 "

        Conn.Execute(strSQL)
        strSQL = "  update  RPT_business set RPT_business.amt= RPT_business_sum.amt ,RPT_business.amt2= RPT_business_sum.amt2 ,RPT_business.close_amt= RPT_business_sum.close_amt ,RPT_business.open_amt= RPT_business_sum.open_amt ,RPT_business.Total= RPT_business_sum.Total " & _
          " from  RPT_business_sum where RPT_business.SF_id='I.2'"

        Conn.Execute(strSQL)

        ' Same roll-up for the children of I.3.
        strSQL = " delete RPT_business_sum "

        Conn.Execute(strSQL)
        strSQL = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
       "  select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where LEFT (SF_id ,4)='I.3.'    "

        Conn.Execute(strSQL)
        strSQL = "   insert into  RPT_business_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
      "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_business_sum  group by SF_id   "

        Conn.Execute(strSQL)

        strSQL = " delete RPT_business_sum where lck=0 "

        Conn.Execute(strSQL)
        strSQL = "  update  RPT_business set RPT_business.amt= RPT_business_sum.amt ,RPT_business.amt2= RPT_business_sum.amt2 ,RPT_business.close_amt= RPT_business_sum.close_amt ,RPT_business.open_amt= RPT_business_sum.open_amt ,RPT_business.Total= RPT_business_sum.Total " & _
          " from  RPT_business_sum where RPT_business.SF_id='I.3'"

        Conn.Execute(strSQL)
        strSQL = " delete RPT_business_sum "

        Conn.Execute(strSQL)
        strSQL = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
       "  select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where SF_id='I.1'    "

        Conn.Execute(strSQL)

        strSQL = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
         "  select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where SF_id='I.2'    "

        Conn.Execute(strSQL)
        strSQL = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
         "  select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where SF_id='I.3'    "

        Conn.Execute(strSQL)
        strSQL = "   insert into  RPT_business_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
      "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_business_sum  group by SF_id   "

        Conn.Execute(strSQL)

        strSQL = " delete RPT_business_sum where lck=0 "

        Conn.Execute(strSQL)
        strSQL = "  update  RPT_business set RPT_business.amt= RPT_business_sum.amt ,RPT_business.amt2= RPT_business_sum.amt2 ,RPT_business.close_amt= RPT_business_sum.close_amt ,RPT_business.open_amt= RPT_business_sum.open_amt ,RPT_business.Total= RPT_business_sum.Total " & _
          " from  RPT_business_sum where RPT_business.SF_id='I'"

        Conn.Execute(strSQL)
        strSQL = " delete RPT_business_sum "

        Conn.Execute(strSQL)
        ' Unlike I, line II gathers every id starting 'II.' in a single level, with no
        ' intermediate headers.
        strSQL = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
       "  select LEFT (SF_id ,3) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where LEFT (SF_id ,3)='II.'    "

        Conn.Execute(strSQL)
        strSQL = "   insert into  RPT_business_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
      "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_business_sum  group by SF_id   "

        Conn.Execute(strSQL)

        strSQL = " delete RPT_business_sum where lck=0 "

        Conn.Execute(strSQL)
        strSQL = "  update  RPT_business set RPT_business.amt= RPT_business_sum.amt ,RPT_business.amt2= RPT_business_sum.amt2 ,RPT_business.close_amt= RPT_business_sum.close_amt ,RPT_business.open_amt= RPT_business_sum.open_amt ,RPT_business.Total= RPT_business_sum.Total " & _
          " from  RPT_business_sum where RPT_business.SF_id='II'"

        Conn.Execute(strSQL)

        strSQL = " delete RPT_business_sum "

        Conn.Execute(strSQL)
        ' Line III is built in the same single-level way from every id starting 'III.'.
        strSQL = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
       "  select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where LEFT (SF_id ,4)='III.'    "

        Conn.Execute(strSQL)
        strSQL = "   insert into  RPT_business_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
      "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_business_sum  group by SF_id   "

        Conn.Execute(strSQL)

        strSQL = " delete RPT_business_sum where lck=0 "

        Conn.Execute(strSQL)
        strSQL = "  update  RPT_business set RPT_business.amt= RPT_business_sum.amt ,RPT_business.amt2= RPT_business_sum.amt2 ,RPT_business.close_amt= RPT_business_sum.close_amt ,RPT_business.open_amt= RPT_business_sum.open_amt ,RPT_business.Total= RPT_business_sum.Total " & _
        " from  RPT_business_sum where RPT_business.SF_id='III'"

        Conn.Execute(strSQL)

    End Sub

End Class
