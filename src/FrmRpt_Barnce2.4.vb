Imports ADODB
Partial Public Class FrmRpt_Barnce2
    Inherits Form

    ''' <summary>
    ''' Rebuilds the per-account trial balance in RPT_Barande. RPT_Barande_1 first gets one row per
    ''' source and account, then RPT_Barande gets one netted row per account. Both tables are
    ''' cleared on every run, so the result depends only on the current date pickers, the option
    ''' chosen and the AllUser filters.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim SSQL As String
        Dim START_YEAR_Chk As Integer, END_YEAR_Chk As Integer
        Dim SSQL2 As String
        Dim vYear1 As Integer, vYear2 As Integer
        Dim MyARr() As String


        ' When Rdo_kip is checked the amt_dr/amt_cr columns are read. Otherwise the
        ' amt_USD_dr/amt_USD_cr columns are read, and ComboBox1 is not consulted.
        If Rdo_kip.Checked = True Then
            ' Format returns the year as text, and it is converted to Integer on assignment.
            START_YEAR_Chk = Format(dpFromDate.Value, "yyyy")
            END_YEAR_Chk = Format(dpToDate.Value, "yyyy")
            START_YEAR_Chk = START_YEAR_Chk - 1
            END_YEAR_Chk = END_YEAR_Chk - 1

            ' Index 0 reads Opening and gen_jn, index 1 reads AP_ACC_adjust_Item only, and any
            ' other index reads all three.
            If ComboBox1.SelectedIndex = 0 Then
                ReDim MyARr(8)
                ' This probe query is used only for its row count. Only MyARr(0) is ever filled,
                ' so Join returns that text alone and the ReDim size has no effect.
                MyARr(0) = "SELECT acc_code " & _
                           " FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                           AllUser.shr_Department & " " & AllUser.Shr_Donnor & "  "

                LoadRs(Join(MyARr, ""), RSC)
                If RSC.RecordCount > 0 Then
                    ReDim MyARr(8)
                    ' The delete runs in the same batch as the insert. This step must therefore
                    ' run before any other insert into RPT_Barande_1, or those rows would be
                    ' wiped. Opening rows are copied one by one and merged per account later by
                    ' the GROUP BY.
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
                    ' With no opening rows inside the range, every opening row dated before the
                    ' From date is taken as the brought-forward balance.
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
                ' Probe for journal movement in the range. Only its row count decides which
                ' inserts follow.
                MyARr(0) = "SELECT ac_code " & _
                       " FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                       AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "  " & AllUser.Office_com2 & ""
                LoadRs(Join(MyARr, ""), RSC)
                If RSC.RecordCount > 0 Then
                    ReDim MyARr(8)
                    ' BETWEEN includes both end dates. Movement inside the range goes to
                    ' amt_dr/amt_cr, and the next insert puts everything before the From date into
                    ' open_amt_dr/open_amt_cr. For a range starting on the 1st, an entry on the
                    ' 1st counts as movement, not opening.
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                " from  gen_jn " & _
                                " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & " " & _
                                "  group by  ac_code   "

                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))

                    ReDim MyARr(6)
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                            " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                            " from  gen_jn " & _
                            " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "  " & _
                            "  group by  ac_code   "

                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))
                Else
                    ' With no journal movement in the range, only the brought-forward sums are
                    ' inserted. The amt_ columns are left NULL here and zeroed below.
                    ReDim MyARr(6)
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                                " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                " from  gen_jn " & _
                                " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & " " & _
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
                ' This must run before the grouping insert. SUM over only NULLs gives NULL, so an
                ' account with journal rows only would get a NULL open sum, make open_amt_dr +
                ' amt_dr NULL, and match neither closing update.
                Conn.Execute((SSQL))
                '*************************************************************************************
                SSQL = "  delete RPT_Barande  "
                Conn.Execute((SSQL))
                ' Merges every source row of an account into one row. The close columns are not
                ' written here.
                SSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                        "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                Conn.Execute((SSQL))

                ' Nets the opening sides. Debit 500 and credit 200 become debit 300 and credit 0,
                ' and the next update's condition, 0 >= 300, then leaves that row alone. Debit 100
                ' and credit 400 skip this update and become credit 300 and debit 0 in the next.
                ' Equal sides end as 0 and 0.
                Conn.Execute(("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                                          " where open_amt_dr  >= open_amt_cr "))
                Conn.Execute(("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                                          " where open_amt_cr  >= open_amt_dr "))


                ' The closing balance goes to the debit side when total debits are at least total
                ' credits. Open debit 300, movement debit 50 and movement credit 400 give 350
                ' against 400, so this row skips here and the next update sets close_amt_cr to 50.
                ' Equal totals match both updates and leave 0 on both sides.
                Conn.Execute(("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                                          " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    "))

                Conn.Execute((" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                                          " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     "))

                ' The close side that was not chosen still holds what the insert left. This pass
                ' turns NULLs into 0 so every row carries numbers on both sides.
                SSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
                        " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
                         " update RPT_Barande set amt_dr=0 where amt_dr is null   " & _
                         " update RPT_Barande set amt_cr=0 where amt_cr is null " & _
                           " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & _
                         " update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute((SSQL))

            ElseIf ComboBox1.SelectedIndex = 1 Then

                ' This choice has no Opening step, and that step is what otherwise clears the work
                ' table, so it is cleared here.
                SSQL = "    delete RPT_Barande_1"

                Conn.Execute((SSQL))
                ReDim MyARr(10)
                ' Probe for adjustment items in the range. Only its row count is used.
                MyARr(0) = "SELECT ac_code " & _
                           " FROM AP_ACC_adjust_Item  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                           AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "  " & AllUser.Office_com2 & ""

                LoadRs(Join(MyARr, ""), RSC)
                If RSC.RecordCount > 0 Then


                    ReDim MyARr(8)
                    ' Same split as the journal: rows inside the range go to the amt_ columns, and
                    ' rows before the From date go to the open_ columns through the next insert.
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                " from  AP_ACC_adjust_Item  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & " " & _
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

                Else
                    ' With no adjustment items in the range, only entries before the From date are
                    ' summed as brought-forward.
                    ReDim MyARr(6)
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
                ' Needed before grouping for the same reason as the journal path: all-NULL sums
                ' would stop the closing updates from matching.
                Conn.Execute((SSQL))
                '*************************************************************************************
                SSQL = "  delete RPT_Barande  "
                Conn.Execute((SSQL))
                SSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                        "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                Conn.Execute((SSQL))

                ' Same netting as above. A row with the larger side left positive has the other
                ' side set to 0.
                Conn.Execute(("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                                          " where open_amt_dr  >= open_amt_cr "))
                Conn.Execute(("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                                          " where open_amt_cr  >= open_amt_dr "))


                ' Same closing rule as above. The debit side is used when total debits are at
                ' least total credits.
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
                Conn.Execute((SSQL))

            Else

                '----------------------เปิดหนี้
                ReDim MyARr(8)
                ' Third choice: the Opening rows, then gen_jn and AP_ACC_adjust_Item appended into
                ' the same work table. The Opening step clears the table, so it has to come first.
                MyARr(0) = "SELECT acc_code " & _
                            " FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                            AllUser.shr_Department & " " & AllUser.Shr_Donnor & "  "

                LoadRs(Join(MyARr, ""), RSC)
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
                ' This probe checks gen_jn only. Its row count also decides how AP_ACC_adjust_Item
                ' is read below.
                MyARr(0) = "SELECT ac_code " & _
                      " FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                      AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "  " & AllUser.Office_com2 & ""
                LoadRs(Join(MyARr, ""), RSC)
                If RSC.RecordCount > 0 Then

                    ReDim MyARr(8)
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                " from  gen_jn " & _
                                " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & " " & _
                                "  group by  ac_code   "
                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))

                    ReDim MyARr(6)
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                            " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                            " from  gen_jn " & _
                            " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "  " & _
                            "  group by  ac_code   "
                    SSQL = Join(MyARr, "")
                    Conn.Execute((SSQL))

                    ReDim MyARr(8)
                    ' Adjustment items are appended beside the journal rows. Both are merged per
                    ' account by the GROUP BY into RPT_Barande.
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                                " from  AP_ACC_adjust_Item  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & " " & _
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
                Else
                    ' This branch reads only entries dated before the From date, from both gen_jn
                    ' and AP_ACC_adjust_Item. No amt_ values are inserted here.
                    ReDim MyARr(6)
                    MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                           " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                           " from  gen_jn " & _
                           " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & " " & _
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
                ' Zeroes NULLs left by the opening-only inserts before grouping, so the later sums
                ' and comparisons work on numbers.
                Conn.Execute((SSQL))
                SSQL = "  delete RPT_Barande  "

                Conn.Execute((SSQL))
                SSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                            "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                Conn.Execute((SSQL))

                ' Opening debits and credits are netted to one side, as in the other choices.
                Conn.Execute(("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                                          " where open_amt_dr  >= open_amt_cr "))
                Conn.Execute(("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                                          " where open_amt_cr  >= open_amt_dr "))


                ' Closing balance per account: (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)
                ' goes to the debit side when it is not negative, and its opposite goes to the
                ' credit side through the next update.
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
                Conn.Execute((SSQL))

            End If
        Else


            ' The USD path follows the same steps as index 0 but reads the amt_USD_ columns into
            ' the same target columns. Netting and closing therefore work the same in either
            ' currency.
            vYear1 = Format(dpFromDate.Value, "yyyy")
            vYear2 = Format(dpToDate.Value, "yyyy")

            vYear1 = vYear1 - 1
            vYear2 = vYear2 - 1
            '----------------------เปิดหนี้
            ReDim MyARr(8)
            MyARr(0) = "SELECT acc_code " & _
                      " FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                      AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " "
            LoadRs(Join(MyARr, ""), RSC)
            If RSC.RecordCount > 0 Then
                ReDim MyARr(8)
                ' The delete runs in the same batch as the insert, so this opening step must stay
                ' ahead of the journal inserts below.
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
                ' With no opening rows inside the range, all opening rows dated before the From
                ' date are brought forward.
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
            MyARr(0) = "SELECT ac_code " & _
                    " FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                    AllUser.shr_Department & " " & AllUser.Shr_Donnor & "  " & AllUser.Office_com2 & ""
            LoadRs(Join(MyARr, ""), RSC)
            If RSC.RecordCount > 0 Then
                ReDim MyARr(8)
                ' BETWEEN includes both end dates. Movement in the range goes to amt_, and
                ' everything before the From date goes to open_ through the next insert.
                MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                                " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr) " & _
                                " from  gen_jn " & _
                                " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "  " & _
                                "  group by  ac_code   "
                SSQL2 = Join(MyARr, "")
                Conn.Execute((SSQL2))

                ReDim MyARr(6)
                MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                            " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr) " & _
                            " from  gen_jn " & _
                            " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "  " & _
                            "  group by  ac_code   "
                SSQL2 = Join(MyARr, "")
                Conn.Execute((SSQL2))
            Else

                ReDim MyARr(6)
                ' With no journal movement in the range, only the brought-forward sums are
                ' inserted, and amt_ stays NULL until zeroed below.
                MyARr(0) = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                           " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr) " & _
                           " from  gen_jn " & _
                           " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "  " & _
                           "  group by  ac_code   "
                SSQL2 = Join(MyARr, "")
                Conn.Execute((SSQL2))

            End If

            SSQL2 = "  update RPT_Barande set open_amt_dr=0  " & _
                   "  update RPT_Barande_ set open_amt_cr=0  "
            Conn.Execute((SSQL2))
            SSQL2 = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & _
                       " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
                        " update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & _
                        " update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & _
                          " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & _
                        " update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            ' NULLs are zeroed before grouping so every account gets numeric sums and the closing
            ' comparisons can match.
            Conn.Execute((SSQL2))
            SSQL2 = "  delete RPT_Barande  "

            Conn.Execute((SSQL2))
            ' One row per account is built from all work-table rows.
            SSQL2 = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                        "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute((SSQL2))

            ' Opening sides are netted: the larger side keeps the difference and the other becomes
            ' 0.
            Conn.Execute(("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                                      " where open_amt_dr  >= open_amt_cr "))
            Conn.Execute(("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                                      " where open_amt_cr  >= open_amt_dr "))


            ' The closing balance goes to the debit side when total debits are at least total
            ' credits, otherwise to the credit side through the next update. Equal totals give 0
            ' on both sides.
            Conn.Execute(("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                                      " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    "))

            Conn.Execute((" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                                      " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     "))

            SSQL2 = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
                   " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
                    " update RPT_Barande set amt_dr=0 where amt_dr is null   " & _
                    " update RPT_Barande set amt_cr=0 where amt_cr is null " & _
                      " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & _
                    " update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"

            ' Fills the close side not chosen, and any other NULL, with 0.
            Conn.Execute((SSQL2))

        End If

    End Sub


End Class
