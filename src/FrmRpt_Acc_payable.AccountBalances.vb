Partial Public Class FrmRpt_Acc_payable
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the balance tables in two stages. RPT_Barande_1 collects debit and credit rows per
    ''' account from Opening, from gen_jn and, when ComboBox1 is on index 2, from
    ''' AP_ACC_adjust_Item. RPT_Barande then holds one summed row per ac_code, with its opening
    ''' balance netted to one side and a closing balance. The filter strings shr_Department,
    ''' Shr_Donnor, Open_code, S_code and shr_cuntry are appended after a condition, so each must be
    ''' empty or start with a connector such as AND.
    ''' </summary>
    Private Sub Barrance()
        Dim SQL As String
        ' OptYear picks this branch. Both branches fill the same tables in the same order.
        If Me.OptYear.Checked = True Then
            ' The staging table is emptied first, so each run starts from no rows.
            SQL = "    delete RPT_Barande_1 "
            Conn.Execute(SQL)
            ' Check rows are read only for RecordCount. Opening rows dated in the from-date's year
            ' are taken, and they fill only the open_amt columns.
            LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then
                ' Only rows whose office has AP_Office.ck = '1' are kept, here and in every insert
                ' below. The check queries have no such join.
                SQL = "  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                 "      SELECT  acc_code,amt_dr,amt_cr   from  Opening    " & _
                 "INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and " & _
                 "   year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(SQL)
            Else
                ' In this branch the delete and insert go out as one batch, so the Opening insert
                ' runs even when the check found no rows.
                SQL = "    delete RPT_Barande_1 " & _
                 " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                 "      SELECT  acc_code,amt_dr,amt_cr   from  Opening    " & _
                 "INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and " & _
                 "   year(Opening.date_work) ='" & Format(dpFromDate.Value, "yyyy") & "'" & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(SQL)
            End If
            ''''''''''''''''''''''''''''''''''''''''First''''''''''''''''''''''''''''''''''''''
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
            If RSC.RecordCount > 0 Then
                ' Movements inside the period go to amt_dr and amt_cr, one summed row per ac_code.
                SQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                 " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office " & _
                 "on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  " & _
                 "date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                Conn.Execute(SQL)
                ' Movements earlier in the same year count as opening. For a from-date of 1 Mar
                ' 2024 these are rows dated 1 Jan to 29 Feb 2024, added to open_amt_dr and
                ' open_amt_cr beside the Opening rows.
                SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                 " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office " & _
                 "on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  " & _
                 "date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                Conn.Execute(SQL)
            Else
                ' This is the same earlier-in-year insert, with the filters placed before the year
                ' condition. Since every part is joined by AND, the rows selected are the same.
                SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                 " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office " & _
                 "on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  " & _
                 "date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                Conn.Execute(SQL)
            End If
            '''''''''''''''
            If Me.ComboBox1.SelectedIndex = 2 Then
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    SQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                     " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr) " & _
                     " from  AP_ACC_adjust_Item  INNER JOIN AP_Office" & _
                     " on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  " & _
                     " date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(SQL)
                    SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                     " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr) " & _
                     " from  AP_ACC_adjust_Item  INNER JOIN AP_Office" & _
                     " on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  " & _
                     " date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                    Conn.Execute(SQL)
                Else
                    SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                     " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr) " & _
                     " from  AP_ACC_adjust_Item  INNER JOIN AP_Office" & _
                     " on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  " & _
                     "  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(SQL)
                    '''''''''''''''''
                End If
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            SQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & _
             " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   " & _
             "update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & _
             "update RPT_Barande_1 set close_amt_dr=0 " & _
             "where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            ' Each insert fills only one pair of amount columns and leaves the others null.
            ' Setting them to 0 makes the sums below numbers, since a sum over nulls alone is null
            ' and a comparison with null is never true.
            Conn.Execute(SQL)
            ''''''''''''''''Summary'''''''''''''''''''''''''''''''
            SQL = "  delete RPT_Barande  "
            ' RPT_Barande is emptied and refilled with one row per ac_code, and its close columns
            ' are left null.
            Conn.Execute(SQL)
            SQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
             "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(SQL)
            ' Nets the opening balance onto one side. For example, 500 Dr and 200 Cr become 300 Dr
            ' and 0 Cr, and the next update then finds 0 >= 300 false and leaves the row alone.
            ' Equal sides, such as 100 and 100, end as 0 and 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")
            ' The closing balance goes to the larger side. For example, opening 300 Dr with period
            ' 50 Dr and 400 Cr gives 350 against 400, so close_amt_cr is 50 and close_amt_dr stays
            ' null. Equal totals set both close columns to 0.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' Turns the close column left null on the smaller side into 0, so every balance column
            ' holds a number.
            SQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
             " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   " & _
             "update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  " & _
             "update RPT_Barande set close_amt_dr=0 " & _
             "where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(SQL)
        Else
            SQL = "    delete RPT_Barande_1 "
            Conn.Execute(SQL)
            LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)
            ' With no Opening rows for the year, nothing is inserted here, and opening balances
            ' come only from earlier-in-year journal and adjustment rows.
            If RSC.RecordCount > 0 Then
                SQL = "    insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                 "      SELECT  acc_code,amt_dr,amt_cr  from  Opening    " & _
                 "INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and " & _
                 "   year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(SQL)
            End If
            ''''''''''''''''''''''''''''''''''''''''First''''''''''''''''''''''''''''''''''''''
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
            ' The period insert runs only when the period check finds gen_jn rows; the
            ' earlier-in-year insert runs either way.
            If RSC.RecordCount > 0 Then
                SQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                 " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  INNER JOIN AP_Office " & _
                 "on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  " & _
                 "date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                Conn.Execute(SQL)
                SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                 " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office " & _
                 "on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  " & _
                 " date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "     " & S_code & "    group by  ac_code   "
                Conn.Execute(SQL)
            Else
                SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                 " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  INNER JOIN AP_Office " & _
                 "on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  " & _
                 " date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                Conn.Execute(SQL)
            End If
            ''''''''''''''''
            If Me.ComboBox1.SelectedIndex = 2 Then
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    SQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                     " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr) " & _
                     " from  AP_ACC_adjust_Item  INNER JOIN AP_Office" & _
                     " on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  " & _
                     " date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(SQL)
                    SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                     " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr) " & _
                     " from  AP_ACC_adjust_Item  INNER JOIN AP_Office" & _
                     " on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  " & _
                     " date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                    Conn.Execute(SQL)
                Else
                    SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                     " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr) " & _
                     " from  AP_ACC_adjust_Item  INNER JOIN AP_Office" & _
                     " on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  " & _
                     "  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(SQL)
                End If
                '''''''''''''''''''''
            End If
            SQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & _
             " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   " & _
             "update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & _
             "update RPT_Barande_1 set close_amt_dr=0 " & _
             "where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(SQL)
            ''''''''''''''''Summary'''''''''''''''''''''''''''''
            SQL = "  delete RPT_Barande  "
            Conn.Execute(SQL)
            ' Grouping by ac_code merges the Opening, journal and adjustment rows of one account
            ' into a single row.
            SQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
             "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(SQL)
            ' The netting and closing steps match the other branch: opening goes to its larger
            ' side, then the closing balance goes to the larger of the opening-plus-period totals.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            SQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
             " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   " & _
             "update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  " & _
             "update RPT_Barande set close_amt_dr=0 " & _
             "where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(SQL)
        End If
    End Sub
End Class
