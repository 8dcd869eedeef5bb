' Builds report staging tables through the shared MDConnection.Conn connection, with each
' statement assembled as text and run on the spot. loaddate turns the month and year pickers into
' a range running from the first to the last day of the month, stored in dpFromDate and dpToDate.
' Inst and Barrance both read whatever range those two pickers hold when they run. Inst copies
' supplier bills and payments for the range into RPT_OPEN_SUPP, spreading each amount into a
' column for its currency. Barrance stages opening balances and period movements per account in
' RPT_Barande_1, then rolls them up into RPT_Barande with netted opening and closing debit or
' credit balances.
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmRpt_CVM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Calls CloseFrom before closing the form, so that routine runs while the form and its
    ''' controls still exist.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub
    Private Sub ADD_Header()
        UPDATE_Edit_Header()
    End Sub
    ''' <summary>
    ''' Sets the range to the whole month chosen in dpMonth and dpYear, for example month 2 of a
    ''' leap year ends on day 29 and month 4 on day 30. The text is written day/month/year, which
    ''' relies on dpFromDate reading text in that order.
    ''' </summary>
    Private Sub loaddate()
        dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text
        ' Adding one month and then stepping back one day gives the last day of the month without
        ' needing a table of month lengths; the second write depends on the first.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub
    ''' <summary>
    ''' Fills RPT_OPEN_SUPP with one row per bill and one per payment in the range, each row
    ''' carrying its amount only in the column for its currency. Rows in any currency other than
    ''' LAK, THB or USD are not copied. Bills fill Bill_no and Bill_Dt, payments fill Bill_Plaid and
    ''' Dt_Plaid, so each amount column can be totalled on its own.
    ''' </summary>
    Private Sub Inst()
        Dim strins, strins1, strins2 As String
        Dim strIns3, strins4, strins5 As String
        ' BETWEEN includes both ends, so records dated on the first and on the last day of the
        ' range are both taken. Dates go in as yyyy-MM-dd text literals for the server to convert.
        strins = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
                " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                " FROM  dbo.Stock_in " & _
                " where 1=1 AND  Stock_in.Curr='LAK'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(strins)
        strins1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
                " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
                " FROM  dbo.Stock_in " & _
                " where 1=1 AND  Stock_in.Curr='THB'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(strins1)

        strins2 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
                " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                " FROM  dbo.Stock_in " & _
                " where 1=1 AND  Stock_in.Curr='USD'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'"
        MDConnection.Conn.Execute(strins2)

        ' Payments come from Bill_paid_SuppNEW, whose Lft_no, Lft_Dt and Paid_All map to the
        ' payment columns. The range filter applies to Lft_Dt.
        strIns3 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
                " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                " FROM  dbo.Bill_paid_SuppNEW " & _
                " where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(strIns3)
        strins4 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
               " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
               " FROM  dbo.Bill_paid_SuppNEW " & _
               " where 1=1 AND  Bill_paid_SuppNEW.Curr='THB'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(strins4)

        strins5 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
               " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
               " FROM  dbo.Bill_paid_SuppNEW " & _
               " where 1=1 AND  Bill_paid_SuppNEW.Curr='USD'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(strins5)
    End Sub

    ''' <summary>
    ''' Builds opening, movement and closing balances per account. Both branches stage rows in
    ''' RPT_Barande_1 (an account can get several rows, from Opening and from gen_jn), zero the
    ''' nulls, group the rows into RPT_Barande, then net debits against credits. The branches differ
    ''' only when the start date's year has no Opening rows: with OptYear checked, Opening rows
    ''' dated before the start date are used instead.
    ''' </summary>
    Private Sub Barrance()
        Dim strins As String
        If OptYear.Checked = True Then

            strins = "    delete RPT_Barande_1 "
            MDConnection.Conn.Execute(strins)
            ' The AllUser fragments are appended straight after the WHERE conditions, so each must
            ' be empty or begin with its own AND. RSC is used here only to see whether any Opening
            ' row exists for the start date's year.
            MDConnection.LoadRs("SELECT acc_code " & " FROM Opening " & " where  year(date_work)='" & VB.Format(Me.dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  ", RSC)
            If RSC.RecordCount > 0 Then
                strins = "  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                        "    SELECT  acc_code,amt_dr,amt_cr " & _
                        " from  Opening   " & _
                        " where   year(date_work)='" & VB.Format(Me.dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Office_Open & " "
                MDConnection.Conn.Execute(strins)

            Else
                ' Fallback for a year without Opening rows: every Opening row dated before the
                ' start date goes in as opening balance. The delete and the insert run together as
                ' one batch.
                strins = "    delete RPT_Barande_1 " & _
                " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                        "    SELECT  acc_code,amt_dr,amt_cr " & _
                        " from  Opening   " & _
                        " where  date_work < '" & VB.Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Office_Open & " "
                MDConnection.Conn.Execute(strins)


            End If

            ' The check on gen_jn uses shr_cuntry and Office_com2, a different filter set from the
            ' one applied to Opening.
            MDConnection.LoadRs("SELECT ac_code " & " FROM gen_jn " & " where  date_work BETWEEN '" & VB.Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & VB.Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                ' Movements in the range are summed per account into amt_dr and amt_cr. These rows
                ' leave the opening columns unset, and the null-to-zero step below handles that.
                strins = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                            " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                            " from  gen_jn " & _
                            " where  date_work BETWEEN '" & VB.Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & VB.Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(strins)
                ' Movements of the start date's year before the start date count toward the
                ' opening balance; earlier years are in that year's Opening rows.
                strins = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                           " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                           " from  gen_jn " & _
                           " where  date_work < '" & VB.Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & VB.Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(strins)

            Else
                ' With no movements in the range, only the same-year journal rows dated before the
                ' start date are added to the opening balance.
                strins = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                           " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                           " from  gen_jn " & _
                           " where  date_work < '" & VB.Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "  and   year(date_work)='" & VB.Format(Me.dpFromDate.Value, "yyyy") & "'   " & AllUser.Office_com2 & "      group by  ac_code   "
                MDConnection.Conn.Execute(strins)

            End If
            ' Each staged row fills only some of the columns. A SUM over a group whose values are
            ' all null gives null, and a null would also turn the netting arithmetic below into
            ' null. Zeroing the columns first keeps every grouped total a number.
            strins = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                   "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
                   "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " & _
                   "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                 "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " & _
                   "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(strins)
            strins = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(strins)
            ' Collapses the staged rows to one row per ac_code. The close columns are not written
            ' by this insert; the updates below set them.
            strins = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
                   "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) " & _
                   "from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(strins)

            ' Nets the opening balance to one side: debit 500 and credit 200 become debit 300 and
            ' credit 0. The next update then matches only rows where credit was larger or where
            ' both are now 0, so debit 100 and credit 400 become credit 300 and debit 0. The order
            ' matters because this update has already zeroed credit on the rows it touched.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")
            ' The closing balance is opening plus movements, placed on whichever side is larger.
            ' Opening debit 300 with movements of debit 50 and credit 400 gives 350 against 400,
            ' so close_amt_cr becomes 50. When both sides are equal, both updates match and both
            ' close columns become 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' Sets to 0 whichever close column neither update filled, such as close_amt_dr in the
            ' example above, along with any other column still null.
            strins = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
               "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
               "  update RPT_Barande set amt_dr=0 where amt_dr is null  " & _
               "  update RPT_Barande set amt_cr=0 where amt_cr is null" & _
             "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " & _
               "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(strins)
        Else
            ' Monthly path with the same steps. The one difference is that when the start date's
            ' year has no Opening rows, nothing from Opening is staged, so the opening balance
            ' rests on gen_jn alone.
            strins = "    delete RPT_Barande_1 "
            MDConnection.Conn.Execute(strins)
            MDConnection.LoadRs("SELECT acc_code " & " FROM Opening " & " where  year(date_work)='" & VB.Format(Me.dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  ", RSC)
            If RSC.RecordCount > 0 Then
                strins = "    insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                        "    SELECT  acc_code,amt_dr,amt_cr " & _
                        " from  Opening   " & _
                        " where   year(date_work)='" & VB.Format(Me.dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Office_Open & " "
                MDConnection.Conn.Execute(strins)

            Else

            End If

            MDConnection.LoadRs("SELECT ac_code " & " FROM gen_jn " & " where  date_work BETWEEN '" & VB.Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & VB.Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                strins = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                            " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                            " from  gen_jn " & _
                            " where  date_work BETWEEN '" & VB.Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & VB.Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(strins)
                ' As in the yearly path, journal rows from earlier in the start date's year count
                ' toward the opening balance.
                strins = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                            " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                            " from  gen_jn " & _
                            " where  date_work < '" & VB.Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & VB.Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(strins)

            Else
                strins = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                           " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                           " from  gen_jn " & _
                           " where  date_work < '" & VB.Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "  and   year(date_work)='" & VB.Format(Me.dpFromDate.Value, "yyyy") & "'   " & AllUser.Office_com2 & "      group by  ac_code   "
                MDConnection.Conn.Execute(strins)

            End If
            strins = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                   "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
                   "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " & _
                   "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                 "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " & _
                   "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(strins)
            strins = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(strins)
            strins = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
                   "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) " & _
                   "from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(strins)

            ' Same netting and closing steps as the yearly path, with the same order and the same
            ' handling of equal sides.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            strins = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
               "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
               "  update RPT_Barande set amt_dr=0 where amt_dr is null  " & _
               "  update RPT_Barande set amt_cr=0 where amt_cr is null" & _
             "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " & _
               "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(strins)

        End If

    End Sub


End Class
