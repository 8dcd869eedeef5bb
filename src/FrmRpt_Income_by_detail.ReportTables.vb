Imports ADODB
Imports Microsoft.Office.Interop
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class FrmRpt_Income_by_detail
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Rebuilds the income statement report tables, but only when chk_kip is checked. With
	''' CheckBox5 unchecked it writes one row per statement line into RPT_In_come_by_detail and
	''' fills in the group and calculated lines. With it checked it keeps account-level rows in
	''' RPT_In_come_by_detail_item and adds placeholder rows for the calculated lines. The roll-ups
	''' for the I, II and III sections at the end run in every case. Each statement is executed on
	''' its own, so an error part-way leaves the changes of the earlier statements in place.
	''' </summary>
	Private Sub SUM_OPENSUPP()
		Dim StrSql As String
		Dim YearF As Integer
		Dim YearT As Integer
		' Format gives the four-digit year as a string, which the Integer assignment converts. The
		' two lines below take one off each, so both hold the year before the chosen from and to
		' dates.
		YearF = Format(dpFromDate.Value, "yyyy")
		YearT = Format(dpToDate.Value, "yyyy")
		YearF = YearF - 1
		YearT = YearT - 1
		
		If chk_kip.Checked = True Then
			' Button3_Click reads CheckBox5 again after this returns, so both sides act on the
			' same state. The False branch fills the statement lines, which the line-level report
			' reads, and leaves only grouped item rows with no AC_code. The True branch keeps the
			' account rows that the account-level report reads.
			If CheckBox5.Checked = False Then
				StrSql = "    delete RPT_In_come_by_detail "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "    delete RPT_In_come_by_detail_item "
				MDConnection.Conn.Execute(StrSql)
				
				' Copies the statement layout: one row per line with its order, id, names and Grp
				' mark. The amount columns are not listed here, so later updates fill them.
				StrSql = " insert into  RPT_In_come_by_detail (order_no,SF_id,SF_nm,SF_nm_E,grp) " & _
						 "     SELECT  order_no,SF_id,SF_nm,SF_nm_E,grp  from   In_come_by_detail   "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "    delete RPT_In_come_by_detail_item "
				MDConnection.Conn.Execute(StrSql)

				' Account rows start with lck=0 so they can be told apart from the grouped totals
				' inserted later with lck=1.
				StrSql = " insert into  RPT_In_come_by_detail_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
						 "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_detail_item   "
				MDConnection.Conn.Execute(StrSql)
				
				' The updates below read RPT_Barande by ac_code, so Barrance is called here, after
				' the item rows exist and before those reads.
				Call Barrance()
				
				' The chk value picks the sign convention and List_id picks the balance columns:
				' List_id 0 reads the close_amt_ columns and List_id 1 reads the amt_ columns.
				' Each update covers a separate chk and List_id pair, so their order does not
				' matter. An account with no RPT_Barande row, or with another chk or List_id,
				' keeps Total_amt NULL.
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.close_amt_dr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='DR' and RPT_In_come_by_detail_item.List_id=0   "
				MDConnection.Conn.Execute(StrSql)

				' The 'CR' mapping copies close_amt_cr as it stands. A credit balance of 900
				' enters as 900, not -900.
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.close_amt_cr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='CR' and RPT_In_come_by_detail_item.List_id=0   "
				MDConnection.Conn.Execute(StrSql)
				
				' Example: close_amt_dr 500 and close_amt_cr 200 give 300 for 'DR-CR'. The 'CR-DR'
				' mapping in the next update would give -300.
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='DR-CR'  and RPT_In_come_by_detail_item.List_id=0 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='CR-DR'  and RPT_In_come_by_detail_item.List_id=0    "
				MDConnection.Conn.Execute(StrSql)
				
				' List_id 1 applies the same four chk cases to the amt_ columns. With amt_dr 700
				' and amt_cr 650, 'DR-CR' gives 50 and 'CR-DR' gives -50.
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='DR-CR'  and RPT_In_come_by_detail_item.List_id=1  "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='CR-DR'  and RPT_In_come_by_detail_item.List_id=1  "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.amt_dr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='DR'  and RPT_In_come_by_detail_item.List_id=1  "
				MDConnection.Conn.Execute(StrSql)
				
				' For List_id 1, 'DR' and 'CR' copy amt_dr or amt_cr unchanged, as the close_amt_
				' pair does for List_id 0.
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.amt_Cr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='CR'  and RPT_In_come_by_detail_item.List_id=1  "
				MDConnection.Conn.Execute(StrSql)
				
				' Opening amounts go into Total_amt2 and take no List_id filter, so both list
				' types read the open_amt_ columns.
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt2=RPT_Barande.open_amt_dr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='DR'    "
				MDConnection.Conn.Execute(StrSql)

				' Total_amt2 is set independently of Total_amt. An account can get an opening
				' amount while its period amount stays NULL, for example when its List_id is
				' neither 0 nor 1.
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt2=RPT_Barande.open_amt_cr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='CR'    "
				MDConnection.Conn.Execute(StrSql)
				
				' The opening amounts follow the same sign rules. open_amt_dr 300 and open_amt_cr
				' 100 give 200 for 'DR-CR' and -200 for 'CR-DR'.
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='DR-CR'    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='CR-DR'     "
				MDConnection.Conn.Execute(StrSql)
				
				' Adds one lck=1 total per SF_id, kong and phk combination. SUM skips NULL
				' amounts, so accounts that found no trial balance row add nothing. If every
				' account under a key is NULL, the total is NULL.
				StrSql = " insert into  RPT_In_come_by_detail_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " & _
						 "     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_detail_item  group by  SF_id,kong,phk "
				MDConnection.Conn.Execute(StrSql)
				
				' Removes the raw account rows, which were inserted with lck=0. This must follow
				' the grouping insert above, or the totals would be built from an empty set.
				StrSql = "delete RPT_In_come_by_detail_item where lck=0"
				MDConnection.Conn.Execute(StrSql)

				' A line with no item row left after grouping keeps amt NULL until the zeroing
				' pass below.
				StrSql = "  update RPT_In_come_by_detail set amt=(select sum(RPT_In_come_by_detail_item.Total_amt) " & _
						 " from RPT_In_come_by_detail_item " & _
						 " where RPT_In_come_by_detail.SF_id= RPT_In_come_by_detail_item.SF_id)   "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set open_amt=(select sum(RPT_In_come_by_detail_item.Total_amt2) " & _
						 " from RPT_In_come_by_detail_item " & _
						 " where RPT_In_come_by_detail.SF_id= RPT_In_come_by_detail_item.SF_id)   "
				MDConnection.Conn.Execute(StrSql)
				
				' Total is computed before the NULL-to-zero pass below. A line whose amt or
				' open_amt is still NULL here therefore ends with Total 0, even if the other part
				' has a value.
				StrSql = "  update RPT_In_come_by_detail set Total=amt+open_amt  "
				MDConnection.Conn.Execute(StrSql)

				' Three statements are sent in one batch. After this no statement row has NULL
				' amt, open_amt or Total, so the group sums below never see NULL from a line row.
				StrSql = "  update RPT_In_come_by_detail set amt=0 where amt is null " & _
						 " update RPT_In_come_by_detail set Total=0 where Total is null " & _
						 "   update RPT_In_come_by_detail set open_amt=0 where open_amt is null"
				MDConnection.Conn.Execute(StrSql)

				'=====================================================================
				'Group ผลรวม  Grp
				StrSql = "  delete RPT_In_come_by_detail_Grp "
				' The Grp table is scratch space. It is used first for the prefix grouping and
				' then for the header snapshot, so it is emptied before each use.
				MDConnection.Conn.Execute(StrSql)
				
				' Sums every line by its two-character prefix. For example '01.01' with amt 100
				' and '01.02' with 250 give a '01' row with 350. The header line '01' is part of
				' its own group, but at this point it holds only what the item rows gave it.
				StrSql = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt)  " & _
						 "     select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  " & _
						 "from RPT_In_come_by_detail group by LEFT(sf_id,2) "
				MDConnection.Conn.Execute(StrSql)
				
				' The totals go only to rows marked Grp='Grp' whose first two characters match,
				' which are the header lines. Detail lines keep their own amounts.
				StrSql = "  update RPT_In_come_by_detail set Total =RPT_In_come_by_detail_Grp .Total " & _
						 "from RPT_In_come_by_detail_Grp  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_detail.Grp='Grp' "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  update RPT_In_come_by_detail set amt =RPT_In_come_by_detail_Grp .amt " & _
						 "from RPT_In_come_by_detail_Grp  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_detail.Grp='Grp' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set open_amt =RPT_In_come_by_detail_Grp .open_amt " & _
						 "from RPT_In_come_by_detail_Grp  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_detail.Grp='Grp' "
				MDConnection.Conn.Execute(StrSql)
				
				' Emptied again to hold a snapshot of the header lines only. The '03' block below
				' reads '01' and '02' from this snapshot, and they now carry the group sums just
				' written.
				StrSql = "  delete RPT_In_come_by_detail_Grp "
				MDConnection.Conn.Execute(StrSql)
				'=====================================================================
				'แถวผลรวม
				
				StrSql = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt)  " & _
						 "     select  (sf_id) ,(Total),(amt), (open_amt)  " & _
						 "from RPT_In_come_by_detail where Grp='Grp'"
				MDConnection.Conn.Execute(StrSql)
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				' The Cal table is emptied at the start of each block. The lck=1 SUM at the end of
				' a block then covers only the rows that block inserted.
				MDConnection.Conn.Execute(StrSql)
				
				' Each calculation block follows the same pattern. The value added to is inserted
				' into amt1 and the values applied against it into amt2, all with lck=0. A single
				' lck=1 row keyed by the target id then sums them, and the lck=0 rows are deleted.
				' SUM skips the NULL column on each source row, so amt1 and amt2 each come from
				' their own rows.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail_Grp where  sf_id='01' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail_Grp where  sf_id='02' "
				MDConnection.Conn.Execute(StrSql)
				
				' SUM over an empty table gives NULL, so a missing '01' or '02' header makes the
				' '03' amounts NULL.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '03' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)
				
				' '03' = '01' - '02'. For example 1000 and 600 give amt 400, and the same is done
				' for the opening amounts.
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
				MDConnection.Conn.Execute(StrSql)

				' Total adds the period and opening amounts of the result, so amt 400 and open_amt
				' 100 give 500. If either is NULL, Total is NULL.
				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)
				
				' Matching on the first two characters writes to every Grp='Cal' row starting with
				' '03', not only '03' itself.
				StrSql = "  update RPT_In_come_by_detail set Total =RPT_In_come_by_detail_Cal .Total " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  update RPT_In_come_by_detail set amt =RPT_In_come_by_detail_Cal .amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set open_amt =RPT_In_come_by_detail_Cal .open_amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)

				' This reads from the statement table, not the Grp snapshot, so it picks up the
				' '03' value just written. The '03' block must stay before this one.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='03' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='03.01' "
				' '04' = '03' - '03.01' - '03.02'. For example 400 - 120 - 30 gives 280.
				MDConnection.Conn.Execute(StrSql)
				
				' A second row on the amt2 side. The lck=1 SUM adds it to the '03.01' amount
				' before the subtraction below.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='03.02' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '04' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)
				
				' amt1 minus the summed amt2. SUM skips a NULL on one amt2 row, but if amt1 is
				' NULL, or both amt2 values are, the result is NULL.
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set Total =RPT_In_come_by_detail_Cal .Total " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  update RPT_In_come_by_detail set amt =RPT_In_come_by_detail_Cal .amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set open_amt =RPT_In_come_by_detail_Cal .open_amt " & _
						"from RPT_In_come_by_detail_Cal  " & _
						" where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				StrSql = "  delete RPT_In_come_by_detail_Grp "
				MDConnection.Conn.Execute(StrSql)
				
				' Repeats the '03' = '01' - '02' calculation from a fresh copy of the header rows.
				StrSql = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt)  " & _
						 "     select  (sf_id) ,(Total),(amt), (open_amt)  " & _
						 "from RPT_In_come_by_detail where Grp='Grp'"
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail_Grp where  sf_id='01' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail_Grp where  sf_id='02' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '03' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set Total =RPT_In_come_by_detail_Cal .Total " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  update RPT_In_come_by_detail set amt =RPT_In_come_by_detail_Cal .amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set open_amt =RPT_In_come_by_detail_Cal .open_amt " & _
						"from RPT_In_come_by_detail_Cal  " & _
						" where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)

				' '05' = '04' + '04.01' + '04.02' + '04.03' + '04.04', because the update below
				' adds amt2 to amt1. 280, 20, 10, 5 and 0 give 315, and the opening amounts are
				' added the same way.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='04' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='04.01' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='04.02' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='04.03' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='04.04' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '05' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1+amt2 ,open_amt= open_amt1+open_amt2 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set Total =RPT_In_come_by_detail_Cal .Total " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  update RPT_In_come_by_detail set amt =RPT_In_come_by_detail_Cal .amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set open_amt =RPT_In_come_by_detail_Cal .open_amt " & _
						"from RPT_In_come_by_detail_Cal  " & _
						" where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)

				' '06' takes '05.01' on the amt1 side and '05.02' on the amt2 side. Line '05'
				' itself is not an input to this block.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='05.01' "
				MDConnection.Conn.Execute(StrSql)
				
				' The two inserts put the absolute value of the '05.02' amount into amt2. -150 and
				' 150 both enter as 150. Only amt is flipped; open_amt enters with its own sign.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt*-1), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where amt<0 and  sf_id='05.02' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where amt>0 and  sf_id='05.02' "
				' When the '05.02' amt is exactly 0 or NULL, neither insert matches. amt2 then
				' sums to NULL, and the '06' amt becomes NULL.
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '06' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)

				' amt adds the two parts while open_amt subtracts them. For example '05.01' amt
				' 800 and '05.02' amt -150 give 950.
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1+amt2 ,open_amt= open_amt1-open_amt2 "
				MDConnection.Conn.Execute(StrSql)
				
				' As in the other blocks, Total is the sum of the amt and open_amt just derived. A
				' NULL in either part leaves the '06' Total NULL.
				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set Total =RPT_In_come_by_detail_Cal .Total " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  update RPT_In_come_by_detail set amt =RPT_In_come_by_detail_Cal .amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set open_amt =RPT_In_come_by_detail_Cal .open_amt " & _
						"from RPT_In_come_by_detail_Cal  " & _
						" where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)

				' '07' = '05' + '06'. Both values were written by the two blocks above, which must
				' run first.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='05' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='06' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '07' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)
				
				' Both parts are added, so '05' at 315 and '06' at 950 give '07' 1265.
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1+amt2 ,open_amt= open_amt1+open_amt2 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set Total =RPT_In_come_by_detail_Cal .Total " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  update RPT_In_come_by_detail set amt =RPT_In_come_by_detail_Cal .amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set open_amt =RPT_In_come_by_detail_Cal .open_amt " & _
						"from RPT_In_come_by_detail_Cal  " & _
						" where LEFT(RPT_In_come_by_detail.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)

				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)
				
				' '07.04' = '02' + '03.01' + '03.02' - '04.02' - '04.03' + '05.02'. For example
				' 600 + 120 + 30 - 10 - 5 + (-150) gives 585.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='02' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='03.01' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='03.02' "
				MDConnection.Conn.Execute(StrSql)
				
				' Multiplying by -1 makes the addition below subtract '04.02' and '04.03'. Unlike
				' the '06' block, open_amt is negated here too.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt*-1), (open_amt*-1),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='04.02' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt*-1), (open_amt*-1),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='04.03' "
				MDConnection.Conn.Execute(StrSql)
				
				' '05.02' enters with its own sign here, for both amt and open_amt. The '06' block
				' instead takes the absolute value of its amt.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='05.02' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '07.04' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1+amt2 ,open_amt= open_amt1+open_amt2 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)
				
				' The match is on the exact sf_id. A two-character match would also overwrite '07'
				' and '07.03', which share the '07' prefix.
				StrSql = "  update RPT_In_come_by_detail set Total =RPT_In_come_by_detail_Cal .Total " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set amt =RPT_In_come_by_detail_Cal .amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set open_amt =RPT_In_come_by_detail_Cal .open_amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)

				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)
				
				' '07.03' = '01' + '04.01' + '05.01', all added.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='01' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='04.01' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='05.01' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '07.03' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)
				
				' All three values are added. '01' at 1000, '04.01' at 20 and '05.01' at 800 give
				' 1820.
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1+amt2 ,open_amt= open_amt1+open_amt2 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)
				
				' The write-back matches the exact sf_id, as in the '07.04' block, so only line
				' '07.03' changes.
				StrSql = "  update RPT_In_come_by_detail set Total =RPT_In_come_by_detail_Cal .Total " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set amt =RPT_In_come_by_detail_Cal .amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set open_amt =RPT_In_come_by_detail_Cal .open_amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)
				
				' '08' = '07.03' - '07.04'. It reads both values written by the two blocks above.
				' For example 900 and 350 give 550.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='07.03' "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='07.04' "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '08' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1-amt2 ,open_amt= open_amt1-open_amt2 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set Total =RPT_In_come_by_detail_Cal .Total " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set amt =RPT_In_come_by_detail_Cal .amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set open_amt =RPT_In_come_by_detail_Cal .open_amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)

				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)
				
				' '09' = '08.01' + '08.02'.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='08.01' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='08.02' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '09' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)
				
				' '08.01' at 70 and '08.02' at 30 give '09' 100, and the opening amounts are added
				' the same way.
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1+amt2 ,open_amt= open_amt1+open_amt2 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set Total =RPT_In_come_by_detail_Cal .Total " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set amt =RPT_In_come_by_detail_Cal .amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set open_amt =RPT_In_come_by_detail_Cal .open_amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				'----------------------------------------------------------------------
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)
				
				' '10' = '08' + '09'. Both must already be set by the blocks above.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='08' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(amt), (open_amt),0  " & _
						 "from RPT_In_come_by_detail where  sf_id='09' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '10' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)
				
				' '08' at 550 and '09' at 100 give '10' 650. This is the last calculated line in
				' this branch.
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1+amt2 ,open_amt= open_amt1+open_amt2 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)
				
				' Written back by exact sf_id, so only the '10' line receives the result.
				StrSql = "  update RPT_In_come_by_detail set Total =RPT_In_come_by_detail_Cal .Total " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set amt =RPT_In_come_by_detail_Cal .amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail set open_amt =RPT_In_come_by_detail_Cal .open_amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and RPT_In_come_by_detail.Grp='Cal' "
				MDConnection.Conn.Execute(StrSql)
			Else
				' Account-level branch. The statement table is still rebuilt here, because the
				' account rows below take their sf_nm and Grp_nm from it.
				StrSql = "    delete RPT_In_come_by_detail "
				MDConnection.Conn.Execute(StrSql)


				StrSql = "    delete RPT_In_come_by_detail_item "
				MDConnection.Conn.Execute(StrSql)

				' The statement rows are copied as in the other branch. Here they supply names and
				' group labels, and their amount columns are not filled by this branch.
				StrSql = " insert into  RPT_In_come_by_detail (order_no,SF_id,SF_nm,SF_nm_E,grp) " & _
						 "     SELECT  order_no,SF_id,SF_nm,SF_nm_E,grp  from   In_come_by_detail   "
				MDConnection.Conn.Execute(StrSql)
				

				
				StrSql = "    delete RPT_In_come_by_detail_item "
				MDConnection.Conn.Execute(StrSql)

				StrSql = " insert into  RPT_In_come_by_detail_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
						 "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_detail_item   "
				MDConnection.Conn.Execute(StrSql)
				
				Call Barrance()


				' This uses the same trial balance mapping as the other branch. Here the account
				' rows are never grouped or deleted, so the report keeps one row per account.
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.close_amt_dr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='DR' and RPT_In_come_by_detail_item.List_id=0   "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.close_amt_cr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='CR' and RPT_In_come_by_detail_item.List_id=0   "
				MDConnection.Conn.Execute(StrSql)
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='DR-CR'  and RPT_In_come_by_detail_item.List_id=0 "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='CR-DR'  and RPT_In_come_by_detail_item.List_id=0    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='DR-CR'  and RPT_In_come_by_detail_item.List_id=1  "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='CR-DR'  and RPT_In_come_by_detail_item.List_id=1  "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.amt_dr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='DR'  and RPT_In_come_by_detail_item.List_id=1  "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt=RPT_Barande.amt_Cr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='CR'  and RPT_In_come_by_detail_item.List_id=1  "
				MDConnection.Conn.Execute(StrSql)

				' Opening amounts use the same chk rules with no List_id test, exactly as in the
				' statement-line branch.
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt2=RPT_Barande.open_amt_dr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='DR'    "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  update RPT_In_come_by_detail_item set Total_amt2=RPT_Barande.open_amt_cr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='CR'    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='DR-CR'    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr " & _
						 "from RPT_Barande " & _
						 " where RPT_Barande.ac_code= RPT_In_come_by_detail_item.ac_code and RPT_In_come_by_detail_item.chk='CR-DR'     "
				MDConnection.Conn.Execute(StrSql)

				
				' The per-account Total is NULL when either part is NULL, because this branch has
				' no zeroing pass.
				StrSql = " update RPT_In_come_by_detail_item set  Total=Total_amt+Total_amt2   "
				MDConnection.Conn.Execute(StrSql)

				
				' sf_nm is copied from the statement line with the same SF_id. An account whose
				' SF_id matches no line is left unchanged.
				StrSql = "  update RPT_In_come_by_detail_item set sf_nm=RPT_In_come_by_detail.sf_nm " & _
						 "from RPT_In_come_by_detail where RPT_In_come_by_detail_item.sf_id=RPT_In_come_by_detail.sf_id   "
				MDConnection.Conn.Execute(StrSql)

				
				' Name_L is written here whatever the language. Button3_Click later overwrites
				' ac_nm with Name_E or Name_L according to Lang.
				StrSql = "  update RPT_In_come_by_detail_item set ac_nm=ACC_CODE.Name_L from ACC_CODE " & _
						 "where RPT_In_come_by_detail_item.AC_CODE=ACC_CODE.AC_CODE   "
				MDConnection.Conn.Execute(StrSql)

				
				' Grp_id is the two-character prefix, so an account under '04.02' gets Grp_id
				' '04'.
				StrSql = "  update RPT_In_come_by_detail_item set Grp_id= LEFT (RPT_In_come_by_detail_item.SF_id,2) from RPT_In_come_by_detail_item"
				MDConnection.Conn.Execute(StrSql)

				
				' The group name comes from the statement line whose sf_id equals that prefix. An
				' account under '03.01' is labelled with the name of line '03'.
				StrSql = " update RPT_In_come_by_detail_item set Grp_nm=RPT_In_come_by_detail.sf_nm " & _
						 "from RPT_In_come_by_detail " & _
						 "where RPT_In_come_by_detail_item.Grp_id=RPT_In_come_by_detail.sf_id "
				MDConnection.Conn.Execute(StrSql)

				
				' Adds one empty row per two-character line, '01' to '10', marked chk='Cal'. The
				' trial balance updates have already run, so these rows get amounts only from the
				' calculation blocks below.
				StrSql = "insert into  RPT_In_come_by_detail_item (grp_id,grp_nm,SF_id ,sf_nm,chk) " & _
						 " select SF_id,SF_nm ,SF_id ,SF_nm,'Cal'  from RPT_In_come_by_detail " & _
						 " where LEN (SF_id)=2  "
				MDConnection.Conn.Execute(StrSql)

				
				' '07.03' and '07.04' are longer than two characters, so they need their own
				' placeholder rows.
				StrSql = "insert into  RPT_In_come_by_detail_item (grp_id,grp_nm,SF_id ,sf_nm,chk) " & _
						 " select SF_id,SF_nm ,SF_id ,SF_nm,'Cal'  from RPT_In_come_by_detail " & _
						 " where   (SF_id)='07.03' or  (SF_id)='07.04' "
				MDConnection.Conn.Execute(StrSql)

				
				' In this branch the group sums are built from the item table, so each account row
				' feeds the two-character total of its prefix directly.
				StrSql = "  delete RPT_In_come_by_detail_Grp "
				MDConnection.Conn.Execute(StrSql)
				
				' The group sums take amt from Total_amt and open_amt from Total_amt2. Placeholder
				' rows add nothing because their amounts are NULL.
				StrSql = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt)  " & _
						 "     select LEFT(sf_id,2) ,SUM(Total),SUM(Total_amt),SUM (Total_amt2)  " & _
						 "from RPT_In_come_by_detail_item group by LEFT(sf_id,2) "
				MDConnection.Conn.Execute(StrSql)

				' Only rows whose sf_id is exactly '01' get the group total. Account rows under
				' '01.xx' keep their own amounts.
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt =RPT_In_come_by_detail_Grp.amt " & _
						 "from RPT_In_come_by_detail_Grp  " & _
						 " where (RPT_In_come_by_detail_item.sf_id) =(RPT_In_come_by_detail_Grp.sf_id)  and  (RPT_In_come_by_detail_item.sf_id)='01'   "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt2 =RPT_In_come_by_detail_Grp.open_amt " & _
						 "from RPT_In_come_by_detail_Grp  " & _
						 " where (RPT_In_come_by_detail_item.sf_id) =(RPT_In_come_by_detail_Grp.sf_id)  and  (RPT_In_come_by_detail_item.sf_id)='01'   "
				MDConnection.Conn.Execute(StrSql)


				' The same copy is made for '02'. Account rows '02.01' at 400 and '02.02' at 200
				' give the '02' placeholder Total_amt 600. The other two-character placeholders
				' get amounts only from the calculation blocks below.
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt =RPT_In_come_by_detail_Grp.amt " & _
						 "from RPT_In_come_by_detail_Grp  " & _
						 " where (RPT_In_come_by_detail_item.sf_id) =(RPT_In_come_by_detail_Grp.sf_id)  and  (RPT_In_come_by_detail_item.sf_id)='02'   "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt2 =RPT_In_come_by_detail_Grp.open_amt " & _
						 "from RPT_In_come_by_detail_Grp  " & _
						 " where (RPT_In_come_by_detail_item.sf_id) =(RPT_In_come_by_detail_Grp.sf_id)  and  (RPT_In_come_by_detail_item.sf_id)='02'   "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)

				' '03' here is built from the '01' and '02' rows on the item table, which the
				' updates above have just filled with their group sums. 1000 and 600 give 400.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,(Total_amt), (Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='01' "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,(Total_amt), (Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='02' "
				' The '02' row is read without GROUP BY, so its placeholder row supplies the amt2
				' side as one value.
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '03' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)


				' '03' = '01' - '02', written into the '03' placeholder row on the item table.
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt =RPT_In_come_by_detail_Cal.amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail_item.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and  (RPT_In_come_by_detail_item.sf_id)='03'   "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt2 =RPT_In_come_by_detail_Cal.open_amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail_item.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and  (RPT_In_come_by_detail_item.sf_id)='03'   "
				MDConnection.Conn.Execute(StrSql)

				
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)

				' This reads the '03' value written just above, so the '03' block must come first.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,(Total_amt), (Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='03' "
				MDConnection.Conn.Execute(StrSql)
				
				' GROUP BY sums all accounts mapped to '03.01' into one amount. For example
				' accounts at 120 and 80 give 200. With '03.02' at 50, '04' = '03' - 250.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,sum(Total_amt), sum(Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='03.01' group by sf_id  "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,sum(Total_amt), sum(Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='03.02' group by sf_id  "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '04' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)
				
				' As in the other branch, the amt2 side is subtracted. SUM skips a NULL '03.01' or
				' '03.02' total, but a NULL '03' makes '04' NULL.
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)


				' Written back to the '04' placeholder only, matched by its exact sf_id.
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt =RPT_In_come_by_detail_Cal.amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail_item.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and  (RPT_In_come_by_detail_item.sf_id)='04'   "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt2 =RPT_In_come_by_detail_Cal.open_amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail_item.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and  (RPT_In_come_by_detail_item.sf_id)='04'   "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)

				' '05' = '04' + '04.01' + '04.02' + '04.03', all added.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,(Total_amt), (Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='04' "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,sum(Total_amt), sum(Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='04.01' group by sf_id  "
				' GROUP BY sf_id turns all accounts under '04.01' into one lck=0 row. With no such
				' accounts, no row is inserted and the amt2 SUM has one term fewer.
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,sum(Total_amt), sum(Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='04.02' group by sf_id  "
				MDConnection.Conn.Execute(StrSql)
				
				' '04.03' is the last line added here. Unlike the statement-line branch, '04.04'
				' is not read in this branch.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,sum(Total_amt), sum(Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='04.03' group by sf_id  "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '05' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)
				
				' With '04' at 280 and the three sums at 20, 10 and 5, '05' gets 315.
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1+ amt2 ,open_amt= open_amt1+open_amt2 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt =RPT_In_come_by_detail_Cal.amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail_item.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and  (RPT_In_come_by_detail_item.sf_id)='05'   "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt2 =RPT_In_come_by_detail_Cal.open_amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail_item.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and  (RPT_In_come_by_detail_item.sf_id)='05'   "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)
				
				' In this branch '06' = '05.01' - '05.02', using the plain amounts with no sign
				' flip.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,sum(Total_amt), sum(Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='05.01' group by sf_id  "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,sum(Total_amt), sum(Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='05.02' group by sf_id  "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '06' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)
				
				' With '05.01' at 800 and '05.02' at 150, '06' gets 650. A '05.02' of -150 gives
				' 950.
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1-amt2 ,open_amt= open_amt1-open_amt2 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt =RPT_In_come_by_detail_Cal.amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail_item.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and  (RPT_In_come_by_detail_item.sf_id)='06'   "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt2 =RPT_In_come_by_detail_Cal.open_amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail_item.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and  (RPT_In_come_by_detail_item.sf_id)='06'   "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)
				
				' '07' = '05' + '06'. It reads the placeholder rows the two blocks above have just
				' filled.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,sum(Total_amt), sum(Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='05' group by sf_id  "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,sum(Total_amt), sum(Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='06' group by sf_id  "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
						 "     select '07' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " & _
						 "from RPT_In_come_by_detail_Cal    "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
				MDConnection.Conn.Execute(StrSql)
				
				' '05' at 315 and '06' at 650 give '07' 965. The opening amounts are added the
				' same way.
				StrSql = "  update  RPT_In_come_by_detail_Cal set amt = amt1+amt2 ,open_amt= open_amt1+open_amt2 "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt =RPT_In_come_by_detail_Cal.amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail_item.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and  (RPT_In_come_by_detail_item.sf_id)='07'   "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  update RPT_In_come_by_detail_item set Total_amt2 =RPT_In_come_by_detail_Cal.open_amt " & _
						 "from RPT_In_come_by_detail_Cal  " & _
						 " where (RPT_In_come_by_detail_item.sf_id) =(RPT_In_come_by_detail_Cal.sf_id)  and  (RPT_In_come_by_detail_item.sf_id)='07'   "
				MDConnection.Conn.Execute(StrSql)
				
				StrSql = "  delete RPT_In_come_by_detail_Cal "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
						 "     select  (sf_id) ,(Total_amt), (Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='02'  "
				' Stages the inputs the statement-line branch uses for '07.04'. '02' goes on the
				' amt1 side. On the amt2 side go the sums for '03.01', '03.02' and '05.02', with
				' the '04.02' and '04.03' sums negated. Each account group enters as one summed
				' lck=0 row.
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,sum(Total_amt), sum(Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='03.01' group by sf_id   "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,sum(Total_amt), sum(Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='03.02' group by sf_id   "
				MDConnection.Conn.Execute(StrSql)

				' Multiplying inside SUM negates each account before adding, so accounts of 10 and
				' 5 under '04.02' enter as -15.
				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,sum(Total_amt*-1), sum(Total_amt2*-1),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='04.02' group by sf_id   "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,sum(Total_amt*-1), sum(Total_amt2*-1),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='04.03'  group by sf_id  "
				MDConnection.Conn.Execute(StrSql)

				StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
						 "     select  (sf_id) ,sum(Total_amt), sum(Total_amt2),0  " & _
						 "from RPT_In_come_by_detail_item where  sf_id='05.02' group by sf_id   "
				MDConnection.Conn.Execute(StrSql)
				


			End If

		Else

		End If


		'========================================================================================
		'====================================================================

		StrSql = " delete RPT_In_come_by_detail_sum "
		' This section runs whether chk_kip is checked or not. When it is not checked, it works on
		' whatever the report tables already hold.
		MDConnection.Conn.Execute(StrSql)

		' The trailing dot in 'I.1.' keeps the target line 'I.1' out of its own sum, and it also
		' excludes ids such as 'I.10', whose first four characters are 'I.10'. Every matching row
		' is keyed as 'I.1.' so the grouping at the next statement collapses them into one row.
		StrSql = "   insert into  RPT_In_come_by_detail_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
				 " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_detail where LEFT (SF_id ,4)='I.1.'    "
		' The branches above use ids such as '01' and '04.02'. These roll-ups change only rows
		' whose SF_id begins with 'I', so on a table without such ids they update nothing.
		MDConnection.Conn.Execute(StrSql)

		' Grouping by SF_id produces one lck=1 total per prefix. The next statement deletes the
		' lck=0 source rows, so only the total is left for the update.
		StrSql = "   insert into  RPT_In_come_by_detail_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
			 " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_detail_sum  group by SF_id   "
		MDConnection.Conn.Execute(StrSql)

		StrSql = " delete RPT_In_come_by_detail_sum where lck=0 "
		MDConnection.Conn.Execute(StrSql)

		' There is no join condition here. The update relies on RPT_In_come_by_detail_sum holding
		' exactly one row, the grouped 'I.1.' total. If no detail row has the 'I.1.' prefix, the
		' table is empty, nothing is updated, and 'I.1' keeps its previous amounts.
		StrSql = "  update  RPT_In_come_by_detail set RPT_In_come_by_detail.amt= RPT_In_come_by_detail_sum.amt ,RPT_In_come_by_detail.amt2= RPT_In_come_by_detail_sum.amt2 ,RPT_In_come_by_detail.close_amt= RPT_In_come_by_detail_sum.close_amt ,RPT_In_come_by_detail.open_amt= RPT_In_come_by_detail_sum.open_amt ,RPT_In_come_by_detail.Total= RPT_In_come_by_detail_sum.Total  from  RPT_In_come_by_detail_sum where RPT_In_come_by_detail.SF_id='I.1'"
		MDConnection.Conn.Execute(StrSql)

		'====================================================================
		'====================================================================

		StrSql = " delete RPT_In_come_by_detail_sum "
		MDConnection.Conn.Execute(StrSql)

		' 'I.2' is rebuilt the same way from its 'I.2.' rows. Two rows with amt 40 and 10 give
		' line 'I.2' an amt of 50.
		StrSql = "   insert into  RPT_In_come_by_detail_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
				 " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_detail where LEFT (SF_id ,4)='I.2.'    "
		MDConnection.Conn.Execute(StrSql)

		StrSql = "   insert into  RPT_In_come_by_detail_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
			 " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_detail_sum  group by SF_id   "
		MDConnection.Conn.Execute(StrSql)

		StrSql = " delete RPT_In_come_by_detail_sum where lck=0 "
		MDConnection.Conn.Execute(StrSql)

		StrSql = "  update  RPT_In_come_by_detail set RPT_In_come_by_detail.amt= RPT_In_come_by_detail_sum.amt ,RPT_In_come_by_detail.amt2= RPT_In_come_by_detail_sum.amt2 ,RPT_In_come_by_detail.close_amt= RPT_In_come_by_detail_sum.close_amt ,RPT_In_come_by_detail.open_amt= RPT_In_come_by_detail_sum.open_amt ,RPT_In_come_by_detail.Total= RPT_In_come_by_detail_sum.Total  from  RPT_In_come_by_detail_sum where RPT_In_come_by_detail.SF_id='I.2'"
		MDConnection.Conn.Execute(StrSql)

		'====================================================================

		StrSql = " delete RPT_In_come_by_detail_sum "
		MDConnection.Conn.Execute(StrSql)

		' 'I.3.' follows the same pattern. All five amount columns are summed, so amt2 and
		' close_amt are carried up along with amt, open_amt and Total.
		StrSql = "   insert into  RPT_In_come_by_detail_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
				 " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_detail where LEFT (SF_id ,4)='I.3.'    "
		MDConnection.Conn.Execute(StrSql)

		StrSql = "   insert into  RPT_In_come_by_detail_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
			 " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_detail_sum  group by SF_id   "
		MDConnection.Conn.Execute(StrSql)

		StrSql = " delete RPT_In_come_by_detail_sum where lck=0 "
		MDConnection.Conn.Execute(StrSql)

		StrSql = "  update  RPT_In_come_by_detail set RPT_In_come_by_detail.amt= RPT_In_come_by_detail_sum.amt ,RPT_In_come_by_detail.amt2= RPT_In_come_by_detail_sum.amt2 ,RPT_In_come_by_detail.close_amt= RPT_In_come_by_detail_sum.close_amt ,RPT_In_come_by_detail.open_amt= RPT_In_come_by_detail_sum.open_amt ,RPT_In_come_by_detail.Total= RPT_In_come_by_detail_sum.Total  from  RPT_In_come_by_detail_sum where RPT_In_come_by_detail.SF_id='I.3'"
		MDConnection.Conn.Execute(StrSql)

		'====================================================================
		StrSql = " delete RPT_In_come_by_detail_sum "
		' This must run after the 'I.1', 'I.2' and 'I.3' updates above, because it reads the
		' values they just wrote.
		MDConnection.Conn.Execute(StrSql)

		' The three exact ids are used instead of a prefix. A 'I.' prefix would also pull in the
		' 'I.1.x' detail rows and count them twice. LEFT(SF_id,2) turns 'I.1', 'I.2' and 'I.3'
		' into the same key 'I.', so they group into a single row. For example 100, 50 and 25 give
		' 175 on line 'I'.
		StrSql = "   insert into  RPT_In_come_by_detail_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
				 " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_detail where SF_id='I.1'    "
		MDConnection.Conn.Execute(StrSql)

		StrSql = "   insert into  RPT_In_come_by_detail_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
				 " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_detail where SF_id='I.2'    "
		MDConnection.Conn.Execute(StrSql)

		StrSql = "   insert into  RPT_In_come_by_detail_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
				 " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_detail where SF_id='I.3'    "
		MDConnection.Conn.Execute(StrSql)

		' The three rows share the key 'I.', so the GROUP BY yields one lck=1 row. A missing 'I.2'
		' line contributes no row, and the other two still add up.
		StrSql = "   insert into  RPT_In_come_by_detail_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
			 " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_detail_sum  group by SF_id   "
		MDConnection.Conn.Execute(StrSql)

		StrSql = " delete RPT_In_come_by_detail_sum where lck=0 "
		MDConnection.Conn.Execute(StrSql)

		StrSql = "  update  RPT_In_come_by_detail set RPT_In_come_by_detail.amt= RPT_In_come_by_detail_sum.amt ,RPT_In_come_by_detail.amt2= RPT_In_come_by_detail_sum.amt2 ,RPT_In_come_by_detail.close_amt= RPT_In_come_by_detail_sum.close_amt ,RPT_In_come_by_detail.open_amt= RPT_In_come_by_detail_sum.open_amt ,RPT_In_come_by_detail.Total= RPT_In_come_by_detail_sum.Total  from  RPT_In_come_by_detail_sum where RPT_In_come_by_detail.SF_id='I'"
		MDConnection.Conn.Execute(StrSql)

		'=====================================================================

		StrSql = " delete RPT_In_come_by_detail_sum "
		MDConnection.Conn.Execute(StrSql)

		' A three-character 'II.' prefix matches 'II.1' and similar ids but not 'II' itself. It
		' also does not match 'III' rows, whose first three characters are 'III'.
		StrSql = "   insert into  RPT_In_come_by_detail_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
				 " select LEFT (SF_id ,3) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_detail where LEFT (SF_id ,3)='II.'    "
		MDConnection.Conn.Execute(StrSql)

		' Unlike line 'I', which is built from its three sub-totals, this sums every id under
		' 'II.' directly. If both 'II.1' and 'II.1.1' existed, both would be counted.
		StrSql = "   insert into  RPT_In_come_by_detail_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
			 " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_detail_sum  group by SF_id   "
		MDConnection.Conn.Execute(StrSql)

		StrSql = " delete RPT_In_come_by_detail_sum where lck=0 "
		MDConnection.Conn.Execute(StrSql)

		StrSql = "  update  RPT_In_come_by_detail set RPT_In_come_by_detail.amt= RPT_In_come_by_detail_sum.amt ,RPT_In_come_by_detail.amt2= RPT_In_come_by_detail_sum.amt2 ,RPT_In_come_by_detail.close_amt= RPT_In_come_by_detail_sum.close_amt ,RPT_In_come_by_detail.open_amt= RPT_In_come_by_detail_sum.open_amt ,RPT_In_come_by_detail.Total= RPT_In_come_by_detail_sum.Total  from  RPT_In_come_by_detail_sum where RPT_In_come_by_detail.SF_id='II'"
		MDConnection.Conn.Execute(StrSql)

		'====================================================================

		StrSql = " delete RPT_In_come_by_detail_sum "
		MDConnection.Conn.Execute(StrSql)

		' 'III.' needs four characters, one more than the 'II.' prefix, so that 'III' itself stays
		' out of the sum.
		StrSql = "   insert into  RPT_In_come_by_detail_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
				 " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_detail where LEFT (SF_id ,4)='III.'    "
		MDConnection.Conn.Execute(StrSql)

		' SUM skips a NULL amount in any 'III.' row. Line 'III' gets NULL in a column only when
		' every matching row is NULL there.
		StrSql = "   insert into  RPT_In_come_by_detail_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
			 " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_detail_sum  group by SF_id   "
		MDConnection.Conn.Execute(StrSql)

		StrSql = " delete RPT_In_come_by_detail_sum where lck=0 "
		MDConnection.Conn.Execute(StrSql)

		StrSql = "  update  RPT_In_come_by_detail set RPT_In_come_by_detail.amt= RPT_In_come_by_detail_sum.amt ,RPT_In_come_by_detail.amt2= RPT_In_come_by_detail_sum.amt2 ,RPT_In_come_by_detail.close_amt= RPT_In_come_by_detail_sum.close_amt ,RPT_In_come_by_detail.open_amt= RPT_In_come_by_detail_sum.open_amt ,RPT_In_come_by_detail.Total= RPT_In_come_by_detail_sum.Total  from  RPT_In_come_by_detail_sum where RPT_In_come_by_detail.SF_id='III'"
		MDConnection.Conn.Execute(StrSql)

	End Sub
End Class
