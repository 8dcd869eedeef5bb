' Builds the balance report tables that a report reads, and fills the FG_Plaid grid with bill
' rows. SUM_OPENSUPP_office works in two stages in each branch. It first writes raw opening, prior
' and in-period debit/credit rows into a staging table and replaces nulls with zero. It then sums
' the staging rows per account into the final table and nets each debit/credit pair there to one
' side. With Rdo_kip checked it works per Com_id on amt_dr/amt_cr and the 10Col tables; otherwise
' it works per account only, on the USD columns and the RPT_Barande tables. The grid loaders share
' the form-level rs recordset, which Load_BILL_ID replaces before loading.
Imports ADODB
Partial Public Class FrmRpt_Barnce_10Col
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the report rows for the dates in dpFromDate and dpToDate. In both branches the
    ''' staging and final tables are emptied before they are refilled, so nothing from an earlier
    ''' run survives a call.
    ''' </summary>
    Private Sub SUM_OPENSUPP_office()
        Dim ss, ss1, strSQL As String
        Dim xx1, xx2, xx4, xx3 As Integer
        ' Index 0 adds no account filter. Index 1 keeps codes starting with 6 or 7, and any other
        ' index keeps codes starting with 1 to 5. ss targets the ac_code column of gen_jn and ss1
        ' the acc_code column of Opening, because the two tables name the column differently. The
        ' comparisons are on text, so only the first character is tested.
        If Me.ComboBox1.SelectedIndex = 0 Then
            ss = "" : ss1 = ""

        Else
            If Me.ComboBox1.SelectedIndex = 1 Then
                ss = "   and  left(ac_code,'1')>='6' and  left(ac_code,'1')<='7'    "
                ss1 = "    and  left(acc_code,'1')>='6' and  left(acc_code,'1')<='7'    "

            Else
                ss = "   and  left(ac_code,'1')>='1' and  left(ac_code,'1')<='5'    "
                ss1 = "    and  left(acc_code,'1')>='1' and  left(acc_code,'1')<='5'    "
            End If
        End If
        ' Company branch: rows keep Com_id, and the inner joins below take only companies whose
        ' AP_Office row has ck = '1'.
        If Me.Rdo_kip.Checked = True Then
            xx1 = CInt(Format(Me.dpFromDate.Value, "yyyy"))
            xx2 = CInt(Format(Me.dpToDate.Value, "yyyy"))
            xx1 = xx1 - 1 : xx2 = xx2 - 1
            ' Empties the staging table up front, so stale rows are gone even when no opening rows
            ' exist and the opening insert is skipped.
            strSQL = "    delete RPT_Barande_10Col1 "
            Conn.Execute(strSQL)

            ' Probe only: RSC is filled to test whether the from-date's year has opening rows.
            ' Opening balances come from that whole year whatever the chosen range, so a from-date
            ' in March still reads Opening rows dated anywhere in that year.
            LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(Me.dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & ss1 & " " & AllUser.Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then
                strSQL = "    delete RPT_Barande_10Col1  insert into  RPT_Barande_10Col1 (Com_id,ac_code,open_amt_dr,open_amt_cr)      SELECT Opening.Com_id, Opening.acc_code,Opening.amt_dr,Opening.amt_cr" & _
                        "    from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id " & _
                       "   where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(Me.dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " " & ss1 & " " & AllUser.Open_code & " "
                Conn.Execute(strSQL)
            Else
            End If

            ' Probe for journal rows inside the range. The branch decides whether the in-period
            ' sums are inserted, while the prior sums are inserted either way.
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "  " & AllUser.S_code & " " & ss & " ", RSC)
            If RSC.RecordCount > 0 Then
                ' In-period movement: sums per company and account for dates from dpFromDate to
                ' dpToDate, with BETWEEN including both ends, stored in amt_dr/amt_cr. The other
                ' amount columns of these rows stay null until the clean-up below.
                strSQL = "     insert into  RPT_Barande_10Col1 (Com_id,ac_code,amt_dr,amt_cr)  SELECT gen_jn.Com_id, gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)" & _
                        " from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                       "    where AP_Office.ck ='1'  and gen_jn.date_work   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.S_code & " " & ss & "    group by  gen_jn.Com_id, ac_code   "
                Conn.Execute(strSQL)

                ' Prior movement within the same year: journal rows dated before the from-date but
                ' in its calendar year go to Pream_dr/Pream_cr. A from-date of 1 January therefore
                ' yields no such rows.
                strSQL = "     insert into  RPT_Barande_10Col1 (Com_id,ac_code,Pream_dr,Pream_cr)  SELECT   gen_jn.Com_id,gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr) " & _
                         " from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                        "    where AP_Office.ck ='1'  and gen_jn.date_work     < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(gen_jn.date_work)='" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.S_code & " " & ss & "     group by   gen_jn.Com_id,ac_code   "
                Conn.Execute(strSQL)

            Else

                strSQL = "     insert into  RPT_Barande_10Col1 (Com_id,ac_code,Pream_dr,Pream_cr)  SELECT   gen_jn.Com_id,gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr) " & _
                        " from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                       "    where AP_Office.ck ='1'  and gen_jn.date_work     < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(gen_jn.date_work)='" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.S_code & " " & ss & "     group by   gen_jn.Com_id,ac_code   "
                Conn.Execute(strSQL)
            End If

            ' Each insert fills only some columns and leaves the rest null. Zeroing them matters
            ' because a group whose values are all null sums to null, and Pream_dr+amt_dr would
            ' then also be null.
            strSQL = "  update RPT_Barande_10Col1 set open_amt_dr=0 where open_amt_dr is null " & _
                     "  update RPT_Barande_10Col1 set open_amt_cr=0 where open_amt_cr is null " & _
                     "  update RPT_Barande_10Col1 set Pream_dr=0 where Pream_dr is null " & _
                     "   update RPT_Barande_10Col1 set Pream_cr=0 where Pream_cr is null" & _
                     "  update RPT_Barande_10Col1 set amt_dr=0 where amt_dr is null " & _
                     "   update RPT_Barande_10Col1 set amt_cr=0 where amt_cr is null" & _
                     "  update RPT_Barande_10Col1 set Ftot_dr=0 where Ftot_dr is null " & _
                     "   update RPT_Barande_10Col1 set Ftot_cr=0 where Ftot_cr is null" & _
                     "  update RPT_Barande_10Col1 set close_amt_dr=0 where close_amt_dr is null " & _
                     "   update RPT_Barande_10Col1 set close_amt_cr=0 where close_amt_cr is null"

            Conn.Execute(strSQL)

            ' The final table is rebuilt from scratch. The staging rows for one company and
            ' account, possibly one from each insert, collapse into a single row here.
            strSQL = "  delete RPT_Barande_10Col  "
            Conn.Execute(strSQL)

            strSQL = "     insert into  RPT_Barande_10Col (Com_id,ac_code,open_amt_dr,open_amt_cr,Pream_dr,Pream_cr,amt_dr,amt_cr)" & _
                     "    select  Com_id,ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(Pream_dr),sum(Pream_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_10Col1 group by Com_id, ac_code"
            Conn.Execute(strSQL)

            ' Nets the opening pair to one side. For example, dr 500 and cr 200 become dr 300 and
            ' cr 0, and the second update then fails its test (0 >= 300). With dr 200 and cr 500
            ' only the second applies, giving cr 300 and dr 0. Equal values end as 0 and 0. The
            ' order matters because the first update changes the values the second one tests.
            Conn.Execute("  Update  RPT_Barande_10Col set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0" & _
                          "     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande_10Col set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0" & _
                       "      where open_amt_cr  >= open_amt_dr ")
            ' Prior movement is netted the same way before it is added to the period totals, while
            ' amt_dr and amt_cr stay gross.
            Conn.Execute("  Update  RPT_Barande_10Col set   Pream_dr = Pream_dr - Pream_cr,Pream_cr=0" & _
                          "      where Pream_dr  >= Pream_cr ")
            Conn.Execute("  Update  RPT_Barande_10Col set   Pream_cr = Pream_cr - Pream_dr ,Pream_dr=0" & _
                       "      where Pream_cr  >= Pream_dr ")
            ' Ftot holds the movement from the start of the from-date's year up to the to-date:
            ' the netted prior part plus the in-period part.
            Conn.Execute("  Update  RPT_Barande_10Col set   Ftot_dr =   Pream_dr+amt_dr ")
            Conn.Execute("  Update  RPT_Barande_10Col set   Ftot_cr =   Pream_cr+amt_cr ")

            ' The closing balance is the net of opening plus Ftot on each side, put on the larger
            ' side. For example, open_amt_dr 300, Ftot_dr 100 and Ftot_cr 600 give 400 against
            ' 600, so close_amt_cr = 200 and close_amt_dr is left untouched. When the sides are
            ' equal, both become 0.
            Conn.Execute("  Update  RPT_Barande_10Col set   close_amt_dr = (open_amt_dr + Ftot_dr) - (open_amt_cr + Ftot_cr)   " & _
                         " where open_amt_dr + Ftot_dr  >= open_amt_cr+Ftot_cr    ")
            Conn.Execute(" Update  RPT_Barande_10Col set   close_amt_cr =  (open_amt_cr + Ftot_cr)  -  (open_amt_dr + Ftot_dr)  " & _
                        " where  open_amt_cr + Ftot_cr >=  open_amt_dr + Ftot_dr     ")

            ' The insert above never sets the Ftot or closing columns, so whichever closing column
            ' neither update wrote is still null here and is set to 0.
            strSQL = "  update RPT_Barande_10Col set open_amt_dr=0 where open_amt_dr is null " & _
                    "  update RPT_Barande_10Col set open_amt_cr=0 where open_amt_cr is null " & _
                    "  update RPT_Barande_10Col set Pream_dr=0 where Pream_dr is null " & _
                     "   update RPT_Barande_10Col set Pream_cr=0 where Pream_cr is null" & _
                     "  update RPT_Barande_10Col set amt_dr=0 where amt_dr is null " & _
                     "   update RPT_Barande_10Col set amt_cr=0 where amt_cr is null" & _
                     "  update RPT_Barande_10Col set Ftot_dr=0 where Ftot_dr is null " & _
                     "   update RPT_Barande_10Col set Ftot_cr=0 where Ftot_cr is null" & _
                     "  update RPT_Barande_10Col set close_amt_dr=0 where close_amt_dr is null " & _
                     "   update RPT_Barande_10Col set close_amt_cr=0 where close_amt_cr is null"

            Conn.Execute(strSQL)
        Else
            xx1 = CInt(Format(Me.dpFromDate.Value, "yyyy"))
            xx2 = CInt(Format(Me.dpToDate.Value, "yyyy"))
            xx1 = xx1 - 1 : xx2 = xx2 - 1


            ' This branch works per account only, on the USD amount columns, with no AP_Office
            ' join and no ss/ss1 code range. Probe: are there opening rows dated inside the chosen
            ' range?
            LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & " ", RSC)
            If RSC.RecordCount > 0 Then
                ' Both arms start with the delete, so the staging table is emptied whichever arm
                ' runs. Opening rows inside the range are used when there are any; otherwise those
                ' dated before the from-date are taken.
                strSQL = "    delete RPT_Barande_1  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_USD_dr,amt_USD_cr" & _
                         "  from  Opening    where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & " "
                Conn.Execute(strSQL)
            Else
                strSQL = "    delete RPT_Barande_1  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_USD_dr,amt_USD_cr" & _
                       "  from  Opening    where  date_work < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & " "
                Conn.Execute(strSQL)
            End If
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & " " & AllUser.Shr_Donnor & "  " & AllUser.Office_com2 & "", RSC)
            If RSC.RecordCount > 0 Then
                ' Journal movement inside the range goes to amt_dr/amt_cr, summed per account.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr) " & _
                           " from  gen_jn  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "    group by  ac_code   "
                Conn.Execute(strSQL)

                ' All journal movement dated before the from-date, in any year, is added to the
                ' opening columns. Opening here therefore means opening rows plus all earlier
                ' journal activity.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr) " & _
                        " from  gen_jn  where  date_work < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "    group by  ac_code   "
                Conn.Execute(strSQL)
            Else
                ' With no journal rows in the range, only the earlier movement is carried into the
                ' opening columns.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr) " & _
                        " from  gen_jn  where  date_work < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_com2 & "    group by  ac_code   "
                Conn.Execute(strSQL)
            End If

            strSQL = "  update RPT_Barande set open_amt_dr=0  " & _
                        "  update RPT_Barande set open_amt_cr=0  "
            Conn.Execute(strSQL)

            ' The same null clean-up as the company branch, applied to the staging columns this
            ' branch fills.
            strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                     "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
                     "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null " & _
                     "   update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                     "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null " & _
                     "   update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(strSQL)

            strSQL = "  delete RPT_Barande  "
            Conn.Execute(strSQL)

            ' One row per account. The netting and closing steps below follow the same rules and
            ' examples as the company branch, with amt_dr/amt_cr in place of Ftot.
            strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)" & _
                     "    select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(strSQL)

            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0" & _
                          "     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0" & _
                       "      where open_amt_cr  >= open_amt_dr ")

            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                        " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                       " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' Sets to 0 whichever closing column neither closing update wrote.
            strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
                     "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
                     "  update RPT_Barande set amt_dr=0 where amt_dr is null " & _
                     "   update RPT_Barande set amt_cr=0 where amt_cr is null" & _
                     "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null " & _
                     "   update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(strSQL)
        End If


    End Sub

    ''' <summary>
    ''' Starts from a fresh Recordset in the shared rs field before loading the grid, so the load
    ''' does not reuse a recordset left over from an earlier query.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub
    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Setting Rows to 1 keeps only the header row, so each call replaces the grid contents
        ' instead of appending to them.
        Me.FG_Plaid.Rows = 1
        With rs
            ' Because of the inner join on Bill_ID, only plaid rows with a matching
            ' AP_Airline_Bill row are listed.
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
                "  FROM         dbo.AP_Airline_plaid INNER JOIN   " & _
                 " dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' Each vbTab moves to the next grid column: the recordset's 1-based position,
                    ' then Bill_Plaid, the date as yyyy-MM-dd, and Bill_ID. CDate needs Date_plaid
                    ' to hold a convertible value, so a null date stops the loop with an error.
                    Me.FG_Plaid.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the same query and fills the grid the same way as Load_BILL_Plaid_date_Plaid, but uses
    ''' rs as it stands instead of a new Recordset.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        Me.FG_Plaid.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
                "  FROM         dbo.AP_Airline_plaid INNER JOIN   " & _
                 " dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    Me.FG_Plaid.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub

    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub
    Private Sub Load_data_To_Report()


    End Sub
    Private Sub Load_data_To_Report1()


    End Sub
End Class
