' Builds the supplier balance report data and runs the filter controls that feed it. SUM_OPENSUPP
' reads the range in dpFromDate and dpToDate and copies opening and movement amounts from Opening,
' gen_jn and AP_ACC_adjust_Item into the scratch table RPT_Barande_1. It then rolls them up into
' RPT_Barande, one row per account, with a netted opening balance and a closing balance. The
' quarter, half-year and year handlers write that range into the two pickers, so they must run
' before the report is built. Ticked offices in FG1 fill FG_SEARCH, which Load_SUB_CUS turns into
' supplier rows in FG2, and ticks in FG2 become WHERE clause text in txtSearch_cus_name. The
' shared flag ch_cmb records whether the last change came from a grid edit, so the two check boxes
' that tick every row can keep single ticks instead of clearing them.
Imports ADODB
Partial Public Class FrmRpt_Barnce2
    Inherits Form

    ''' <summary>
    ''' Both RPT_Barande tables are rebuilt on each call, and nothing is returned. An account gets
    ''' several rows in RPT_Barande_1, one for each source and each part of the period, and every
    ''' insert leaves the columns it does not name null. Those nulls are then zeroed, the rows are
    ''' summed per ac_code into RPT_Barande, and the debit and credit sides of the opening pair and
    ''' of the closing pair are netted. Each statement runs on Conn as soon as it is built, so a
    ''' failure part way leaves the tables as far as the last statement that ran.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim SSQL As String
        Dim START_YEAR_Chk As Integer, END_YEAR_Chk As Integer
        Dim SSQL2 As String
        Dim vYear1 As Integer, vYear2 As Integer
        Dim MyARr() As String


        ' With Rdo_kip checked, the amt_dr and amt_cr columns are read. Otherwise the Else part
        ' reads amt_USD_dr and amt_USD_cr, ignores ComboBox1 and never reads AP_ACC_adjust_Item.
        If Rdo_kip.Checked = True Then
            START_YEAR_Chk = Format(dpFromDate.Value, "yyyy")
            END_YEAR_Chk = Format(dpToDate.Value, "yyyy")
            START_YEAR_Chk = START_YEAR_Chk - 1
            END_YEAR_Chk = END_YEAR_Chk - 1

            ' ComboBox1 picks the sources. Index 0 takes Opening and gen_jn, index 1 takes
            ' AP_ACC_adjust_Item alone, and any other index takes all three, including -1 when
            ' nothing is selected.
            If ComboBox1.SelectedIndex = 0 Then
                ReDim MyARr(8)
                ' This query only tests whether Opening has rows inside the range. The AllUser
                ' fragments are pasted straight after the date test, so each must be empty or
                ' start with AND for the SQL to stay valid.
                MyARr(0) = "SELECT acc_code " & _
                           " FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                           AllUser.shr_Department & " " & AllUser.Shr_Donnor & "  "

                ' Only element 0 is filled, so Join returns that one string and the other elements
                ' add nothing. LoadRs fills the shared recordset RSC, which the next test reads.
                LoadRs(Join(MyARr, ""), RSC)
                ' If Opening has rows inside the range, those rows alone become the opening
                ' amounts. Otherwise every Opening row dated before the From date is used, so a
                ' one-year range with no Opening rows in it takes its opening from all earlier
                ' Opening rows.
                If RSC.RecordCount > 0 Then
                    ReDim MyARr(8)
                    ' The delete and the insert run as one batch, and on this path this is the
                    ' only place RPT_Barande_1 is emptied, so it must stay ahead of every other
                    ' insert below. Opening rows are copied one by one without grouping; the later
                    ' GROUP BY merges them.
                    MyARr(0) = "    delete RPT_Barande_1 " & _
                               " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                               "     SELECT  acc_code,amt_dr,amt_cr " & _
                               " from  Opening   " & _
                               " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                               AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " "
                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))
                Else
                    ReDim MyARr(6)
                    ' Same batch with the earlier-entries condition; the delete still has to come
                    ' first.
                    MyARr(0) = "    delete RPT_Barande_1 " & _
                               " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                               "     SELECT  acc_code,amt_dr,amt_cr " & _
                               " from  Opening   " & _
                               " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & _
                               AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " "

                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))
                End If
                '********************************************************************************************************
                '----------------------เปิดหนี้
                ReDim MyARr(10)
                ' gen_jn is filtered with shr_cuntry and Office_com2 instead of shr_Department,
                ' both here and in the inserts that follow.
                MyARr(0) = "SELECT ac_code " & _
                       " FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                       AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "  " & AllUser.Office_com2 & ""
                LoadRs(Join(MyARr, ""), RSC)
                If RSC.RecordCount > 0 Then
                    ReDim MyARr(8)
                    ' Movement inside the range goes in as one summed row per account in amt_dr
                    ' and amt_cr, and the open_ columns of these rows stay null.
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                " from  gen_jn " & _
                                " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & " " & _
                                "  group by  ac_code   "

                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))

                    ReDim MyARr(6)
                    ' gen_jn entries before the From date are added to the opening side as
                    ' separate rows, so one account can get opening amounts from both Opening and
                    ' gen_jn.
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                            " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                            " from  gen_jn " & _
                            " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "  " & _
                            "  group by  ac_code   "

                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))
                Else
                    ' With no gen_jn rows in the range there is no movement to add, only the
                    ' earlier entries.
                    ReDim MyARr(6)
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                " from  gen_jn " & _
                                " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & " " & _
                                "  group by  ac_code   "

                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))

                End If
                '***************************************************************************************************************************************************************************
                SSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & _
                        " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
                         " update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & _
                         " update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & _
                           " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & _
                         " update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
                ' A null on either side of a comparison matches neither netting update, so the
                ' nulls are zeroed before anything is summed or compared. Example: a movement row
                ' inserted with amt_dr 150 and amt_cr 40 gets open_amt_dr and open_amt_cr of 0
                ' here.
                Conn.Execute((SSQL))
                '*************************************************************************************
                SSQL = "  delete RPT_Barande  "
                ' RPT_Barande is cleared only now, once the scratch table is complete.
                Conn.Execute((SSQL))
                ' This gives one row per ac_code, with each column summed over every scratch row
                ' of that account.
                SSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                        "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                Conn.Execute((SSQL))

                ' Nets the opening pair. Example: open_amt_dr 500 and open_amt_cr 200 become 300
                ' and 0.
                Conn.Execute(("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                                          " where open_amt_dr  >= open_amt_cr "))
                ' This update must run after the debit one. Rows the debit update already handled
                ' now have open_amt_cr 0, so they match here only when their net is 0, and both
                ' columns stay 0. Example: 200 debit and 700 credit become 0 and 500.
                Conn.Execute(("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                                          " where open_amt_cr  >= open_amt_dr "))


                ' Netting leaves open_amt_dr minus open_amt_cr unchanged, so the closing figure
                ' equals what the raw sums would give. Example: an opening of 300 debit with
                ' movement of 100 debit and 600 credit gives 400 against 600, so this row is
                ' skipped.
                Conn.Execute(("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                                          " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    "))

                ' Continuing the example, close_amt_cr becomes 600 - 400 = 200, and close_amt_dr
                ' stays null until the next step. When both sides are equal, both closing updates
                ' write 0.
                Conn.Execute((" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                                          " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     "))

                SSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
                        " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
                         " update RPT_Barande set amt_dr=0 where amt_dr is null   " & _
                         " update RPT_Barande set amt_cr=0 where amt_cr is null " & _
                           " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & _
                         " update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
                ' The closing column that neither update set ends as 0, so every numeric column of
                ' RPT_Barande holds a number.
                Conn.Execute((SSQL))

            ElseIf ComboBox1.SelectedIndex = 1 Then

                ' This path reads nothing from Opening, so it has to empty the scratch table with
                ' its own statement.
                SSQL = "    delete RPT_Barande_1"

                Conn.Execute((SSQL))
                ReDim MyARr(10)
                ' Besides the filters the inserts below use, this probe also applies
                ' shr_Department, so the branch is chosen from that narrower set of rows.
                MyARr(0) = "SELECT ac_code " & _
                           " FROM AP_ACC_adjust_Item  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                           AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "  " & AllUser.Office_com2 & ""

                LoadRs(Join(MyARr, ""), RSC)
                ' The split works as it does for gen_jn: movement in the range is added only if
                ' the probe found rows, and earlier entries are added in both cases.
                If RSC.RecordCount > 0 Then


                    ReDim MyARr(8)
                    ' Range sums go to the amt_ columns. Only Shr_Donnor and Office_com2 are
                    ' appended to this statement.
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                " from  AP_ACC_adjust_Item  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & " " & _
                                "  group by  ac_code   "

                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))

                    ReDim MyARr(6)
                    ' Adjustment entries before the From date become opening amounts for each
                    ' account.
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                            " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                            " from  AP_ACC_adjust_Item  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "  " & _
                            "  group by  ac_code   "

                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))

                Else
                    ReDim MyARr(6)
                    ' With no adjustment rows in the range, only the opening side is filled.
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                " from  AP_ACC_adjust_Item  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & " " & _
                                "  group by  ac_code   "

                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))
                End If

                SSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & _
                        " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
                         " update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & _
                         " update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & _
                           " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & _
                         " update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
                ' Each insert above fills just one pair of columns, so the other pair is zeroed
                ' here.
                Conn.Execute((SSQL))
                '*************************************************************************************
                SSQL = "  delete RPT_Barande  "
                Conn.Execute((SSQL))
                ' RPT_Barande is rebuilt from the adjustment rows alone.
                SSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                        "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                Conn.Execute((SSQL))

                ' Keep the same order as in the first branch: debit netting, credit netting, then
                ' the two closing updates.
                Conn.Execute(("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                                          " where open_amt_dr  >= open_amt_cr "))
                Conn.Execute(("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                                          " where open_amt_cr  >= open_amt_dr "))


                Conn.Execute(("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                                          " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    "))

                Conn.Execute((" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                                          " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     "))

                SSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
                        " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
                         " update RPT_Barande set amt_dr=0 where amt_dr is null   " & _
                         " update RPT_Barande set amt_cr=0 where amt_cr is null " & _
                           " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & _
                         " update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
                ' Any closing column left unset becomes 0.
                Conn.Execute((SSQL))

            Else

                '----------------------เปิดหนี้
                ReDim MyARr(8)
                ' This path combines all three sources, and the Opening step below is again what
                ' empties RPT_Barande_1.
                MyARr(0) = "SELECT acc_code " & _
                            " FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                            AllUser.shr_Department & " " & AllUser.Shr_Donnor & "  "

                LoadRs(Join(MyARr, ""), RSC)
                ' As in the first branch, Opening rows inside the range take the place of the
                ' earlier ones as the opening source.
                If RSC.RecordCount > 0 Then
                    ReDim MyARr(8)
                    MyARr(0) = "    delete RPT_Barande_1 " & _
                                " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                "     SELECT  acc_code,amt_dr,amt_cr " & _
                                " from  Opening   " & _
                                " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                                AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " "
                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))
                Else
                    ReDim MyARr(6)
                    MyARr(0) = "    delete RPT_Barande_1 " & _
                                " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                "     SELECT  acc_code,amt_dr,amt_cr " & _
                                " from  Opening   " & _
                                " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & _
                                AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " "

                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))
                End If
                '********************************************************************************************************
                ReDim MyARr(10)
                ' This probe checks gen_jn only. Its row count decides how gen_jn is read below.
                MyARr(0) = "SELECT ac_code " & _
                      " FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                      AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "  " & AllUser.Office_com2 & ""
                LoadRs(Join(MyARr, ""), RSC)
                If RSC.RecordCount > 0 Then

                    ReDim MyARr(8)
                    ' gen_jn range sums go to the movement columns.
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                " from  gen_jn " & _
                                " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & " " & _
                                "  group by  ac_code   "
                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))

                    ReDim MyARr(6)
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                            " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                            " from  gen_jn " & _
                            " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "  " & _
                            "  group by  ac_code   "
                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))

                    ReDim MyARr(8)
                    ' Adjustment entries have no probe of their own; they are added under
                    ' whichever gen_jn branch runs. Their range sums go to the amt_ columns.
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                " from  AP_ACC_adjust_Item  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & " " & _
                                "  group by  ac_code   "
                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))

                    ReDim MyARr(6)
                    ' Earlier adjustment entries add to the opening side next to those from
                    ' Opening and gen_jn.
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                            " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                            " from  AP_ACC_adjust_Item  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "  " & _
                            "  group by  ac_code   "
                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))
                Else
                    ' This branch reads gen_jn only for entries dated before the From date.
                    ' AP_ACC_adjust_Item movement inside the range still goes to amt_, and its
                    ' earlier entries go to open_.
                    ReDim MyARr(8)
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                " from  AP_ACC_adjust_Item  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & " " & _
                                "  group by  ac_code   "
                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))

                    ReDim MyARr(6)
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                           " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                           " from  gen_jn " & _
                           " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & " " & _
                           "  group by  ac_code   "
                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))

                    ReDim MyARr(6)
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                           " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                           " from  AP_ACC_adjust_Item  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "  " & _
                           "  group by  ac_code   "
                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))
                End If
                SSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & _
                       " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
                        " update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & _
                        " update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & _
                          " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & _
                        " update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
                ' Zeroing here covers rows from all three sources before they are summed.
                Conn.Execute((SSQL))
                SSQL = "  delete RPT_Barande  "

                ' RPT_Barande is emptied only after every source is in the scratch table.
                Conn.Execute((SSQL))
                SSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                            "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                ' After this, each account's single row carries the combined totals from Opening,
                ' gen_jn and the adjustments.
                Conn.Execute((SSQL))

                ' The debit netting must run before the credit netting, as in the other branches.
                Conn.Execute(("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                                          " where open_amt_dr  >= open_amt_cr "))
                Conn.Execute(("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                                          " where open_amt_cr  >= open_amt_dr "))


                ' Example: a netted opening of 250 credit, with movement of 400 debit from gen_jn
                ' and 50 credit from adjustments, gives 400 against 300, so close_amt_dr is 100.
                Conn.Execute(("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                                          " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    "))

                Conn.Execute((" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                                          " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     "))

                SSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
                       " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
                        " update RPT_Barande set amt_dr=0 where amt_dr is null   " & _
                        " update RPT_Barande set amt_cr=0 where amt_cr is null " & _
                          " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & _
                        " update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
                ' Columns the closing updates skipped become 0.
                Conn.Execute((SSQL))

            End If
        Else


            vYear1 = Format(dpFromDate.Value, "yyyy")
            vYear2 = Format(dpToDate.Value, "yyyy")

            vYear1 = vYear1 - 1
            vYear2 = vYear2 - 1
            '----------------------เปิดหนี้
            ReDim MyARr(8)
            ' The probes work as on the Rdo_kip path, but every amount below comes from the USD
            ' columns.
            MyARr(0) = "SELECT acc_code " & _
                      " FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                      AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " "
            LoadRs(Join(MyARr, ""), RSC)
            If RSC.RecordCount > 0 Then
                ReDim MyARr(8)
                ' amt_USD_dr and amt_USD_cr go into the same open_ columns the Rdo_kip path uses,
                ' so RPT_Barande has one layout for either currency.
                MyARr(0) = "    delete RPT_Barande_1 " & _
                          " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                          "     SELECT  acc_code,amt_USD_dr,amt_USD_cr " & _
                          " from  Opening   " & _
                          " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                          AllUser.shr_Department & " " & AllUser.Shr_Donnor & ""
                SSQL2 = Join(MyARr, "")
                Conn.Execute((SSQL2))
            Else
                ReDim MyARr(6)
                ' With no Opening rows in the range, the USD opening comes from earlier Opening
                ' rows.
                MyARr(0) = "    delete RPT_Barande_1 " & _
                          " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                          "     SELECT  acc_code,amt_USD_dr,amt_USD_cr " & _
                          " from  Opening   " & _
                          " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & _
                          AllUser.shr_Department & " " & AllUser.Shr_Donnor & ""
                SSQL2 = Join(MyARr, "")
                Conn.Execute((SSQL2))
            End If
            ReDim MyARr(10)
            ' This probe on gen_jn decides whether USD movement inside the range is added.
            MyARr(0) = "SELECT ac_code " & _
                    " FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                    AllUser.shr_cuntry & " " & AllUser.Shr_Donnor & "  " & AllUser.Office_com2 & ""
            LoadRs(Join(MyARr, ""), RSC)
            If RSC.RecordCount > 0 Then
                ReDim MyARr(8)
                ' USD movement sums go to amt_dr and amt_cr.
                MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr) " & _
                                " from  gen_jn " & _
                                " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "  " & _
                                "  group by  ac_code   "
                SSQL2 = Join(MyARr, "")
                Conn.Execute((SSQL2))

                ReDim MyARr(6)
                ' Earlier USD gen_jn entries add to the opening side.
                MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                            " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr) " & _
                            " from  gen_jn " & _
                            " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "  " & _
                            "  group by  ac_code   "
                SSQL2 = Join(MyARr, "")
                Conn.Execute((SSQL2))
            Else

                ReDim MyARr(6)
                ' With no gen_jn rows in the range, only the opening side is filled and the amt_
                ' columns stay null until they are zeroed below.
                MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                           " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr) " & _
                           " from  gen_jn " & _
                           " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "  " & _
                           "  group by  ac_code   "
                SSQL2 = Join(MyARr, "")
                Conn.Execute((SSQL2))

            End If

            SSQL2 = "  update RPT_Barande set open_amt_dr=0  " & _
                   "  update RPT_Barande set open_amt_cr=0  "
            Conn.Execute((SSQL2))
            SSQL2 = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & _
                       " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
                        " update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & _
                        " update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & _
                          " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & _
                        " update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            ' These nulls are zeroed before the roll-up so that the sums and comparisons below
            ' work on numbers.
            Conn.Execute((SSQL2))
            SSQL2 = "  delete RPT_Barande  "

            Conn.Execute((SSQL2))
            SSQL2 = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                        "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            ' RPT_Barande gets one USD row per account.
            Conn.Execute((SSQL2))

            ' Same netting order as the other paths: the debit side first, then the credit side.
            Conn.Execute(("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                                      " where open_amt_dr  >= open_amt_cr "))
            Conn.Execute(("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                                      " where open_amt_cr  >= open_amt_dr "))


            ' The closing debit is the combined debit minus the combined credit whenever the debit
            ' side is at least as large.
            Conn.Execute(("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                                      " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    "))

            ' Otherwise the difference goes to close_amt_cr. When both sides are equal, both
            ' updates write 0.
            Conn.Execute((" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                                      " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     "))

            SSQL2 = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
                   " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
                    " update RPT_Barande set amt_dr=0 where amt_dr is null   " & _
                    " update RPT_Barande set amt_cr=0 where amt_cr is null " & _
                      " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & _
                    " update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"

            ' Closing columns that were not set end as 0.
            Conn.Execute((SSQL2))

        End If

    End Sub

    ''' <summary>
    ''' Each option enables only its own period controls and disables the rest; if no option is
    ''' checked, nothing changes. OptDuring is the only option that leaves dpFromDate and dpToDate
    ''' editable. For the quarter, half-year and year choices, their handlers fill those pickers.
    ''' </summary>
    Private Sub Enable_Search_Data()
        If OptDuring.Checked = True Then
            dpFromDate.Enabled = True
            dpToDate.Enabled = True

            dpMonth.Enabled = False
            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = False
            DT_year2.Enabled = False
        ElseIf OptMonth.Checked = True Then
            dpMonth.Enabled = True

            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = False
            DT_year2.Enabled = False
            dpFromDate.Enabled = False
            dpToDate.Enabled = False
        ElseIf OptGrp.Checked = True Then
            dpMonth.Enabled = False

            Cmbgrp.Enabled = True
            DateTimePicker1.Enabled = True
            DateTimePicker2.Enabled = True
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = False
            DT_year2.Enabled = False
            dpFromDate.Enabled = False
            dpToDate.Enabled = False
        ElseIf Opt6month.Checked = True Then
            dpMonth.Enabled = False

            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = True
            DT6month.Enabled = True
            DT6month2.Enabled = True
            DT_year1.Enabled = False
            DT_year2.Enabled = False
            dpFromDate.Enabled = False
            dpToDate.Enabled = False
        ElseIf OptYear.Checked = True Then
            dpMonth.Enabled = False

            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = True
            DT_year2.Enabled = True
            dpFromDate.Enabled = False
            dpToDate.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Fills FG1 with offices chosen by Off_Id and sets the shared Office_code filter that the
    ''' query uses.
    ''' </summary>
    Private Sub Load_Main_CUS()
        ' For "00", every office with a two-character id is listed except "00" itself.
        If Off_Id = "00" Then
            Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & Off_Id & "'  "
        ElseIf Len(Off_Id) = 6 Or Len(Off_Id) = 8 Or Len(Off_Id) = 10 Then
            ' For ids of length 6, 8 or 10, the >= and <= tests on the same prefix amount to
            ' equality. They match Off_Id and every office whose id starts with it, so "010203"
            ' matches both "010203" and "01020304".
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Off_Id & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id & "'       "
        Else
            ' Other lengths list only the direct children: ids that start with Off_Id, are two
            ' characters longer and are not Off_Id itself. For example, "0102" matches "010203"
            ' but not "01020304".
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Off_Id & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id & "'  and  AP_Office.off_id <>'" & Off_Id & "'   and  len(AP_Office.off_id)='" & Len(Off_Id) + 2 & "'  "
        End If


        rs = New ADODB.Recordset
        With Me.FG1
            ' Column 0 is the tick box, and its "0" text for unticked rows is the value the FG1
            ' handlers test.
            .set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
            .FormatString = "    |<              |<                          "
            ' Rows = 0 clears earlier content, so repeated loads do not stack.
            .Rows = 0
        End With
        With rs
            LoadRs("SELECT   *  FROM   AP_Office where 1=1  " & Office_code & "  ORDER BY off_id", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' Each office becomes an unticked row holding the tick box, off_id and off_nm.
                    Me.FG1.AddItem("0" & vbTab & .Fields("off_id").Value.ToString & vbTab & _
                   .Fields("off_nm").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' With no matching office, a single empty row is left.
                Me.FG1.Rows = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds FG2 with one query per FG_SEARCH row. Column 1 of FG_SEARCH, copied from column 1
    ''' of FG1, is matched exactly against Supp_nmL, and each match is added as an unticked row.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        Rs = New Recordset
        FG2.Rows = 0
        Dim RowCount As Integer = 0
        Do While RowCount <> FG_SEARCH.Rows
            ' Quotes are doubled so that a name containing an apostrophe stays inside the N''
            ' literal.
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(RowCount, 1), "'", "''") & "'"
            With Rs
                Call LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", Rs)
                If .RecordCount > 0 Then
                    Do Until .EOF
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    Loop
                ElseIf FG2.Rows = 0 Then
                    ' A blank row is added only while FG2 is still empty, so a miss after earlier
                    ' hits adds nothing. With FG_SEARCH empty, the loop never runs and FG2 keeps
                    ' zero rows.
                    FG2.Rows = 1
                End If
            End With
            RowCount = RowCount + 1
        Loop
    End Sub

    ''' <summary>
    ''' On any key release, rebuilds FG_SEARCH from FG1's ticked rows, storing the FG1 row index and
    ''' column 1. It then refreshes FG2, applies CheckBox1 and rebuilds the supplier clause, in that
    ''' order, so the clause reflects the new FG2 rows.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim RowCount As Integer = 0
        FG_SEARCH.Rows = 0
        Do While RowCount <> FG1.Rows
            ' Example: with three offices and only the second unticked, FG_SEARCH gets rows 0 and
            ' 2.
            If FG1.TextMatrix(RowCount, 0) <> "0" Then
                FG_SEARCH.AddItem(RowCount & vbTab & FG1.TextMatrix(RowCount, 1))
            ElseIf FG1.TextMatrix(RowCount, 0) = "0" Then
                ' ch_cmb is set before cmbMain_Cus_all is unchecked, so its CheckedChanged handler
                ' takes the ch_cmb = 1 path and keeps the user's other ticks.
                ch_cmb = 1
                Me.cmbMain_Cus_all.Checked = False
            End If
            RowCount = RowCount + 1
        Loop
        ' Load_SUB_CUS also runs inside the CheckedChanged handler when the box was checked; this
        ' call covers the case where it was not.
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' A mouse release does the same rebuild as a key release, so ticking either way ends in the
    ''' same state.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim RowCount As Integer = 0
        FG_SEARCH.Rows = 0
        Do While RowCount <> FG1.Rows
            If FG1.TextMatrix(RowCount, 0) <> "0" Then
                FG_SEARCH.AddItem(RowCount & vbTab & FG1.TextMatrix(RowCount, 1))
            ElseIf FG1.TextMatrix(RowCount, 0) = "0" Then
                ch_cmb = 1
                Me.cmbMain_Cus_all.Checked = False
            End If
            RowCount = RowCount + 1
        Loop
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only column 0, the tick box, is editable; the id and name columns stay locked.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' Ticks or clears every office in FG1, then rebuilds FG2 from the resulting FG_SEARCH.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim RowCount As Integer = 0
        ' When checked, every row is ticked and copied to FG_SEARCH.
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            Do While RowCount <> FG1.Rows
                FG1.TextMatrix(RowCount, 0) = "1"
                If FG1.TextMatrix(RowCount, 0) <> "0" Then
                    FG_SEARCH.AddItem(RowCount & vbTab & FG1.TextMatrix(RowCount, 1))
                End If
                RowCount = RowCount + 1
            Loop
            ' ch_cmb goes back to 0, so a later uncheck by the user clears all ticks.
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            ' If the user unchecked the box (ch_cmb is 0), every tick is cleared and FG_SEARCH
            ' ends empty, so FG2 is rebuilt with no suppliers.
            If ch_cmb = 0 Then
                RowCount = 0
                FG_SEARCH.Rows = 0
                Do While RowCount <> FG1.Rows
                    FG1.TextMatrix(RowCount, 0) = "0"
                    If FG1.TextMatrix(RowCount, 0) <> "0" Then
                        FG_SEARCH.AddItem(RowCount & vbTab & FG1.TextMatrix(RowCount, 1))
                    End If
                    RowCount = RowCount + 1
                Loop
            ElseIf ch_cmb = 1 Then
                ' If a grid edit unchecked it (ch_cmb is 1), the ticks stay as the user left them.
                ch_cmb = 1
            End If
        End If
        ' FG2 is refreshed in every case.
        Load_SUB_CUS()
    End Sub

    ''' <summary>
    ''' Sets dpFromDate and dpToDate to the chosen quarter of DateTimePicker1's year and writes a
    ''' caption to txtNo_id.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Call Enable_Search_Data()
        ' An empty choice is forced to index 0. When that changes the index, this event is raised
        ' again and the handler runs for the first quarter before this call finishes.
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If

        ' A year picked in DateTimePicker1 (enabled with the quarter option) is kept.
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = CDate(MWorkSetting)

        ' Indexes 0 to 3 start in months 1, 4, 7 and 10, and each range ends three months later
        ' less a day; index 1 runs from 1 April to 30 June. CDate reads the day/month literal in
        ' the current culture, so these starts assume a day-first format.
        If Cmbgrp.SelectedIndex = 0 Then

            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 3, CDate("01/01/" & Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 3, CDate("01/04/" & Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 3, CDate("01/07/" & Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 3, CDate("01/10/" & Year(DateTimePicker1.Value)))))
        End If
        ' The caption joins fixed text, the quarter name and the four-digit year.
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Uses DT6month's year. Index 0 gives January to June, because 1 January plus six months less
    ''' a day is 30 June. Any other index, including -1, gives July to December.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 6, CDate("01/01/" & Year(DT6month.Value)))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 6, CDate("01/07/" & Year(DT6month.Value)))))
        End If
        ' The caption joins fixed text, the half-year name and the year of DT6month.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when OptYear is checked and when it is unchecked, and each time
    ''' DT_year1 is reset to MWorkSetting's date before the range is set.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Call Enable_Search_Data()
        DT_year1.Value = CDate(MWorkSetting)
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        ' Twelve months less a day gives the last day of the same year, 31 December.
        dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 12, CDate("01/01/" & Year(DT_year1.Value)))))
        ' The year is read back from dpFromDate, so the caption matches the range just set.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        ' This handles rdo_All_Cus only. Its CheckedChanged also fires when choosing rdo_By_Cus
        ' unchecks it, which is how the second branch runs.
        If rdo_All_Cus.Checked = True Then
            ' The two group boxes are locked while every supplier is wanted and opened when
            ' picking by supplier. With neither button checked, they keep their state.
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
        ElseIf rdo_By_Cus.Checked = True Then
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        End If
    End Sub

    Private Sub Check_ALL_CUS()
        ' Ticks or clears every supplier in FG2 as CheckBox1 says; after a grid click (ch_cmb = 1)
        ' the other ticks stay.
        If CheckBox1.Checked = True Then
            ' Ticks every FG2 row when CheckBox1 is on.
            For i As Integer = 0 To FG2.Rows - 1
                FG2.TextMatrix(i, 0) = "1"
            Next
            ' ch_cmb returns to 0, so a later uncheck of CheckBox1 clears all the ticks.
            ch_cmb = 0
        ElseIf ch_cmb = 0 Then
            For i As Integer = 0 To FG2.Rows - 1
                FG2.TextMatrix(i, 0) = "0"
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes the supplier filter into txtSearch_cus_name, which stays empty when nothing is
    ''' ticked. Example: rows A ticked, B unticked and C ticked give WHERE Supp_nmL=N'A' OR
    ''' Supp_nmL=N'C'.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        ' The first ticked name opens the clause with WHERE and each later one adds OR.
        Dim ch As Integer = 1
        txtSearch_cus_name.Text = ""
        For i As Integer = 0 To FG2.Rows - 1
            ' Any value other than "0" counts as ticked.
            If FG2.TextMatrix(i, 0) <> "0" Then
                If ch = 0 Then
                    txtSearch_cus_name.Text &= "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "'   "
                Else
                    txtSearch_cus_name.Text &= "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "' "
                    ch = 0
                End If
            ElseIf ch_cmb = 1 And CheckBox1.Checked Then
                ' Unchecking CheckBox1 fires CheckBox1_CheckedChanged. That handler keeps the
                ' ticks because ch_cmb is 1 and calls this method again with CheckBox1 now clear,
                ' so the full clause is rebuilt before this call exits.
                CheckBox1.Checked = False : Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' The ticks follow CheckBox1 first, and the clause is then built from them.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ' Marks the change as coming from the grid, so an unticked row unchecks CheckBox1 instead
        ' of every tick being cleared.
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' A mouse edit is marked the same way as a key edit.
    ''' </summary>
    Private Sub FG2_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only the tick box column accepts edits.
    ''' </summary>
    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange

    End Sub

    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        ' All offices ticked and the picker panel locked, or none ticked and the panel open.
        For i As Integer = 0 To FG1.Rows - 1
            ' IIf gives 1 or 0, which is stored as the text "1" or "0" that the FG1 handlers
            ' compare with "0". FG_SEARCH and FG2 are not refreshed here; that happens on the next
            ' FG1 edit.
            FG1.TextMatrix(i, 0) = IIf(rdo_All_Cus.Checked, 1, 0)
        Next
        Panel2.Enabled = Not rdo_All_Cus.Checked
    End Sub
End Class
