' Builds the accounts-payable report tables by running a fixed sequence of SQL statements over the
' shared MDConnection. Two checkboxes pick the source tables. With chk_kip and CheckBox5 checked,
' categories come from Acc_payable and items from Acc_payable_Item_item. With chk_kip alone, items
' come from Acc_payable_item. Otherwise both come from In_come_by_cat and In_come_by_cat_item.
' Each path clears and refills RPT_In_come_by_cat and RPT_In_come_by_cat_item, then prices items
' from per-account balances in RPT_Barande, which the first two paths get from Barrance and the
' third builds itself from Opening and gen_jn via RPT_Barande_1. Statements must keep their order,
' because each reads totals written by earlier ones.
Imports ADODB

Partial Public Class FrmRpt_Acc_payable
    Inherits Form

    ''' <summary>
    ''' Has no parameters or return value; its whole result is the contents of the RPT_ tables,
    ''' which it wipes and rebuilds on every call. Dates come from dpFromDate and dpToDate, and
    ''' AllUser supplies SQL filter fragments that are appended to the where clauses.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim SQLb As String
        Dim Yrstart As Integer
        Dim Yrend As Integer
        ' Format yields the four-digit year as text, which is implicitly converted to Integer; the
        ' next lines step both years back by one, so a from date in 2024 gives Yrstart 2023.
        Yrstart = Format(dpFromDate.Value, "yyyy")
        Yrend = Format(dpToDate.Value, "yyyy")
        Yrstart = Yrstart - 1
        Yrend = Yrend - 1
        ' chk_kip chooses between the Acc_payable sources, priced by Barrance, and the
        ' In_come_by_cat sources, priced by balances built inline in the Else part.
        If chk_kip.Checked Then
            ' Only this path omits the roll-up: the item rows stay at account level and
            ' RPT_In_come_by_cat gets no amounts.
            If CheckBox5.Checked Then
                SQLb = "    delete RPT_In_come_by_cat "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(SQLb)
                ' Only SF_id, names and grp are copied; the no column is not, so rows here never
                ' carry the numbering that the sibling path relies on.
                SQLb = " insert into  RPT_In_come_by_cat (SF_id,SF_nm,SF_nm_E,grp)      SELECT  SF_id,SF_nm,SF_nm_E,grp  from   Acc_payable   "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(SQLb)
                ' lck is forced to 0 on every copied detail row; nothing in this path later
                ' inserts lck=1 rows.
                SQLb = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from  Acc_payable_Item_item   "
                MDConnection.Conn.Execute(SQLb)
                ' Runs after the item rows exist and before every statement that joins RPT_Barande
                ' on ac_code.
                Barrance()
                ' The T-SQL UPDATE ... FROM join matches each item to its account's balance row;
                ' chk picks which side (DR, CR, DR-CR or CR-DR) goes into Total_amt. List_id 0
                ' takes the closing balance, for example close_amt_dr 400 and close_amt_cr 0 with
                ' chk 'CR-DR' gives -400.
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0   "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0   "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0    "
                MDConnection.Conn.Execute(SQLb)
                ' List_id 1 takes the period movement instead of the closing balance. An item
                ' whose chk is none of the four codes, or whose account has no RPT_Barande row,
                ' keeps whatever Total_amt the insert left.
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(SQLb)
                ' Total_amt2 takes the opening balance for every List_id, with the same four chk
                ' choices as Total_amt.
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'    "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'    "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'    "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'     "
                MDConnection.Conn.Execute(SQLb)
            Else
                SQLb = "    delete RPT_In_come_by_cat "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(SQLb)
                ' Also copies no, because the no='I.', 'II.' and 'III.' lookups further down need
                ' it.
                SQLb = " insert into  RPT_In_come_by_cat (SF_id,no,SF_nm,SF_nm_E,grp)      SELECT  SF_id,no,SF_nm,SF_nm_E,grp  from   Acc_payable   "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(SQLb)
                SQLb = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   Acc_payable_item   "
                MDConnection.Conn.Execute(SQLb)
                ' Same pricing as the other checked path: Total_amt comes from closing or period
                ' figures by List_id, and Total_amt2 from opening figures.
                Barrance()
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0   "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0   "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0    "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(SQLb)

                SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'    "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'    "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'    "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'     "
                MDConnection.Conn.Execute(SQLb)

                ' Roll-up: adds one lck=1 row per SF_id, kong and phk holding the sums of the
                ' detail rows. Its ac_code, chk and List_id are left unset, which keeps it out of
                ' the per-account updates.
                SQLb = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)      SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_cat_item  group by  SF_id,kong,phk "
                MDConnection.Conn.Execute(SQLb)
                ' Removes the detail rows, leaving only the summaries. This delete must follow the
                ' insert; run earlier, it would leave nothing to sum.
                SQLb = "delete RPT_In_come_by_cat_item where lck=0"
                MDConnection.Conn.Execute(SQLb)
                ' Adds up every summary row of a category regardless of kong and phk. A category
                ' with no items gets a null sum, which the next null-to-zero batch turns into 0.
                SQLb = "  update RPT_In_come_by_cat set amt=(select sum(RPT_In_come_by_cat_item.Total_amt)  from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id)   "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat set open_amt=(select sum(RPT_In_come_by_cat_item.Total_amt2)  from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id)   "
                MDConnection.Conn.Execute(SQLb)
                ' Several UPDATE statements are sent as one batch in a single Execute call; they
                ' zero the nulls so the additions below don't yield null.
                SQLb = "  update RPT_In_come_by_cat set Total = 0  where Total is null       update RPT_In_come_by_cat set amt = 0  where amt is null       update RPT_In_come_by_cat set amt2 = 0  where amt2 is null       update RPT_In_come_by_cat set open_amt = 0  where open_amt is null       update RPT_In_come_by_cat set close_amt = 0  where close_amt is null     "
                MDConnection.Conn.Execute(SQLb)
                ' Total per category is period plus opening, e.g. amt 150 and open_amt 20 give
                ' 220.
                SQLb = "  update RPT_In_come_by_cat set Total=amt+open_amt  "
                MDConnection.Conn.Execute(SQLb)

                SQLb = "  delete RPT_In_come_by_detail_Grp "
                MDConnection.Conn.Execute(SQLb)
                ' Groups categories by the first two characters of sf_id, so '02', '02.01' and
                ' '02.02' all fall in group '02'. The group sum includes the header row's own
                ' value.
                SQLb = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt)       select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  from RPT_In_come_by_cat group by LEFT(sf_id,2) "
                MDConnection.Conn.Execute(SQLb)
                ' Only rows marked Grp='Grp' are overwritten with their group total. For example,
                ' header '02' at 0 with '02.01' at 100 and '02.02' at 50 ends with amt 150.
                SQLb = "  update RPT_In_come_by_cat set Total =RPT_In_come_by_detail_Grp .Total from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat set amt =RPT_In_come_by_detail_Grp .amt from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat set open_amt =RPT_In_come_by_detail_Grp .open_amt from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(SQLb)
                ' Repeated because categories whose prefix matched no group could have been left
                ' null by the group updates.
                SQLb = "  update RPT_In_come_by_cat set Total = 0  where Total is null       update RPT_In_come_by_cat set amt = 0  where amt is null       update RPT_In_come_by_cat set amt2 = 0  where amt2 is null       update RPT_In_come_by_cat set open_amt = 0  where open_amt is null       update RPT_In_come_by_cat set close_amt = 0  where close_amt is null     "
                MDConnection.Conn.Execute(SQLb)

                ' Copies the totals of the row numbered 'I.' into category '04.02' through a
                ' self-join. If no row has that number, '04.02' is left unchanged; the next two
                ' statements do the same for 'II.' into '04.03' and 'III.' into '04.04'.
                SQLb = " update y  set amt = x.amt,open_amt  = x.open_amt ,Total= x.Total   from RPT_In_come_by_cat as x , RPT_In_come_by_cat as y where   x.no ='I.' and  y.SF_id ='04.02' "
                MDConnection.Conn.Execute(SQLb)
                SQLb = " update y  set amt = x.amt,open_amt  = x.open_amt ,Total= x.Total   from RPT_In_come_by_cat as x , RPT_In_come_by_cat as y where   x.no ='II.' and  y.SF_id ='04.03' "
                MDConnection.Conn.Execute(SQLb)
                SQLb = " update y  set amt = x.amt,open_amt  = x.open_amt ,Total= x.Total   from RPT_In_come_by_cat as x , RPT_In_come_by_cat as y where   x.no ='III.' and  y.SF_id ='04.04' "
                MDConnection.Conn.Execute(SQLb)

                ' Category '04' becomes the sum of the three rows just filled. This must run after
                ' the copies above, or it would add up stale values.
                SQLb = "  update RPT_In_come_by_cat set amt = (select sum(amt) from RPT_In_come_by_cat  where SF_id ='04.02'  or SF_id ='04.03' or SF_id ='04.04') where SF_id ='04' "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat set open_amt = (select sum(open_amt) from RPT_In_come_by_cat  where SF_id ='04.02'  or SF_id ='04.03' or SF_id ='04.04') where SF_id ='04' "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_cat set Total = (select sum(Total) from RPT_In_come_by_cat  where SF_id ='04.02'  or SF_id ='04.03' or SF_id ='04.04') where SF_id ='04' "
                MDConnection.Conn.Execute(SQLb)

                ' RPT_In_come_by_detail_Cal is a scratch table used to combine categories '02' and
                ' '03' into one computed row.
                SQLb = "  delete RPT_In_come_by_detail_Cal "
                MDConnection.Conn.Execute(SQLb)
                ' Category '02' goes in as amt1/open_amt1 and '03' as amt2/open_amt2, each as its
                ' own lck=0 row with the other pair null.
                SQLb = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)       select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_cat where  sf_id='02' "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)       select  (sf_id) ,(amt), (open_amt),0  from rpt_In_come_by_cat where  sf_id='03' "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_detail_Cal set amt1=0 where amt1 is null  "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_detail_Cal set amt2=0 where amt2 is null  "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_detail_Cal set open_amt1=0 where open_amt1 is null  "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update RPT_In_come_by_detail_Cal set open_amt2=0 where open_amt2 is null  "
                MDConnection.Conn.Execute(SQLb)
                ' Sums the two rows into a single lck=1 row keyed '01'. The null-to-zero step
                ' above keeps each sum from depending on which row lacked a column.
                SQLb = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)       select '01' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
                MDConnection.Conn.Execute(SQLb)
                ' After this, '01' is the only row left, so only Cal categories whose sf_id starts
                ' with '01' get values below.
                SQLb = "  delete RPT_In_come_by_detail_Cal where lck=0 "
                MDConnection.Conn.Execute(SQLb)
                ' Example: '02' with amt 150 and open 20, plus '03' with amt 40 and open 10, gives
                ' amt 190, open_amt 30 and then Total 220.
                SQLb = "  update  RPT_In_come_by_detail_Cal set amt = amt1+ amt2 ,open_amt= open_amt1+open_amt2 "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
                MDConnection.Conn.Execute(SQLb)
                ' Writes the combined figures into categories marked Grp='Cal' whose two-character
                ' prefix matches '01'.
                SQLb = "  update rpt_In_come_by_cat set Total =RPT_In_come_by_detail_Cal.Total from RPT_In_come_by_detail_Cal   where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and rpt_In_come_by_cat.Grp='Cal' "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update rpt_In_come_by_cat set amt =RPT_In_come_by_detail_Cal .amt from RPT_In_come_by_detail_Cal   where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and rpt_In_come_by_cat.Grp='Cal' "
                MDConnection.Conn.Execute(SQLb)
                SQLb = "  update rpt_In_come_by_cat set open_amt =RPT_In_come_by_detail_Cal .open_amt from RPT_In_come_by_detail_Cal   where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and rpt_In_come_by_cat.Grp='Cal' "
                MDConnection.Conn.Execute(SQLb)
            End If
        Else
            ' The path without chk_kip builds its balances inline instead of calling Barrance, and
            ' it fills amt, amt2 and close_amt rather than amt and open_amt.
            SQLb = "    delete RPT_In_come_by_cat "
            MDConnection.Conn.Execute(SQLb)
            SQLb = "    delete RPT_In_come_by_cat_item "
            MDConnection.Conn.Execute(SQLb)
            SQLb = " insert into  RPT_In_come_by_cat (SF_id,SF_nm)      SELECT  SF_id,SF_nm  from   In_come_by_cat   "
            MDConnection.Conn.Execute(SQLb)
            SQLb = "    delete RPT_In_come_by_cat_item "
            MDConnection.Conn.Execute(SQLb)
            SQLb = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_cat_item   "
            MDConnection.Conn.Execute(SQLb)

            ' Opening rows are filtered by the date range plus the department and donor fragments
            ' from AllUser. The gen_jn queries below use the country, donor and office fragments
            ' instead.
            MDConnection.LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   ", RSC)
            If RSC.RecordCount > 0 Then
                ' Clearing RPT_Barande_1 and loading opening balances happen in this one batch, so
                ' the staging table is reset only when Opening has rows in the range.
                SQLb = "    delete RPT_Barande_1  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & ""
                MDConnection.Conn.Execute(SQLb)
            End If
            ' Checks whether the journal has any entries in the range, to decide whether period
            ' sums need to be staged.
            SQLb = "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "   " & AllUser.Office_com & "  "
            MDConnection.LoadRs(SQLb, RSC)
            If RSC.RecordCount > 0 Then
                ' Stages the period debit and credit sums per ac_code for dates from dpFromDate to
                ' dpToDate.
                SQLb = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     group by  ac_code   "
                MDConnection.Conn.Execute(SQLb)
                ' Opening for the journal is everything earlier in the same calendar year as the
                ' from date. For example, a range starting 2023-03-01 takes the January and
                ' February entries.
                SQLb = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     group by  ac_code   "
                MDConnection.Conn.Execute(SQLb)
            Else
                ' With no entries in the range, only the year-to-date opening part is staged, so
                ' amt_dr and amt_cr stay null until zeroed below.
                SQLb = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "    group by  ac_code   "
                MDConnection.Conn.Execute(SQLb)
            End If
            SQLb = "  update RPT_Barande set open_amt_dr=0    update RPT_Barande set open_amt_cr=0  "
            MDConnection.Conn.Execute(SQLb)
            ' Zeroes nulls in the staging rows. Opening-only rows and period-only rows each leave
            ' the other pair null.
            SQLb = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(SQLb)
            ' RPT_Barande is rebuilt from scratch: the staged rows are grouped so each account has
            ' exactly one balance row.
            SQLb = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(SQLb)
            SQLb = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)    select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(SQLb)
            ' Nets the opening to one side. Dr 500 and cr 200 become dr 300, cr 0. T-SQL evaluates
            ' each SET expression on the pre-update values, so zeroing cr in the same statement
            ' does not change the dr result.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            ' Covers the credit-heavy case: dr 200 and cr 500 become cr 300, dr 0. Rows already
            ' netted by the previous statement have cr 0, so this leaves them as they are, apart
            ' from an all-zero row.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")
            ' Closing goes to whichever side is larger. For example, open dr 300 plus amt dr 100
            ' against amt cr 250 gives close_amt_dr 150, and close_amt_cr is left unset for the
            ' next statement.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' Fills the closing side that the two statements above did not set, so it reads 0
            ' instead of null.
            SQLb = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(SQLb)
            ' For items flagged kong=1, Total_amt takes the closing balance (List_id 0) or the
            ' period movement (List_id 1), with the side chosen by chk. Unlike the other paths, no
            ' opening-only value is used.
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(SQLb)
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(SQLb)
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1"
            MDConnection.Conn.Execute(SQLb)
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(SQLb)
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1"
            MDConnection.Conn.Execute(SQLb)
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(SQLb)
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(SQLb)
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(SQLb)
            ' The same mapping, applied to items flagged phk=1, fills Total_amt2. An item flagged
            ' both kong and phk gets both columns.
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(SQLb)
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(SQLb)
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1"
            MDConnection.Conn.Execute(SQLb)
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(SQLb)
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1"
            MDConnection.Conn.Execute(SQLb)
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(SQLb)
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(SQLb)
            SQLb = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(SQLb)
            ' Same roll-up as the other path: one lck=1 summary per SF_id, kong and phk, after
            ' which the detail rows are deleted.
            SQLb = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)      SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_cat_item  group by  SF_id,kong,phk "
            MDConnection.Conn.Execute(SQLb)
            SQLb = "delete RPT_In_come_by_cat_item where lck=0"
            MDConnection.Conn.Execute(SQLb)
            ' amt is taken from the category's summary row with kong=1, and amt2 from the one with
            ' phk=1. It is a direct copy, not a sum.
            SQLb = "  update RPT_In_come_by_cat set amt=RPT_In_come_by_cat_item.Total_amt  from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(SQLb)
            SQLb = "  update RPT_In_come_by_cat set amt2=RPT_In_come_by_cat_item.Total_amt2  from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(SQLb)

            ' close_amt is the kong figure plus the phk figure for each category.
            SQLb = "  update RPT_In_come_by_cat set close_amt=amt+amt2  "
            MDConnection.Conn.Execute(SQLb)
        End If
    End Sub
End Class
