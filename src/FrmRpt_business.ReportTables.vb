' Builds the figures for a business-line report by emptying and refilling a chain of report tables
' through SQL batches sent over MDConnection.Conn. Account amounts flow from the Opening and
' gen_jn tables into the staging table RPT_Barande_1. They are then merged per account into
' RPT_Barande, matched to the item rules copied into RPT_business_item, and totalled per SF_id.
' The results are written onto the line rows copied into RPT_business. The chk_kip checkbox picks
' which amount columns and AllUser filter fragments are used, and how the two figures per line are
' combined. A shared tail then rolls child lines up into the parent rows I.1, I.2, I.3, I, II and
' III, using RPT_business_sum as scratch space, so the statements must run in the order written.
Partial Public Class FrmRpt_business
    Inherits System.Windows.Forms.Form
 
    ''' <summary>
    ''' Has no parameters or return value; its result is the contents of RPT_business after the
    ''' call. It reads the range from dpFromDate and dpToDate and the filter fragments from AllUser.
    ''' It reuses the RSC recordset only to test, through RecordCount, whether rows exist. Dates are
    ''' written into the SQL as quoted text in yyyy-MM-dd form, so date_work is compared against
    ''' that text.
    ''' </summary>
    Private Sub SUM_OPENSUPP()

        Dim sqlStringCom As String
        Dim FromYear As Integer = CInt(Format(dpFromDate.Value, "yyyy"))
        Dim ToYear As Integer = CInt(Format(dpToDate.Value, "yyyy"))
        FromYear = FromYear - 1
        ToYear = ToYear - 1


        ' Checked: amounts come from amt_dr/amt_cr, Total_amt holds closing or period figures,
        ' Total_amt2 holds opening figures, and the two are combined as Total. Unchecked: amounts
        ' come from amt_USD_dr/amt_USD_cr, Total_amt and Total_amt2 both hold current figures
        ' split by the kong and phk flags, and they are combined as close_amt.
        If chk_kip.Checked = True Then
            ' Both report tables are emptied first so rows from an earlier run cannot mix with
            ' this one.
            sqlStringCom = "    delete RPT_business "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "    delete RPT_business_item "
            MDConnection.Conn.Execute(sqlStringCom)

            ' RPT_business starts as a copy of the business line definitions; its amount columns
            ' are filled later by matching SF_id.
            sqlStringCom = " insert into  RPT_business (SF_id,SF_nm,SF_nm_E,grp) " & _
                                     "     SELECT  SF_id,SF_nm,SF_nm_E,grp  from   business   "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "    delete RPT_business_item "
            MDConnection.Conn.Execute(sqlStringCom)

            ' Each item ties a line (SF_id) to one account (AC_code), with the rule held in chk
            ' and List_id. lck is set to 0 to mark these as detail rows, which are replaced by lck
            ' 1 summary rows later in this branch.
            sqlStringCom = " insert into  RPT_business_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                                     "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   business_item   "
            MDConnection.Conn.Execute(sqlStringCom)


            ' If Opening has entries dated inside the chosen range, those entries are the opening
            ' balances; otherwise every Opening entry dated before the start date is used. The
            ' AllUser fragments are appended straight after the date condition, so each must be
            ' empty or begin with its own connector such as and.
            MDConnection.LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  ", RSC)
            If RSC.RecordCount > 0 Then

                ' RPT_Barande_1 is cleared only inside this batch, so it has to run before the
                ' gen_jn inserts below, which add to it. These rows fill only the opening columns,
                ' so amt_dr and amt_cr stay null until the zeroing pass.
                sqlStringCom = "    delete RPT_Barande_1 " & _
                               " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                               "     SELECT  acc_code,amt_dr,amt_cr  from  Opening    where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & " "
                MDConnection.Conn.Execute(sqlStringCom)
            Else
                sqlStringCom = "    delete RPT_Barande_1 " & _
             " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                    "     SELECT  acc_code,amt_dr,amt_cr  from  Opening    where  date_work < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  "
                MDConnection.Conn.Execute(sqlStringCom)
            End If
            ' Second existence check, this time on journal entries inside the range. The filter
            ' uses Office_com2 rather than the Office_Open fragment applied to Opening.
            MDConnection.LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)

            If RSC.RecordCount > 0 Then
                ' Period movement: journal debits and credits inside the range, summed per
                ' account, go into amt_dr/amt_cr.
                sqlStringCom = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                       " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(sqlStringCom)


                ' Journal entries before the start date are added as further opening amounts. An
                ' account's opening is therefore its Opening entries plus all earlier postings.
                sqlStringCom = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                 " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(sqlStringCom)

            Else
                ' With no postings in the range, only the earlier postings are loaded. Every
                ' account then shows zero movement and closes at its opening.
                sqlStringCom = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                    " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "      group by  ac_code   "
                MDConnection.Conn.Execute(sqlStringCom)
            End If
 
            ' Each staging row fills only one pair of columns and leaves the others null. Zeroing
            ' them here stops the per-account SUMs below from returning null for groups that hold
            ' only nulls, and stops later arithmetic from turning null.
            sqlStringCom = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   " & _
            "update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   " & _
            "update RPT_Barande_1 set amt_dr=0 where amt_dr is null    " & _
            "update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & _
            "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    " & _
            "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(sqlStringCom)

            ' Merges the staging rows into one row per account. Example: Opening dr 1000, earlier
            ' journal dr 200 and cr 50, and period dr 300 and cr 400 give open_amt_dr 1200,
            ' open_amt_cr 50, amt_dr 300 and amt_cr 400.
            sqlStringCom = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)   " & _
                           " select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(sqlStringCom)

            ' Nets the opening pair so that at most one side is non-zero. With 1200 and 50, the
            ' first update gives open_amt_dr 1150 and open_amt_cr 0. A row the first update
            ' already handled matches the second only when both sides are 0, and it stays 0. Equal
            ' sides both end at 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

            ' The closing balance goes to whichever side is larger. Continuing the example,
            ' 1150+300 = 1450 against 0+400 gives close_amt_dr 1050. The other close column is not
            ' set by these updates, and on a tie both become 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


            ' close_amt_dr and close_amt_cr are not in the insert column list, so the side not
            ' chosen above stays null unless the table supplies a default. Zeroing it here lets
            ' the DR-CR and CR-DR differences below produce numbers.
            sqlStringCom = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   " & _
            "update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   " & _
            "update RPT_Barande set amt_dr=0 where amt_dr is null    " & _
            "update RPT_Barande set amt_cr=0 where amt_cr is null  " & _
            "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    " & _
            "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(sqlStringCom)

            ' Fills Total_amt for each item from its account's RPT_Barande row. List_id 0 takes
            ' closing balances, and chk picks the side: DR, CR, DR-CR or CR-DR. With close_amt_dr
            ' 1050 and close_amt_cr 0, an item gets 1050 for DR, 0 for CR, 1050 for DR-CR and
            ' -1050 for CR-DR. Items whose account has no RPT_Barande row keep a null Total_amt.
            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  " & _
                             "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR' and RPT_business_item.List_id=0   "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  " & _
                             "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR' and RPT_business_item.List_id=0   "
            MDConnection.Conn.Execute(sqlStringCom)


            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  " & _
                            "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR-CR'  and RPT_business_item.List_id=0 "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  " & _
                            "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR-DR'  and RPT_business_item.List_id=0    "
            MDConnection.Conn.Execute(sqlStringCom)

            ' List_id 1 items use only amt_dr and amt_cr, the movement inside the range. With 300
            ' and 400, a DR-CR item gets -100 and a CR-DR item gets 100.
            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  " & _
                      "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR-CR'  and RPT_business_item.List_id=1  "
            MDConnection.Conn.Execute(sqlStringCom)
            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  " & _
                      "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR-DR'  and RPT_business_item.List_id=1  "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  " & _
                      "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR'  and RPT_business_item.List_id=1  "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  " & _
                      "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR'  and RPT_business_item.List_id=1  "
            MDConnection.Conn.Execute(sqlStringCom)

            ' Total_amt2 holds the netted opening balance. Unlike Total_amt, it is set for items
            ' of either List_id.
            sqlStringCom = "  update RPT_business_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  " & _
                                 "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR'    "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  " & _
                                 "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR'    "
            MDConnection.Conn.Execute(sqlStringCom)

            ' After netting only one opening side is non-zero, so an opening of 1150 on the debit
            ' side gives DR-CR 1150 and CR-DR -1150.
            sqlStringCom = "  update RPT_business_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  " & _
                          "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR-CR'    "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  " & _
                          "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR-DR'     "
            MDConnection.Conn.Execute(sqlStringCom)


            ' Adds one summary row, with lck 1, for each SF_id, kong and phk combination, holding
            ' the summed totals. SUM skips items left null, and a group whose items are all null
            ' gets null.
            sqlStringCom = " insert into  RPT_business_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " & _
                                     "     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_business_item  group by  SF_id,kong,phk "
            MDConnection.Conn.Execute(sqlStringCom)


            ' Removes the detail rows, so from here on RPT_business_item holds only the lck 1
            ' summaries.
            sqlStringCom = "delete RPT_business_item where lck=0"
            MDConnection.Conn.Execute(sqlStringCom)

            ' Copies the summary totals onto RPT_business by SF_id. Lines with no items keep amt
            ' and open_amt null.
            sqlStringCom = "  update RPT_business set amt=RPT_business_item.Total_amt  from RPT_business_item  " & _
                           "where RPT_business.SF_id= RPT_business_item.SF_id   "
            MDConnection.Conn.Execute(sqlStringCom)
            sqlStringCom = "  update RPT_business set open_amt=RPT_business_item.Total_amt2  from RPT_business_item  " & _
                          "where RPT_business.SF_id= RPT_business_item.SF_id   "
            MDConnection.Conn.Execute(sqlStringCom)
            ' Total is the current amount plus the opening amount. Where either part is null, the
            ' sum is null as well.
            sqlStringCom = "  update RPT_business set Total=amt+open_amt  "
            MDConnection.Conn.Execute(sqlStringCom)
        Else
            ' Same rebuild as the checked branch, but only SF_id and SF_nm are copied into
            ' RPT_business.
            sqlStringCom = "    delete RPT_business "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "    delete RPT_business_item "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = " insert into  RPT_business (SF_id,SF_nm) " & _
                                     "     SELECT  SF_id,SF_nm  from   business   "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "    delete RPT_business_item "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = " insert into  RPT_business_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                                     "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   business_item   "
            MDConnection.Conn.Execute(sqlStringCom)

            ' Same Opening existence check, but without the Office_Open fragment; the amounts
            ' loaded below come from the USD columns.
            MDConnection.LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   ", RSC)
            If RSC.RecordCount > 0 Then

                sqlStringCom = "    delete RPT_Barande_1 " & _
               " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                      "     SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening    where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & ""
                MDConnection.Conn.Execute(sqlStringCom)
            Else
                sqlStringCom = "    delete RPT_Barande_1 " & _
              " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                     "     SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening    where  date_work < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & ""
                MDConnection.Conn.Execute(sqlStringCom)
            End If
            ' The journal check and the loads that follow use the Office_com fragment.
            sqlStringCom = "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "   " & AllUser.Office_com & "  "
            MDConnection.LoadRs(sqlStringCom, RSC)
            If RSC.RecordCount > 0 Then
                ' Same period and prior-posting loads as the checked branch, taken from the USD
                ' columns.
                sqlStringCom = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                       " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     group by  ac_code   "
                MDConnection.Conn.Execute(sqlStringCom)
                sqlStringCom = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                       " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'   " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     group by  ac_code   "
                MDConnection.Conn.Execute(sqlStringCom)

            Else
                sqlStringCom = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                             " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'   " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "    group by  ac_code   "
                MDConnection.Conn.Execute(sqlStringCom)
            End If
            sqlStringCom = "  update RPT_Barande set open_amt_dr=0    " & _
               "update RPT_Barande set open_amt_cr=0  "
            MDConnection.Conn.Execute(sqlStringCom)

            ' Same null-to-zero pass on the staging rows, needed for the same reason before the
            ' per-account SUMs.
            sqlStringCom = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   " & _
            "update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   " & _
            "update RPT_Barande_1 set amt_dr=0 where amt_dr is null    " & _
            "update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & _
            "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    " & _
            "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)   " & _
                           " select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(sqlStringCom)

            ' Netting and closing follow the same rules as the checked branch, here applied to the
            ' USD figures.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
 
            sqlStringCom = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   " & _
            "update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   " & _
            "update RPT_Barande set amt_dr=0 where amt_dr is null    " & _
            "update RPT_Barande set amt_cr=0 where amt_cr is null  " & _
            "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    " & _
            "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(sqlStringCom)

            ' In this branch only items flagged kong=1 receive Total_amt. List_id 0 takes the
            ' closing balance and List_id 1 the period movement, with chk choosing the side as
            ' before. Items without the flag keep Total_amt null.
            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  " & _
                             "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR' and RPT_business_item.List_id=0 and RPT_business_item.kong=1 "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  " & _
                             "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR' and RPT_business_item.List_id=0 and RPT_business_item.kong=1 "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.amt_Dr from RPT_Barande  " & _
                     "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR'  and RPT_business_item.List_id=1 and RPT_business_item.kong=1"
            MDConnection.Conn.Execute(sqlStringCom)


            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.amt_cr from RPT_Barande  " & _
                      "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR'  and RPT_business_item.List_id=1 and RPT_business_item.kong=1 "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  " & _
                            "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR-CR'  and RPT_business_item.List_id=0 and RPT_business_item.kong=1"
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  " & _
                            "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR-DR'  and RPT_business_item.List_id=0  and RPT_business_item.kong=1 "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  " & _
                      "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR-CR'  and RPT_business_item.List_id=1 and RPT_business_item.kong=1 "
            MDConnection.Conn.Execute(sqlStringCom)
            sqlStringCom = "  update RPT_business_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  " & _
                      "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR-DR'  and RPT_business_item.List_id=1  and RPT_business_item.kong=1 "
            MDConnection.Conn.Execute(sqlStringCom)

            'phak
            sqlStringCom = "  update RPT_business_item set Total_amt2=RPT_Barande.close_amt_dr from RPT_Barande  " & _
                             "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR' and RPT_business_item.List_id=0 and RPT_business_item.phk=1 "
            ' Items flagged phk=1 get the same figures in Total_amt2, so an item carrying both
            ' flags holds the same amount in both columns. This branch never uses the opening
            ' balance as a separate figure; it enters only through the closing balance.
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt2=RPT_Barande.close_amt_cr from RPT_Barande  " & _
                             "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR' and RPT_business_item.List_id=0 and RPT_business_item.phk=1 "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt2=RPT_Barande.amt_Dr from RPT_Barande  " & _
                     "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR'  and RPT_business_item.List_id=1 and RPT_business_item.phk=1"
            MDConnection.Conn.Execute(sqlStringCom)


            sqlStringCom = "  update RPT_business_item set Total_amt2=RPT_Barande.amt_cr from RPT_Barande  " & _
                      "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR'  and RPT_business_item.List_id=1 and RPT_business_item.phk=1 "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  " & _
                            "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR-CR'  and RPT_business_item.List_id=0 and RPT_business_item.phk=1"
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  " & _
                            "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR-DR'  and RPT_business_item.List_id=0  and RPT_business_item.phk=1 "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  " & _
                      "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='DR-CR'  and RPT_business_item.List_id=1 and RPT_business_item.phk=1 "
            MDConnection.Conn.Execute(sqlStringCom)
            sqlStringCom = "  update RPT_business_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  " & _
                      "where RPT_Barande.ac_code= RPT_business_item.ac_code and RPT_business_item.chk='CR-DR'  and RPT_business_item.List_id=1  and RPT_business_item.phk=1 "
            MDConnection.Conn.Execute(sqlStringCom)


            ' Summaries per SF_id, kong and phk, as in the checked branch. Keeping kong and phk in
            ' the grouping lets the updates below take amt from the kong row and amt2 from the phk
            ' row.
            sqlStringCom = " insert into  RPT_business_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " & _
                                    "     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_business_item  group by  SF_id,kong,phk "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "delete RPT_business_item where lck=0"
            MDConnection.Conn.Execute(sqlStringCom)

            ' amt comes from the line's kong=1 summary row and amt2 from its phk=1 summary row.
            sqlStringCom = "  update RPT_business set amt=RPT_business_item.Total_amt  from RPT_business_item  " & _
                           "where RPT_business.SF_id= RPT_business_item.SF_id  and RPT_business_item.kong=1 "
            MDConnection.Conn.Execute(sqlStringCom)

            sqlStringCom = "  update RPT_business set amt2=RPT_business_item.Total_amt2  from RPT_business_item  " & _
                          "where RPT_business.SF_id= RPT_business_item.SF_id  and RPT_business_item.phk=1 "
            MDConnection.Conn.Execute(sqlStringCom)

            ' close_amt is the sum of both parts. It is null when either part is null.
            sqlStringCom = "  update RPT_business set close_amt=amt+amt2  "
            MDConnection.Conn.Execute(sqlStringCom)
        End If

        ' Shared by both branches. Each parent row is rolled up the same way: clear
        ' RPT_business_sum and copy matching child rows under a shortened SF_id with lck 0. Then
        ' add one lck 1 row per SF_id with the column sums, delete the lck 0 rows, and copy the
        ' remaining sums onto the parent.
        sqlStringCom = " delete RPT_business_sum "
        MDConnection.Conn.Execute(sqlStringCom)

        ' LEFT(SF_id,4)='I.1.' matches rows such as I.1.1 and I.1.2, and deeper ids with the same
        ' prefix. It does not match I.1 itself, whose first four characters are only I.1. Every
        ' matched row takes the key I.1., so the grouping below yields a single row.
        sqlStringCom = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                        "  select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where LEFT (SF_id ,4)='I.1.'    "
        MDConnection.Conn.Execute(sqlStringCom)

        ' Columns the active branch never fills, such as amt2 when chk_kip is checked, sum to null
        ' here and are copied to the parent as null.
        sqlStringCom = "   insert into  RPT_business_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                        "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_business_sum  group by SF_id   "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = " delete RPT_business_sum where lck=0 "
        MDConnection.Conn.Execute(sqlStringCom)

        ' The update has no join condition, so the parent takes the values of whatever row
        ' RPT_business_sum holds. At this point that is the single I.1. row. If no I.1. children
        ' exist the table is empty and I.1 is left unchanged.
        sqlStringCom = "  update  RPT_business set RPT_business.amt= RPT_business_sum.amt ,RPT_business.amt2= RPT_business_sum.amt2 ,RPT_business.close_amt= RPT_business_sum.close_amt ,RPT_business.open_amt= RPT_business_sum.open_amt ,RPT_business.Total= RPT_business_sum.Total  from  RPT_business_sum where RPT_business.SF_id='I.1'"
        MDConnection.Conn.Execute(sqlStringCom)


        ' Same roll-up for the children of I.2.
        sqlStringCom = " delete RPT_business_sum "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                        "  select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where LEFT (SF_id ,4)='I.2.'    "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = "   insert into  RPT_business_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                        "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_business_sum  group by SF_id   "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = " delete RPT_business_sum where lck=0 "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = "  update  RPT_business set RPT_business.amt= RPT_business_sum.amt ,RPT_business.amt2= RPT_business_sum.amt2 ,RPT_business.close_amt= RPT_business_sum.close_amt ,RPT_business.open_amt= RPT_business_sum.open_amt ,RPT_business.Total= RPT_business_sum.Total  from  RPT_business_sum where RPT_business.SF_id='I.2'"
        MDConnection.Conn.Execute(sqlStringCom)

        ' Same roll-up for the children of I.3.
        sqlStringCom = " delete RPT_business_sum "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                        "  select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where LEFT (SF_id ,4)='I.3.'    "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = "   insert into  RPT_business_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                        "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_business_sum  group by SF_id   "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = " delete RPT_business_sum where lck=0 "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = "  update  RPT_business set RPT_business.amt= RPT_business_sum.amt ,RPT_business.amt2= RPT_business_sum.amt2 ,RPT_business.close_amt= RPT_business_sum.close_amt ,RPT_business.open_amt= RPT_business_sum.open_amt ,RPT_business.Total= RPT_business_sum.Total  from  RPT_business_sum where RPT_business.SF_id='I.3'"
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = " delete RPT_business_sum "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                        "  select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where SF_id='I.1'    "
        MDConnection.Conn.Execute(sqlStringCom)
        sqlStringCom = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                        "  select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where SF_id='I.2'    "
        MDConnection.Conn.Execute(sqlStringCom)
        sqlStringCom = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                        "  select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where SF_id='I.3'    "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = "   insert into  RPT_business_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                        "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_business_sum  group by SF_id   "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = " delete RPT_business_sum where lck=0 "
        MDConnection.Conn.Execute(sqlStringCom)

        ' Writes the I. sum onto the row whose SF_id is I.
        sqlStringCom = "  update  RPT_business set RPT_business.amt= RPT_business_sum.amt ,RPT_business.amt2= RPT_business_sum.amt2 ,RPT_business.close_amt= RPT_business_sum.close_amt ,RPT_business.open_amt= RPT_business_sum.open_amt ,RPT_business.Total= RPT_business_sum.Total  from  RPT_business_sum where RPT_business.SF_id='I'"
        MDConnection.Conn.Execute(sqlStringCom)


        sqlStringCom = " delete RPT_business_sum "
        MDConnection.Conn.Execute(sqlStringCom)

        ' The three-character prefix II. takes every row whose id begins with II., such as II.1 or
        ' II.2.1. Rows of III are excluded because LEFT('III.1',3) is III. II is summed directly
        ' from these rows, with no intermediate level.
        sqlStringCom = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                        "  select LEFT (SF_id ,3) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where LEFT (SF_id ,3)='II.'    "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = "   insert into  RPT_business_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                        "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_business_sum  group by SF_id   "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = " delete RPT_business_sum where lck=0 "
        MDConnection.Conn.Execute(sqlStringCom)

        ' As with the other parents, II keeps its previous values when no row begins with II.
        sqlStringCom = "  update  RPT_business set RPT_business.amt= RPT_business_sum.amt ,RPT_business.amt2= RPT_business_sum.amt2 ,RPT_business.close_amt= RPT_business_sum.close_amt ,RPT_business.open_amt= RPT_business_sum.open_amt ,RPT_business.Total= RPT_business_sum.Total  from  RPT_business_sum where RPT_business.SF_id='II'"
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = " delete RPT_business_sum "
        MDConnection.Conn.Execute(sqlStringCom)
        ' Same roll-up for III using the four-character prefix III., which leaves the row III
        ' itself out of its own sum.
        sqlStringCom = "   insert into  RPT_business_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                        "  select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_business where LEFT (SF_id ,4)='III.'    "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = "   insert into  RPT_business_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck) " & _
                        "  select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_business_sum  group by SF_id   "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = " delete RPT_business_sum where lck=0 "
        MDConnection.Conn.Execute(sqlStringCom)

        sqlStringCom = "  update  RPT_business set RPT_business.amt= RPT_business_sum.amt ,RPT_business.amt2= RPT_business_sum.amt2 ,RPT_business.close_amt= RPT_business_sum.close_amt ,RPT_business.open_amt= RPT_business_sum.open_amt ,RPT_business.Total= RPT_business_sum.Total  from  RPT_business_sum where RPT_business.SF_id='III'"
        MDConnection.Conn.Execute(sqlStringCom)

    End Sub

 
End Class
