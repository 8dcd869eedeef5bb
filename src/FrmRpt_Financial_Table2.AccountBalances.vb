' Builds an account balance report in two work tables through the connection Conn. RPT_Barande_1
' collects raw per-account debit and credit rows, and RPT_Barande holds one netted row per
' account. Barrance clears the staging table and loads opening rows from Opening for the From
' date's year. It then adds gen_jn sums and, when ComboBox1 index 2 is selected, adjustment item
' sums, each split into an in-period part and a same-year part dated before the From date. Finally
' it zeroes NULLs, groups the staging rows per account into RPT_Barande and nets the opening and
' closing sides.
Option Explicit On
Imports ADODB
Partial Public Class FrmRpt_Financial_Table2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The two branches, chosen by OptYear, run the same statements and differ only in what happens
    ''' when the Opening probe finds no rows. Each step relies on the one before it having cleared
    ''' old rows or replaced NULLs, so the order must be kept. Every data insert joins AP_Office and
    ''' keeps only offices whose ck is '1'.
    ''' </summary>
    Private Sub Barrance()
        Dim sSQL As String
        If OptYear.Checked = True Then
            '*************** BeforBalance ************************
            sSQL = "    delete RPT_Barande_1 "
            ' Old staging rows are removed first because every later insert appends, and the final
            ' grouping sums whatever rows are present.
            Conn.Execute(sSQL)

            ' This probe only decides which path runs below, through RSC.RecordCount. The AllUser
            ' fragments are pasted after a complete condition, so each must be blank or start with
            ' its own connective such as and, or the SQL will not parse.
            LoadRs("SELECT acc_code " & _
                " FROM Opening " & _
                " where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                "" & AllUser.shr_Department & " " & _
                "" & AllUser.Shr_Donnor & " " & _
                "" & AllUser.Open_code & "  ", RSC)
            ' Opening rows are copied one for one, without summing, into the opening columns only.
            ' amt_dr, amt_cr and the close columns stay NULL until the zeroing pass.
            If RSC.RecordCount > 0 Then
                ' The AP_Office ck filter exists only here, not in the probe, so the probe can
                ' count rows that this insert leaves out.
                sSQL = "  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      " & _
                            "SELECT  acc_code,amt_dr,amt_cr  " & _
                            "from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    " & _
                            "where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                            "" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Open_code & " "
                Conn.Execute(sSQL)
            Else
                ' When the probe is empty, the same delete and insert are sent as one batch, so
                ' the staging table is cleared before any journal rows are added.
                sSQL = "    delete RPT_Barande_1 " & _
                    " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      " & _
                            "SELECT  acc_code,amt_dr,amt_cr  " & _
                            "from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    " & _
                            "where  AP_Office.ck ='1'  and    year(Opening.date_work) ='" & Format(dpFromDate.Value, "yyyy") & "'" & _
                            "" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Open_code & " "
                Conn.Execute(sSQL)
            End If

            '********************* gen_gn   **************************
            LoadRs("SELECT ac_code " & _
            " FROM gen_jn " & _
             " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
             "" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.S_code & "   ", RSC)
            If RSC.RecordCount > 0 Then
                ' In-period journal totals per account go to amt_dr and amt_cr. BETWEEN includes
                ' both the From day and the To day.
                sSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                            "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                            "from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id    " & _
                            " where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                            "" & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.S_code & "    group by  ac_code   "
                Conn.Execute(sSQL)

                ' Journal totals dated before the From date but in the same calendar year are
                ' added to the opening columns, beside the Opening rows. For example, a From date
                ' in March of year Y picks up entries from January and February of Y, and the year
                ' test excludes earlier years.
                sSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                            "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                            "from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id    " & _
                            " where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                            "" & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "   " & AllUser.S_code & "    group by  ac_code   "
                Conn.Execute(sSQL)
            Else
                ' Without in-period journal rows, only the before-From-date part is inserted, so
                ' an account can still show an opening balance. Here the year condition sits
                ' between the AllUser fragments, which gives the same filter as long as each
                ' fragment is a self-contained and-clause.
                sSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                            "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                            "from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id    " & _
                            " where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & _
                            "" & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.S_code & "      group by  ac_code   "
                Conn.Execute(sSQL)
            End If

            '******************* AP_ACC_adjust_Item  ***********************


            If ComboBox1.SelectedIndex = 2 Then
                ' Adjustment items count only when ComboBox1 has index 2 selected. For any other
                ' selection the report reflects only Opening and gen_jn.
                LoadRs("SELECT ac_code " & _
                " FROM AP_ACC_adjust_Item   " & _
                " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                "" & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & "     " & AllUser.S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    ' In-period adjustment sums per account go to the movement columns. Unlike the
                    ' probe, these inserts append only Shr_Donnor and S_code, not shr_Department.
                    sSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                                "SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  " & _
                                "from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id    " & _
                                " where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                                "" & AllUser.Shr_Donnor & "    " & AllUser.S_code & "    group by  ac_code   "
                    Conn.Execute(sSQL)

                    ' Adjustments dated earlier in the From date's year are added to the opening
                    ' columns, in the same way as the journal step.
                    sSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                                "SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  " & _
                                "from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id    " & _
                                " where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & _
                                "" & AllUser.Shr_Donnor & "   " & AllUser.S_code & "    group by  ac_code   "
                    Conn.Execute(sSQL)

                Else
                    ' With no in-period adjustments, only the earlier same-year adjustment totals
                    ' are inserted as opening amounts.
                    sSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                                "SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  " & _
                                "from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id    " & _
                                " where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & _
                                "" & AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.S_code & "      group by  ac_code   "
                    Conn.Execute(sSQL)
                End If

            End If


            ' Each insert fills only two of the six amount columns, and the others arrive NULL.
            ' Setting them to 0 keeps the group sums and the netting arithmetic from producing
            ' NULL, which would make a row match none of the netting updates. The close columns
            ' are never inserted here, so they always become 0 in the staging table.
            sSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
             "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
             "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null " & _
             "   update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
            "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null " & _
             "   update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sSQL)

            ' The result table is emptied before it is rebuilt from the staging rows.
            sSQL = "  delete RPT_Barande  "
            Conn.Execute(sSQL)

            ' Collapses to one row per ac_code. For example, an Opening row with dr 500, an
            ' earlier journal row with dr 100 and cr 50, and a period row with dr 20 and cr 300
            ' become open_amt_dr 600, open_amt_cr 50, amt_dr 20, amt_cr 300. The close columns are
            ' left NULL here.
            sSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
             "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(sSQL)

            ' The SET expressions read the row's values from before the update, so the subtraction
            ' uses the old credit even though open_amt_cr is set to 0 in the same statement. With
            ' 600 and 50 this leaves open_amt_dr 550 and open_amt_cr 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                         " where open_amt_dr  >= open_amt_cr ")
            ' Rows with the larger credit are netted here: 100 dr and 400 cr become 0 and 300.
            ' Rows netted by the previous update now have open_amt_cr 0, so they match only if
            ' both sides are 0, and then they stay 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                         " where open_amt_cr  >= open_amt_dr ")

            ' The closing balance is the netted opening plus the period movement, put on the debit
            ' side when debits are at least the credits. Continuing the example, 550+20 against
            ' 0+300 gives close_amt_dr 270.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                    " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            ' When credits dominate, the difference goes to close_amt_cr. For example, open_amt_dr
            ' 300, amt_dr 50 and amt_cr 400 give 350 against 400, so close_amt_cr is 50. On a tie
            ' both updates run and both closing columns become 0.
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
            " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' After the two updates, the closing column on the losing side of each row is still
            ' NULL. This pass sets it to 0 so that both sides of every row hold a number.
            sSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
             "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
             "  update RPT_Barande set amt_dr=0 where amt_dr is null " & _
             "   update RPT_Barande set amt_cr=0 where amt_cr is null" & _
            "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null " & _
             "   update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sSQL)

        Else
            '*************** BeforBalance ************************
            sSQL = "    delete RPT_Barande_1 "
            Conn.Execute(sSQL)

            ' The steps mirror the year branch, except that when this probe finds nothing no
            ' opening rows are inserted, and the staging table stays as cleared above.
            LoadRs("SELECT acc_code " & _
                " FROM Opening " & _
                " where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                "" & AllUser.shr_Department & " " & _
                "" & AllUser.Shr_Donnor & " " & _
                "" & AllUser.Open_code & "  ", RSC)
            ' Opening rows are copied unsummed into the opening columns, limited to offices with
            ' ck '1'.
            If RSC.RecordCount > 0 Then
                sSQL = "    insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      " & _
                            "SELECT  acc_code,amt_dr,amt_cr  " & _
                            "from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    " & _
                            "where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                            "" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Open_code & " "
                Conn.Execute(sSQL)
            Else
            End If

            '********************* gen_gn   **************************
            LoadRs("SELECT ac_code " & _
            " FROM gen_jn " & _
             " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
             "" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.S_code & "   ", RSC)
            ' A non-empty period probe adds both the in-period totals and the earlier same-year
            ' totals for gen_jn.
            If RSC.RecordCount > 0 Then
                sSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                            "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                            "from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id    " & _
                            " where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                            "" & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.S_code & "    group by  ac_code   "
                Conn.Execute(sSQL)

                sSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                            "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                            "from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id    " & _
                            " where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                            "" & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "     " & AllUser.S_code & "    group by  ac_code   "
                Conn.Execute(sSQL)
            Else

                ' Only the journal totals dated before the From date within its year are added
                ' when the period has no journal rows.
                sSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                            "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                            "from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id    " & _
                            " where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & _
                            "" & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.S_code & "      group by  ac_code   "
                Conn.Execute(sSQL)
            End If

            '******************* AP_ACC_adjust_Item  ***********************
            If ComboBox1.SelectedIndex = 2 Then
                ' The adjustment items are again conditional on ComboBox1 index 2, with the same
                ' split into in-period and earlier same-year sums.
                LoadRs("SELECT ac_code " & _
                " FROM AP_ACC_adjust_Item   " & _
                " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                "" & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & "     " & AllUser.S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    sSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                                "SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  " & _
                                "from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id    " & _
                                " where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                                "" & AllUser.Shr_Donnor & "    " & AllUser.S_code & "    group by  ac_code   "
                    Conn.Execute(sSQL)

                    sSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                                "SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  " & _
                                "from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id    " & _
                                " where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & _
                                "" & AllUser.Shr_Donnor & "   " & AllUser.S_code & "    group by  ac_code   "
                    Conn.Execute(sSQL)

                Else
                    ' Without in-period adjustments, only the earlier same-year adjustment totals
                    ' go to the opening columns.
                    sSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                                "SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  " & _
                                "from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id    " & _
                                " where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & _
                                "" & AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.S_code & "      group by  ac_code   "
                    Conn.Execute(sSQL)
                End If

            End If


            ' NULLs must be zeroed before grouping, as in the year branch, or the sums and the
            ' netting below produce NULL.
            sSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
             "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
             "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null " & _
             "   update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
            "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null " & _
             "   update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sSQL)

            sSQL = "  delete RPT_Barande  "
            Conn.Execute(sSQL)

            ' Builds one summed row per account from the staging rows. The close columns are
            ' filled by the updates that follow.
            sSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
             "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(sSQL)

            ' Moves the opening difference to the debit side when debit is at least credit. The
            ' right-hand sides use the values from before the update.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                         " where open_amt_dr  >= open_amt_cr ")

            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                         " where open_amt_cr  >= open_amt_dr ")

            ' Each pair of closing updates puts the net total on exactly one side, or sets both to
            ' 0 on a tie.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                    " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
            " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' Sets the untouched closing column of each row to 0, so that no NULL is left in the
            ' report table.
            sSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
             "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
             "  update RPT_Barande set amt_dr=0 where amt_dr is null " & _
             "   update RPT_Barande set amt_cr=0 where amt_cr is null" & _
            "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null " & _
             "   update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sSQL)

        End If


    End Sub
End Class
