' Builds the balance-sheet report tables in the database from the ledger, using SQL sent through
' Conn.Execute and checked with MDConnection.LoadRs, and leaves its results in those tables rather
' than returning them. chk_kip and CheckBox5 choose one of three paths. Two paths copy a layout
' from BLS_liability or Financ and price it from RPT_Barande after calling Barrance. The third
' path builds RPT_Barande itself from Opening and gen_jn rows within the DpFromdate to DpTodate
' range. All paths share a closing rollup that writes section totals into the header rows I.1,
' I.2, I.3, I, II and III. The tables are emptied and refilled on each run, and each statement
' reads what the one before it wrote, so the order of the statements matters.
Partial Public Class FrmRpt_Financial_statment
    Inherits Form

    ''' <summary>
    ''' Takes no arguments and returns nothing. It reads the two date pickers and the two check
    ''' boxes on the form, and its only output is the contents of the RPT_BLS_liability,
    ''' RPT_BLS_liability_item, RPT_Barande and RPT_BLS_liability_sum tables. The report reads those
    ''' tables afterwards.
    ''' </summary>
    Private Sub SUM_OPENSUPP()

        Dim str_month1 As String
        Dim c, c1 As Integer

        Dim Amt1 As Double

        ' Format returns the year as text, and VB converts that text into the Integer on
        ' assignment. For example, a from-date in 2024 gives c = 2024, which becomes 2023 after
        ' the decrement below.
        c = Format(DpFromdate.Value, "yyyy")
        c1 = Format(DpTodate.Value, "yyyy")
        c = c - 1
        c1 = c1 - 1
        ' With chk_kip ticked, the layout comes from a stored template and the balances come from
        ' Barrance. Without it, this method works out the balances itself from the journal and
        ' opening tables in the Else branch.
        If chk_kip.Checked = True Then

            ' CheckBox5 picks the BLS_liability template. Otherwise the Financ template is used,
            ' and that version also collapses items and fills header totals.
            If CheckBox5.Checked = True Then

                ' Both report tables are emptied first. Rows left over from an earlier run would
                ' otherwise be summed again by the later group-by steps.
                str_month1 = "    delete RPT_BLS_liability  "
                Conn.Execute(str_month1)
                str_month1 = "    delete RPT_BLS_liability_item "
                Conn.Execute(str_month1)
                ' Copies the header rows with their names and grp marker, so the report has one
                ' header per SF_id before any amounts are written.
                str_month1 = " insert into  RPT_BLS_liability  (SF_id,SF_nm,SF_nm_E,grp)      SELECT  SF_id,SF_nm,SF_nm_E,grp  from   BLS_liability   "
                Conn.Execute(str_month1)

                str_month1 = "    delete RPT_BLS_liability_item "
                Conn.Execute(str_month1)
                ' Each template item is copied with lck forced to 0. On the paths that collapse
                ' items, lck = 0 marks a raw detail row that is deleted once the summed lck = 1
                ' rows exist.
                str_month1 = " insert into  RPT_BLS_liability_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   BLS_liability_item   "
                Conn.Execute(str_month1)

                ' Barrance runs after the item rows are loaded and before the updates below, which
                ' join RPT_Barande on ac_code.
                Barrance()

                ' For List_id = 0 items, chk chooses which closing figure becomes Total_amt. With
                ' close_amt_dr 500 and close_amt_cr 200, 'DR' gives 500, 'CR' gives 200, 'DR-CR'
                ' gives 300 and 'CR-DR' gives -300. An item whose ac_code has no RPT_Barande row
                ' keeps a NULL Total_amt until the null-clearing step.
                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
                    " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR' " & _
                    "and RPT_BLS_liability_item.List_id=0   "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
                  " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR' " & _
                  "and RPT_BLS_liability_item.List_id=0   "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr" & _
                  " from RPT_Barande " & _
                 " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR' " & _
                  " and RPT_BLS_liability_item.List_id=0 "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr" & _
                   " from RPT_Barande " & _
                 " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR' " & _
                  " and RPT_BLS_liability_item.List_id=0    "
                Conn.Execute(str_month1)



                ' List_id = 1 items use the period movement columns amt_dr and amt_cr instead of
                ' closing balances, with the same four chk rules.
                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr" & _
               " from RPT_Barande " & _
              " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR' " & _
               " and RPT_BLS_liability_item.List_id=1  "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr" & _
                  " from RPT_Barande " & _
                 " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR' " & _
                  " and RPT_BLS_liability_item.List_id=1  "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande " & _
                 " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR' " & _
                  " and RPT_BLS_liability_item.List_id=1  "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR' " & _
                 " and RPT_BLS_liability_item.List_id=1  "
                Conn.Execute(str_month1)


                ' The opening figure goes to Total_amt2. These updates have no List_id filter, so
                ' both list kinds receive an opening value.
                str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR'   " & _
                   " "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande " & _
                  " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR'   " & _
                  " "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande " & _
                 " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR'   " & _
                  " "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR'   " & _
                "  "
                Conn.Execute(str_month1)
                ' NULLs become 0 here because the additions below use Total_amt + n. In SQL that
                ' result stays NULL when Total_amt is NULL.
                str_month1 = "  update RPT_BLS_liability_item set Total_amt=0 where Total_amt is null   "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt2=0 where Total_amt2 is null   "
                Conn.Execute(str_month1)
                ' isnull around SUM makes the query return one row even when no ac_code starts
                ' with 6 or 7; the amount is then 0. For example, codes 6x with credit 1000 and
                ' debit 400 plus codes 7x with debit 250 give 350.
                MDConnection.LoadRs("select isnull(SUM(close_amt_cr-close_amt_dr ),0) as amt from  RPT_Barande where LEFT (ac_code,1)='7' or  LEFT (ac_code,1)='6'   ", RSC)
                If RSC.RecordCount > 0 Then
                    ' The amount is written into the SQL text and added to the closing total of
                    ' each item with ac_code '145'.
                    str_month1 = "  update RPT_BLS_liability_item set Total_amt = Total_amt + " & RSC!amt & " where ac_code='145'   "
                    Conn.Execute(str_month1)

                    If RSC!amt > 0 Then
                    Else
                    End If


                    ' RSC is reused, so the closing amount read above is replaced by the
                    ' opening-side sum. That sum is added to Total_amt2 for ac_code '145' in the
                    ' same way.
                    MDConnection.LoadRs("select isnull(SUM(open_amt_cr-open_amt_dr ),0) as amt from  RPT_Barande where LEFT (ac_code,1)='7' or  LEFT (ac_code,1)='6'   ", RSC)
                    If RSC.RecordCount > 0 Then
                        str_month1 = "  update RPT_BLS_liability_item set Total_amt2 = Total_amt2 + " & RSC!amt & " where ac_code='145'   "
                        Conn.Execute(str_month1)
                        If RSC!amt > 0 Then

                        Else

                        End If
                    End If


                End If

            Else

                ' The Financ path has the same steps as the BLS_liability path up to the ac_code
                ' '145' adjustments. After that it also collapses items and fills the header and
                ' group totals.
                str_month1 = "    delete RPT_BLS_liability  "
                Conn.Execute(str_month1)
                str_month1 = "    delete RPT_BLS_liability_item "
                Conn.Execute(str_month1)

                ' This copy also carries the no column, which the BLS_liability copy does not
                ' insert.
                str_month1 = " insert into  RPT_BLS_liability  (SF_id,no,SF_nm,SF_nm_E,grp)      SELECT  SF_id,no,SF_nm,SF_nm_E,grp  from   Financ   "
                Conn.Execute(str_month1)

                str_month1 = "    delete RPT_BLS_liability_item "
                Conn.Execute(str_month1)


                str_month1 = " insert into  RPT_BLS_liability_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   Financ_item   "
                Conn.Execute(str_month1)

                Barrance()
                ' These eight closing and movement updates follow the same chk and List_id rules
                ' as the BLS_liability path.
                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
                    " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR' " & _
                    "and RPT_BLS_liability_item.List_id=0   "
                Conn.Execute(str_month1)

                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
                  " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR' " & _
                  "and RPT_BLS_liability_item.List_id=0   "
                Conn.Execute(str_month1)

                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr" & _
               " from RPT_Barande " & _
              " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR' " & _
               " and RPT_BLS_liability_item.List_id=0 "
                Conn.Execute(str_month1)


                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr" & _
                   " from RPT_Barande " & _
                 " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR' " & _
                  " and RPT_BLS_liability_item.List_id=0    "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr" & _
               " from RPT_Barande " & _
              " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR' " & _
               " and RPT_BLS_liability_item.List_id=1  "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr" & _
                   " from RPT_Barande " & _
                 " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR' " & _
                  " and RPT_BLS_liability_item.List_id=1  "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande " & _
                 " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR' " & _
                  " and RPT_BLS_liability_item.List_id=1  "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR' " & _
                 " and RPT_BLS_liability_item.List_id=1  "
                Conn.Execute(str_month1)


                ' Opening balances go to Total_amt2 for every List_id, as in the other template
                ' path.
                str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR'   " & _
                   " "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande " & _
                  " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR'   " & _
                  " "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande " & _
                 " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR'   " & _
                  " "
                Conn.Execute(str_month1)

                str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR'   " & _
                "  "
                Conn.Execute(str_month1)

                str_month1 = "  update RPT_BLS_liability_item set Total_amt=0 where Total_amt is null   "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability_item set Total_amt2=0 where Total_amt2 is null   "
                Conn.Execute(str_month1)

                ' NULL closing columns in RPT_Barande are zeroed before the 6/7 sum. A row with
                ' close_amt_cr 100 and close_amt_dr NULL would otherwise give NULL for cr minus dr
                ' and drop out of SUM, instead of adding 100.
                str_month1 = "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null   "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   "
                Conn.Execute(str_month1)

                ' Same 6/7 closing sum as the other path. It is added to the ac_code '145' item
                ' before the items are collapsed, so the amount reaches that item's header.
                MDConnection.LoadRs("select   isnull(SUM(close_amt_cr-close_amt_dr),0)   as amt from  RPT_Barande where LEFT (ac_code,1)='7' or  LEFT (ac_code,1)='6'   ", RSC)
                If RSC.RecordCount > 0 Then


                    Amt1 = 0.0
                    Amt1 = RSC!amt.ToString
                    str_month1 = "  update RPT_BLS_liability_item set Total_amt = Total_amt + " & RSC!amt & " where ac_code='145'   "
                    Conn.Execute(str_month1)

                    If RSC!amt > 0 Then


                    Else

                    End If

                End If

                ' The opening-side 6/7 sum goes to Total_amt2 of ac_code '145'. This runs after
                ' the closing check rather than inside it.
                MDConnection.LoadRs("select isnull(SUM(open_amt_cr-open_amt_dr),0)    as amt from  RPT_Barande where LEFT (ac_code,1)='7' or  LEFT (ac_code,1)='6'   ", RSC)
                If RSC.RecordCount > 0 Then
                    str_month1 = "  update RPT_BLS_liability_item set Total_amt2 = Total_amt2 + " & RSC!amt & " where ac_code='145'   "
                    Conn.Execute(str_month1)

                    If RSC!amt > 0 Then


                    Else

                    End If

                End If
                ' Adds one lck = 1 row for each SF_id, kong and phk combination holding the summed
                ' totals. AC_code, chk and List are not copied, so they are NULL on these rows.
                ' For example, two detail rows for one SF_id with totals 300 and 200 become a
                ' single row of 500.
                str_month1 = " insert into  RPT_BLS_liability_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)" & _
                             "      SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_BLS_liability_item " & _
                             " group by  SF_id,kong,phk "
                Conn.Execute(str_month1)
                ' Removing the lck = 0 detail rows leaves only the summed rows that the header
                ' updates read.
                str_month1 = "delete RPT_BLS_liability_item where lck=0"
                Conn.Execute(str_month1)

                ' Each header's amt becomes the sum of its items' Total_amt through a correlated
                ' subquery. A header with no items gets NULL, because SUM over no rows is NULL.
                str_month1 = "  update RPT_BLS_liability set amt=(select sum(RPT_BLS_liability_item.Total_amt) " & _
                    " from RPT_BLS_liability_item " & _
                 " where RPT_BLS_liability.SF_id= RPT_BLS_liability_item.SF_id)   "
                Conn.Execute(str_month1)

                ' The header's open_amt is filled the same way from the summed Total_amt2 values.
                str_month1 = "  update RPT_BLS_liability set open_amt=(select sum(RPT_BLS_liability_item.Total_amt2) " & _
                    " from RPT_BLS_liability_item " & _
                 " where RPT_BLS_liability.SF_id= RPT_BLS_liability_item.SF_id)   "
                Conn.Execute(str_month1)
                ' Total adds the closing and opening columns. It is NULL for any header where
                ' either of them is NULL.
                str_month1 = "  update RPT_BLS_liability set Total=amt+open_amt  "
                Conn.Execute(str_month1)

                '================By Grouping===========

                str_month1 = "  delete RPT_In_come_by_detail_Grp "
                Conn.Execute(str_month1)

                ' Groups the headers by the first two characters of SF_id. 'I.1' and 'I.2.3' both
                ' fall under 'I.', and 'II.1' falls under 'II'. One total row per prefix is stored
                ' in RPT_In_come_by_detail_Grp.
                str_month1 = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt)      " & _
                     " select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt) " & _
                     " from RPT_BLS_liability  " & _
                     " group by LEFT(sf_id,2) "
                Conn.Execute(str_month1)

                ' Only headers marked Grp = 'Grp' receive the prefix totals. The matching uses the
                ' same two-character cut on both sides. The next two updates do the same for amt
                ' and open_amt.
                str_month1 = "  update RPT_BLS_liability set Total =RPT_In_come_by_detail_Grp.Total" & _
                   " from RPT_In_come_by_detail_Grp  " & _
                   " where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " & _
                   " and RPT_BLS_liability.Grp='Grp' "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability set amt =RPT_In_come_by_detail_Grp.amt" & _
                   " from RPT_In_come_by_detail_Grp  " & _
                   " where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " & _
                   " and RPT_BLS_liability.Grp='Grp' "
                Conn.Execute(str_month1)
                str_month1 = "  update RPT_BLS_liability set open_amt =RPT_In_come_by_detail_Grp.open_amt" & _
                   " from RPT_In_come_by_detail_Grp  " & _
                   " where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " & _
                   " and RPT_BLS_liability.Grp='Grp' "
                Conn.Execute(str_month1)

            End If
        Else


            ' Without chk_kip, only SF_id and SF_nm are copied into the headers. The amounts are
            ' computed below from the journal instead of coming from Barrance.
            str_month1 = "    delete RPT_BLS_liability "
            Conn.Execute(str_month1)
            str_month1 = "    delete RPT_BLS_liability_item "
            Conn.Execute(str_month1)

            str_month1 = " insert into  RPT_BLS_liability (SF_id,SF_nm)      SELECT  SF_id,SF_nm  from   BLS_liability   "
            Conn.Execute(str_month1)

            str_month1 = "    delete RPT_BLS_liability_item "
            Conn.Execute(str_month1)
            str_month1 = " insert into  RPT_BLS_liability_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   BLS_liability_item   "
            Conn.Execute(str_month1)

            ' This check only decides which Opening rows count as opening balances. The filter
            ' strings are appended straight after the date condition, so when they are not empty
            ' they must begin with their own SQL connector. BETWEEN includes both end dates.
            MDConnection.LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(DpFromdate.Value, "yyyy-MM-dd") & "' and  '" & _
                                Format(DpTodate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   ", RSC)
            If RSC.RecordCount > 0 Then
                ' When Opening has rows inside the range, those rows are used as the opening
                ' balances. The delete and the insert go in one batch, so the staging table is
                ' reset on either branch.
                str_month1 = "    delete RPT_Barande_1 " & _
                             " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                             "      SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening   " & _
                             " where  date_work BETWEEN '" & Format(DpFromdate.Value, "yyyy-MM-dd") & "' and  '" & Format(DpTodate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & ""
                Conn.Execute(str_month1)
            Else
                ' With no Opening rows in the range, the opening balances come from Opening rows
                ' dated before the from-date.
                str_month1 = "    delete RPT_Barande_1 " & _
                           " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                           "      SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening   " & _
                           " where  date_work < '" & Format(DpFromdate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & ""
                Conn.Execute(str_month1)

            End If

            ' The gen_jn check uses a different filter set from Opening: country, donor and office
            ' strings instead of department.
            str_month1 = "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(DpFromdate.Value, "yyyy-MM-dd") & _
                                "' and  '" & Format(DpTodate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & _
                                AllUser.Shr_Donnor & "   " & _
                                AllUser.Office_com & "  "
            MDConnection.LoadRs(str_month1, RSC)

            If RSC.RecordCount > 0 Then

                ' Journal movement inside the range is summed per ac_code into amt_dr and amt_cr.
                ' These become separate staging rows from the opening rows and are merged by the
                ' group-by later.
                str_month1 = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                             " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn " & _
                             " where  date_work BETWEEN '" & Format(DpFromdate.Value, "yyyy-MM-dd") & "' and  '" & Format(DpTodate.Value, "yyyy-MM-dd") & "'  " & _
                             AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & _
                             AllUser.Office_com & "     " & _
                             "group by  ac_code   "
                Conn.Execute(str_month1)


                ' Journal lines dated before the from-date are summed as further opening amounts.
                ' If one account has 100 debit before the range and 40 debit and 10 credit inside
                ' it, this gives one row with open_amt_dr 100 and another with amt_dr 40 and
                ' amt_cr 10.
                str_month1 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
               " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn " & _
               " where  date_work < '" & Format(DpFromdate.Value, "yyyy-MM-dd") & "'   " & _
               AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & _
               AllUser.Office_com & "     " & _
               "group by  ac_code   "
                Conn.Execute(str_month1)
            Else
                ' With no journal lines in the range, only the pre-range journal totals are
                ' staged, so every account's movement stays NULL until it is zeroed.
                str_month1 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                        " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn " & _
                        " where  date_work < '" & Format(DpFromdate.Value, "yyyy-MM-dd") & "'   " & _
                        AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & _
                        AllUser.Office_com & "    group by  ac_code   "
                Conn.Execute(str_month1)
            End If


            str_month1 = "  update RPT_Barande set open_amt_dr=0    update RPT_Barande set open_amt_cr=0  "

            Conn.Execute(str_month1)

            ' Each insert fills only some columns. Zeroing the NULLs in the staging rows means the
            ' per-account sums below come out as numbers, not NULL.
            str_month1 = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   " & _
                         "update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   " & _
                          "update RPT_Barande_1 set amt_dr=0 where amt_dr is null    " & _
                          "update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & _
                          "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    " & _
                          "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(str_month1)

            str_month1 = "  delete RPT_Barande  "
            Conn.Execute(str_month1)

            ' Rebuilds RPT_Barande with one row per ac_code, merging the opening and movement
            ' rows. The close columns are not inserted here and are filled next.
            str_month1 = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                         "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(str_month1)

            ' Nets the opening balance onto one side. With dr 300 and cr 120, the first statement
            ' leaves dr 180 and cr 0. The second statement then skips the row because 0 >= 180 is
            ' false. When both sides are equal, both end at 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

            ' The closing balance is opening plus movement, put on whichever side is larger. With
            ' open_amt_dr 180, amt_dr 40 and amt_cr 10, close_amt_dr becomes 210 and close_amt_cr
            ' stays NULL. When the two sides are equal, both close columns become 0.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' Clears the close side that the two statements above left unwritten, along with any
            ' other NULLs, so the item joins copy numbers.
            str_month1 = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   " & _
                        "update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   " & _
                         "update RPT_Barande set amt_dr=0 where amt_dr is null    " & _
                         "update RPT_Barande set amt_cr=0 where amt_cr is null  " & _
                         "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    " & _
                         "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(str_month1)

            ' Only items with kong = 1 get Total_amt. List_id 0 takes the closing balance and
            ' List_id 1 takes the period movement, with chk choosing DR, CR or one of the two
            ' differences.
            str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR' " & _
                        "and RPT_BLS_liability_item.List_id=0 and RPT_BLS_liability_item.kong=1 "
            Conn.Execute(str_month1)

            str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR' " & _
                      "and RPT_BLS_liability_item.List_id=0 and RPT_BLS_liability_item.kong=1 "
            Conn.Execute(str_month1)

            str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_Dr from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR' " & _
                     " and RPT_BLS_liability_item.List_id=1 and RPT_BLS_liability_item.kong=1"
            Conn.Execute(str_month1)

            str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_cr from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR' " & _
                       " and RPT_BLS_liability_item.List_id=1 and RPT_BLS_liability_item.kong=1 "
            Conn.Execute(str_month1)

            str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR' " & _
                " and RPT_BLS_liability_item.List_id=0 and RPT_BLS_liability_item.kong=1"
            Conn.Execute(str_month1)

            str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
                  " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR' " & _
                   " and RPT_BLS_liability_item.List_id=0  and RPT_BLS_liability_item.kong=1 "
            Conn.Execute(str_month1)

            str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR' " & _
                " and RPT_BLS_liability_item.List_id=1 and RPT_BLS_liability_item.kong=1 "
            Conn.Execute(str_month1)

            str_month1 = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
                 " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR' " & _
                  " and RPT_BLS_liability_item.List_id=1  and RPT_BLS_liability_item.kong=1 "
            Conn.Execute(str_month1)


            '=============
            str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.close_amt_dr from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR' " & _
                        "and RPT_BLS_liability_item.List_id=0 and RPT_BLS_liability_item.phk=1 "
            ' The same eight rules run again for items with phk = 1, writing into Total_amt2. An
            ' item with both flags set gets a value in both columns.
            Conn.Execute(str_month1)

            str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.close_amt_cr from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR' " & _
                      "and RPT_BLS_liability_item.List_id=0 and RPT_BLS_liability_item.phk=1 "
            Conn.Execute(str_month1)

            str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.amt_Dr from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR' " & _
                     " and RPT_BLS_liability_item.List_id=1 and RPT_BLS_liability_item.phk=1"
            Conn.Execute(str_month1)

            str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.amt_cr from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR' " & _
                       " and RPT_BLS_liability_item.List_id=1 and RPT_BLS_liability_item.phk=1 "
            Conn.Execute(str_month1)

            str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR' " & _
                " and RPT_BLS_liability_item.List_id=0 and RPT_BLS_liability_item.phk=1"
            Conn.Execute(str_month1)

            str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
                  " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR' " & _
                   " and RPT_BLS_liability_item.List_id=0  and RPT_BLS_liability_item.phk=1 "
            Conn.Execute(str_month1)

            str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR' " & _
                " and RPT_BLS_liability_item.List_id=1 and RPT_BLS_liability_item.phk=1 "
            Conn.Execute(str_month1)

            str_month1 = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
                 " where RPT_Barande.ac_code= RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR' " & _
                  " and RPT_BLS_liability_item.List_id=1  and RPT_BLS_liability_item.phk=1 "
            Conn.Execute(str_month1)

            '===============
            str_month1 = " insert into  RPT_BLS_liability_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)" & _
                        "      SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_BLS_liability_item " & _
                        " group by  SF_id,kong,phk "
            ' Items are collapsed per SF_id, kong and phk as on the Financ path, and the detail
            ' rows are then removed.
            Conn.Execute(str_month1)
            str_month1 = "delete RPT_BLS_liability_item where lck=0"
            Conn.Execute(str_month1)

            ' A header's amt comes from its summed item row with kong = 1, and amt2 comes from its
            ' summed row with phk = 1. A header with no such row keeps NULL in that column.
            str_month1 = "  update RPT_BLS_liability set amt=RPT_BLS_liability_item.Total_amt " & _
                    " from RPT_BLS_liability_item " & _
                 " where RPT_BLS_liability.SF_id= RPT_BLS_liability_item.SF_id  and RPT_BLS_liability_item.kong=1 "
            Conn.Execute(str_month1)

            str_month1 = "  update RPT_BLS_liability set amt2=RPT_BLS_liability_item.Total_amt2 " & _
                    " from RPT_BLS_liability_item " & _
                 " where RPT_BLS_liability.SF_id= RPT_BLS_liability_item.SF_id  and RPT_BLS_liability_item.phk=1 "
            Conn.Execute(str_month1)


            ' close_amt is the sum of the two. It is NULL when a header has only kong or only phk
            ' items.
            str_month1 = "  update RPT_BLS_liability set close_amt=amt+amt2  "
            Conn.Execute(str_month1)

        End If

        ' From here on, every branch runs. Each section total uses the same pattern: copy the
        ' matching lines into RPT_BLS_liability_sum with SF_id cut to the prefix and lck=0, add
        ' one summed row with lck=1, delete the lck=0 rows, then write the sum into the header
        ' line. It rolls up amt, amt2, close_amt, open_amt and Total.
        str_month1 = " delete RPT_BLS_liability_sum "
        Conn.Execute(str_month1)

        ' The four-character cut picks detail lines such as 'I.1.1' or 'I.1.2' and turns all of
        ' them into 'I.1.', so the group-by gives one total row. 'I.1' itself and 'I.10' do not
        ' match.
        str_month1 = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                     " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where LEFT (SF_id ,4)='I.1.'    "
        Conn.Execute(str_month1)

        str_month1 = "   insert into  RPT_BLS_liability_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                     " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_BLS_liability_sum  group by SF_id   "
        Conn.Execute(str_month1)


        str_month1 = " delete RPT_BLS_liability_sum where lck=0 "
        Conn.Execute(str_month1)

        ' The update has no join condition, so header 'I.1' takes the single row left in the sum
        ' table. If no 'I.1.' lines exist, the table is empty and the header keeps its earlier
        ' values.
        str_month1 = "  update  RPT_BLS_liability set RPT_BLS_liability.amt= RPT_BLS_liability_sum.amt ,RPT_BLS_liability.amt2= RPT_BLS_liability_sum.amt2 " & _
                     ",RPT_BLS_liability.close_amt= RPT_BLS_liability_sum.close_amt ,RPT_BLS_liability.open_amt= RPT_BLS_liability_sum.open_amt ,RPT_BLS_liability.Total= RPT_BLS_liability_sum.Total " & _
                     " from  RPT_BLS_liability_sum where RPT_BLS_liability.SF_id='I.1'"
        Conn.Execute(str_month1)


        str_month1 = " delete RPT_BLS_liability_sum "
        Conn.Execute(str_month1)

        ' Same four steps for section 'I.2', starting from a freshly emptied sum table so the
        ' 'I.1' total is not carried over.
        str_month1 = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                     " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where LEFT (SF_id ,4)='I.2.'    "
        Conn.Execute(str_month1)

        str_month1 = "   insert into  RPT_BLS_liability_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                     " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_BLS_liability_sum  group by SF_id   "
        Conn.Execute(str_month1)


        str_month1 = " delete RPT_BLS_liability_sum where lck=0 "
        Conn.Execute(str_month1)

        str_month1 = "  update  RPT_BLS_liability set RPT_BLS_liability.amt= RPT_BLS_liability_sum.amt ,RPT_BLS_liability.amt2= RPT_BLS_liability_sum.amt2 " & _
                    ",RPT_BLS_liability.close_amt= RPT_BLS_liability_sum.close_amt ,RPT_BLS_liability.open_amt= RPT_BLS_liability_sum.open_amt ,RPT_BLS_liability.Total= RPT_BLS_liability_sum.Total " & _
                    " from  RPT_BLS_liability_sum where RPT_BLS_liability.SF_id='I.2'"
        Conn.Execute(str_month1)

        str_month1 = " delete RPT_BLS_liability_sum "
        Conn.Execute(str_month1)

        ' Same steps for section 'I.3'.
        str_month1 = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                     " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where LEFT (SF_id ,4)='I.3.'    "
        Conn.Execute(str_month1)

        str_month1 = "   insert into  RPT_BLS_liability_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                     " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_BLS_liability_sum  group by SF_id   "
        Conn.Execute(str_month1)

        str_month1 = " delete RPT_BLS_liability_sum where lck=0 "
        Conn.Execute(str_month1)

        str_month1 = "  update  RPT_BLS_liability set RPT_BLS_liability.amt= RPT_BLS_liability_sum.amt ,RPT_BLS_liability.amt2= RPT_BLS_liability_sum.amt2 " & _
                    ",RPT_BLS_liability.close_amt= RPT_BLS_liability_sum.close_amt ,RPT_BLS_liability.open_amt= RPT_BLS_liability_sum.open_amt ,RPT_BLS_liability.Total= RPT_BLS_liability_sum.Total " & _
                    " from  RPT_BLS_liability_sum where RPT_BLS_liability.SF_id='I.3'"
        Conn.Execute(str_month1)

        '==============
        str_month1 = " delete RPT_BLS_liability_sum "
        Conn.Execute(str_month1)

        ' This reads the I.1, I.2 and I.3 headers just written above, so it must run after those
        ' three blocks. Cutting each to 'I.' makes them one group. For example, amt values of 500,
        ' 300 and 200 give 1000 on header 'I'.
        str_month1 = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                     " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where SF_id='I.1'    "
        Conn.Execute(str_month1)
        str_month1 = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                     " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where SF_id='I.2'    "
        Conn.Execute(str_month1)
        str_month1 = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                     " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where SF_id='I.3'    "
        Conn.Execute(str_month1)


        str_month1 = "   insert into  RPT_BLS_liability_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                     " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_BLS_liability_sum  group by SF_id   "
        Conn.Execute(str_month1)

        str_month1 = " delete RPT_BLS_liability_sum where lck=0 "
        Conn.Execute(str_month1)

        str_month1 = "  update  RPT_BLS_liability set RPT_BLS_liability.amt= RPT_BLS_liability_sum.amt ,RPT_BLS_liability.amt2= RPT_BLS_liability_sum.amt2 " & _
                 ",RPT_BLS_liability.close_amt= RPT_BLS_liability_sum.close_amt ,RPT_BLS_liability.open_amt= RPT_BLS_liability_sum.open_amt ,RPT_BLS_liability.Total= RPT_BLS_liability_sum.Total " & _
                 " from  RPT_BLS_liability_sum where RPT_BLS_liability.SF_id='I'"
        Conn.Execute(str_month1)


        str_month1 = " delete RPT_BLS_liability_sum "
        Conn.Execute(str_month1)
        ' The three-character cut maps 'II.1' or 'II.2.4' to 'II.'. 'III.1' cuts to 'III' and is
        ' left out, so section III is not counted in II.
        str_month1 = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                     " select LEFT (SF_id ,3) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where LEFT (SF_id ,3)='II.'    "
        Conn.Execute(str_month1)

        str_month1 = "   insert into  RPT_BLS_liability_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                     " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_BLS_liability_sum  group by SF_id   "
        Conn.Execute(str_month1)


        str_month1 = " delete RPT_BLS_liability_sum where lck=0 "
        Conn.Execute(str_month1)


        str_month1 = "  update  RPT_BLS_liability set RPT_BLS_liability.amt= RPT_BLS_liability_sum.amt ,RPT_BLS_liability.amt2= RPT_BLS_liability_sum.amt2 " & _
                 ",RPT_BLS_liability.close_amt= RPT_BLS_liability_sum.close_amt ,RPT_BLS_liability.open_amt= RPT_BLS_liability_sum.open_amt ,RPT_BLS_liability.Total= RPT_BLS_liability_sum.Total " & _
                 " from  RPT_BLS_liability_sum where RPT_BLS_liability.SF_id='II'"
        Conn.Execute(str_month1)

        str_month1 = " delete RPT_BLS_liability_sum "
        Conn.Execute(str_month1)
        ' Section III uses a four-character cut to 'III.' and writes the total into header 'III'.
        ' It is the last step, and the report tables are complete after it.
        str_month1 = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                     " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where LEFT (SF_id ,4)='III.'    "
        Conn.Execute(str_month1)

        str_month1 = "   insert into  RPT_BLS_liability_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                     " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_BLS_liability_sum  group by SF_id   "
        Conn.Execute(str_month1)


        str_month1 = " delete RPT_BLS_liability_sum where lck=0 "
        Conn.Execute(str_month1)

        str_month1 = "  update  RPT_BLS_liability set RPT_BLS_liability.amt= RPT_BLS_liability_sum.amt ,RPT_BLS_liability.amt2= RPT_BLS_liability_sum.amt2 " & _
                    ",RPT_BLS_liability.close_amt= RPT_BLS_liability_sum.close_amt ,RPT_BLS_liability.open_amt= RPT_BLS_liability_sum.open_amt ,RPT_BLS_liability.Total= RPT_BLS_liability_sum.Total " & _
                    " from  RPT_BLS_liability_sum where RPT_BLS_liability.SF_id='III'"
        Conn.Execute(str_month1)


    End Sub
End Class
