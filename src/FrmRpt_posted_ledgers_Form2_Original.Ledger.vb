' Builds the data behind a monthly ledger report by running SQL on the shared connection Conn to
' fill scratch tables that are emptied and refilled on each run. loaddate turns the month and year
' pickers into a first-day to last-day range in dpFromDate and dpToDate, and every other method
' reads that range. Load_data may clear the office filter fragments in AllUser and then calls
' Load_one. Load_one and Load_all both compute each account's opening balance into
' RPT_Ledgers_Group and then fill RPT_Ledgers with the period's journal lines. Inst separately
' copies supplier bills and payments into RPT_OPEN_SUPP, one currency column per currency.
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Math

Imports VB = Microsoft.VisualBasic
Imports ADODB

Partial Public Class FrmRpt_posted_ledgers_Form2_Original
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the first day of the month from the pickers' text in day/month/year order, so
    ''' dpFromDate must parse that order; for example, month text 02 and year Y give 01/02/Y.
    ''' </summary>
    Private Sub loaddate()
        dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text
        ' Adding one month and then taking away one day always lands on the month's last day
        ' whatever its length, so February gives 28 or 29 and April gives 30.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub

    ''' <summary>
    ''' Copies Stock_in bills and Bill_paid_SuppNEW payments dated inside the range into
    ''' RPT_OPEN_SUPP. Each currency gets its own INSERT so the amount lands in the matching column,
    ''' such as Bill_AMT_LAK or PAY_AMT_USD, and the other amount columns are left to the table.
    ''' Rows already in RPT_OPEN_SUPP are kept, and rows in any other currency are never copied.
    ''' </summary>
    Private Sub Inst()
        Dim G_sql As String
        ' BETWEEN includes both ends, so bills dated on the first and last day of the month are
        ' both counted. Dates are written as yyyy-MM-dd literals.
        G_sql = " INSERT INTO RPT_OPEN_SUPP" _
              & " ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " _
              & " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " _
              & " FROM  dbo.Stock_in " _
              & " where 1=1 AND  Stock_in.Curr='LAK'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(G_sql)


        G_sql = " INSERT INTO RPT_OPEN_SUPP" _
              & " ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " _
              & " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" _
              & " FROM  dbo.Stock_in " _
              & " where 1=1 AND  Stock_in.Curr='THB'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(G_sql)

        G_sql = " INSERT INTO RPT_OPEN_SUPP" _
             & " ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " _
             & " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " _
             & " FROM  dbo.Stock_in " _
             & " where 1=1 AND  Stock_in.Curr='USD'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"
        Conn.Execute(G_sql)

        ' In payment rows, Lft_no and Lft_Dt fill Bill_Plaid and Dt_Plaid, and Paid_All fills the
        ' PAY_AMT column, so bill rows and payment rows sit side by side in one table.
        G_sql = " INSERT INTO RPT_OPEN_SUPP" _
             & " ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " _
             & " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " _
             & " FROM  dbo.Bill_paid_SuppNEW " _
             & " where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(G_sql)

        G_sql = " INSERT INTO RPT_OPEN_SUPP" _
              & " ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " _
              & " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " _
              & " FROM  dbo.Bill_paid_SuppNEW " _
              & " where 1=1 AND  Bill_paid_SuppNEW.Curr='THB'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(G_sql)


        G_sql = " INSERT INTO RPT_OPEN_SUPP" _
             & " ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " _
             & " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " _
             & " FROM  dbo.Bill_paid_SuppNEW " _
             & " where 1=1 AND  Bill_paid_SuppNEW.Curr='USD'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(G_sql)

    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Computes the same openings as Load_one but builds RPT_Ledgers one account and voucher pair
    ''' at a time through the workspace table RPT_Ledgers_2. This lets each voucher's lines be
    ''' reported under every account it touches, with the amounts kept only on that account's side.
    ''' </summary>
    Private Sub Load_all()

        MdStartDate = Format(dpFromDate.Value, "dd-MM-yyyy")


        Dim G_sql As String

        Dim StarstartDate As Date = MdStartDate


        StarstartDate = DateAdd("d", -1, MdStartDate)

        ' All three tables are cleared first, so openings from an earlier run are not summed again
        ' into RPT_Ledgers_Group.
        G_sql = "    delete RPT_Ledgers "
        Conn.Execute(G_sql)

        G_sql = "    delete RPT_Ledgers_insert "
        Conn.Execute(G_sql)
        G_sql = "    delete RPT_Ledgers_Group "
        Conn.Execute(G_sql)

        ' The first part of the opening is net debit minus credit of journal lines dated before
        ' the start but in the same calendar year, from offices with ck='1'. The Shr_Cat and
        ' S_code fragments are appended as they stand, so each must be empty or begin with AND.
        ' For a January start this finds no rows, and the opening comes from the Opening table
        ' alone.
        G_sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   " _
        & "SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn " _
        & " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'  and   date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " _
        & AllUser.Shr_Cat & "   " & AllUser.S_code & "  group by Ac_code "
        Conn.Execute(G_sql)


        ' The second part is the Opening table's net for the same year, filtered by Open_code. It
        ' is inserted into the same table, so one account can have two rows here.
        G_sql = " insert into   RPT_Ledgers_insert (ac_code,opening)   " _
              & "SELECT  acc_code,sum(amt_dr-amt_cr)   from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " _
              & AllUser.Open_code & "   group by Acc_code"
        Conn.Execute(G_sql)
        ' Collapses to one row per account; for example, 500 from the journal and 1200 from
        ' Opening give an opening of 1700.
        G_sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
        Conn.Execute(G_sql)

        Dim G_w_ac, G_w_certify As String
        G_w_ac = ""
        G_w_certify = ""
        Dim RSFINDX, RSFINDEX As New Recordset
        G_sql = "  delete  RPT_Ledgers"
        Conn.Execute(G_sql)

        ' Both branches select the same pairs. The other branch also copies gen_jn.cnt into
        ' cmt_mat and carries it on to RPT_Ledgers.
        If (Rdo_acc_all.Checked = True) Then
            ' Gives the distinct account and voucher pairs in the range, ordered by certify then
            ' Ac_code. This query has no AP_Office join, so a pair can lead to an insert that
            ' copies no rows.
            G_sql = "    select Ac_code,certify from  gen_jn  where    Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.S_code & " group by Ac_code,certify order by certify , Ac_code      "

            MDConnection.LoadRs(G_sql, RSFINDEX)
            If RSFINDEX.RecordCount > 0 Then
                Do While RSFINDEX.EOF = False
                    G_w_ac = RSFINDEX.Fields("ac_code").Value.ToString
                    G_w_certify = RSFINDEX.Fields("certify").Value.ToString
                    ' The workspace is emptied per pair, so it only ever holds one voucher's lines
                    ' for one account.
                    G_sql = "  delete  RPT_Ledgers_2"
                    Conn.Execute(G_sql)
                    ' Copies every line of the voucher, not only the current account's lines. The
                    ' next update then relabels them all with the current account.
                    G_sql = " insert into  RPT_Ledgers_2 (Date_work,certify,descrip,Ac_code,Ac_nm,ac_code_dr,ac_code_cr,amt_dr,amt_cr)  " _
                    & "    SELECT  Date_work,certify,descrip,ac_code,Ac_name ,code_dr,code_cr,amt_dr,amt_cr  from  gen_jn " _
                    & " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'  and certify='" & Replace(G_w_certify, "'", "''") & "'  and  Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.S_code & " order by Certify  "

                    Conn.Execute(G_sql)

                    G_sql = "   update  RPT_Ledgers_2 set Ac_code ='" & Replace(Trim(G_w_ac), "'", "''") & "' "
                    Conn.Execute(G_sql)
                    ' Only after relabelling can the opening be matched by Ac_code. If the account
                    ' has no row in RPT_Ledgers_Group, the value stays null and is set to 0 below.
                    G_sql = " update RPT_Ledgers_2 set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers_2.Ac_code=RPT_Ledgers_Group.Ac_code "
                    Conn.Execute(G_sql)
                    G_sql = "  update	 RPT_Ledgers_2 set opening=0 where opening is null  "
                    Conn.Execute(G_sql)
                    G_sql = "  update	 RPT_Ledgers_2 set rem=0 where rem is null  "
                    Conn.Execute(G_sql)

                    ' Keeps amounts only on the side where the account appears. For example, with
                    ' a line coded debit 1100, credit 4000 and amounts 250 and 250: under 1100
                    ' amt_dr stays 250 and amt_cr becomes 0, and under 4000 the reverse. A line
                    ' that names the account on neither side ends with both amounts at 0.
                    G_sql = " update RPT_Ledgers_2 set  amt_dr=0 where Ac_code<>ac_code_Dr    "
                    Conn.Execute(G_sql)
                    G_sql = " update RPT_Ledgers_2 set  amt_cr=0 where Ac_code<>ac_code_Cr    "
                    Conn.Execute(G_sql)

                    ' Appends the workspace to the report table. Columns the earlier insert did
                    ' not fill, such as Referno or nm_Dr, come through as RPT_Ledgers_2 holds
                    ' them.
                    G_sql = " insert into  RPT_Ledgers ( Date_work, certify, Referno, descrip, Ac_code," _
                                    & " Ac_code_N, Ac_nm, ac_code_Dr, ac_code_Cr, nm_Dr, nm_Cr, amt_dr," _
                                    & " amt_cr, opening, rem,  lck, Cat_id, don_id, " _
                                    & "last_update, Create_user, last_user, pc_nm)  " _
                 & "    SELECT  " _
                     & " Date_work, certify, Referno, descrip, Ac_code, Ac_code_N, Ac_nm, ac_code_Dr," _
                     & " ac_code_Cr, nm_Dr, nm_Cr, amt_dr, amt_cr, opening, rem,  lck, Cat_id," _
                     & " don_id, last_update, Create_user, last_user, pc_nm from RPT_Ledgers_2   "
                    Conn.Execute(G_sql)
                    ' Advancing here is what ends the loop at EOF. Each pair is processed exactly
                    ' once.
                    RSFINDEX.MoveNext()
                Loop
            End If
        Else
            G_sql = "    select Ac_code,certify from  gen_jn  where    Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.S_code & " group by Ac_code,certify order by certify , Ac_code      "

            MDConnection.LoadRs(G_sql, RSFINDEX)
            If RSFINDEX.RecordCount > 0 Then
                Do While RSFINDEX.EOF = False
                    G_w_ac = RSFINDEX.Fields("ac_code").Value.ToString
                    G_w_certify = RSFINDEX.Fields("certify").Value.ToString
                    G_sql = "  delete  RPT_Ledgers_2"
                    Conn.Execute(G_sql)
                    ' Same as the other branch, except that cnt is carried into cmt_mat.
                    G_sql = " insert into  RPT_Ledgers_2 (Date_work,certify,descrip,Ac_code,Ac_nm,ac_code_dr,ac_code_cr,amt_dr,amt_cr,cmt_mat)  " _
                    & "    SELECT  Date_work,certify,descrip,ac_code,Ac_name ,code_dr,code_cr,amt_dr,amt_cr ,cnt from  gen_jn " _
                    & " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'  and certify='" & Replace(G_w_certify, "'", "''") & "'  and  Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.S_code & " order by Certify  "

                    Conn.Execute(G_sql)

                    G_sql = "   update  RPT_Ledgers_2 set Ac_code ='" & Replace(Trim(G_w_ac), "'", "''") & "' "
                    Conn.Execute(G_sql)
                    G_sql = " update RPT_Ledgers_2 set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers_2.Ac_code=RPT_Ledgers_Group.Ac_code "
                    Conn.Execute(G_sql)
                    G_sql = "  update	 RPT_Ledgers_2 set opening=0 where opening is null  "
                    Conn.Execute(G_sql)
                    G_sql = "  update	 RPT_Ledgers_2 set rem=0 where rem is null  "
                    Conn.Execute(G_sql)

                    G_sql = " update RPT_Ledgers_2 set  amt_dr=0 where Ac_code<>ac_code_Dr    "
                    Conn.Execute(G_sql)
                    G_sql = " update RPT_Ledgers_2 set  amt_cr=0 where Ac_code<>ac_code_Cr    "
                    Conn.Execute(G_sql)


                    G_sql = " insert into  RPT_Ledgers ( Date_work, certify, Referno, descrip, Ac_code," _
                                    & " Ac_code_N, Ac_nm, ac_code_Dr, ac_code_Cr, nm_Dr, nm_Cr, amt_dr," _
                                    & " amt_cr, opening, rem,  lck, Cat_id, don_id,cmt_mat, " _
                                    & "last_update, Create_user, last_user, pc_nm)  " _
                 & "    SELECT  " _
                     & " Date_work, certify, Referno, descrip, Ac_code, Ac_code_N, Ac_nm, ac_code_Dr," _
                     & " ac_code_Cr, nm_Dr, nm_Cr, amt_dr, amt_cr, opening, rem,  lck, Cat_id," _
                     & " don_id,cmt_mat, last_update, Create_user, last_user, pc_nm from RPT_Ledgers_2   "
                    Conn.Execute(G_sql)
                    RSFINDEX.MoveNext()

                Loop
            End If

        End If

    End Sub


    ''' <summary>
    ''' When the user's office is "00", this blanks S_code and Open_code in the shared AllUser
    ''' object, so the journal and Opening queries are no longer narrowed by them; Shr_Cat still
    ''' applies. The change stays in AllUser for later calls.
    ''' </summary>
    Private Sub Load_data()
        If AllUser.Off_Id = "00" Then
            AllUser.S_code = ""
            AllUser.Open_code = ""
        Else
        End If

        Load_one()

    End Sub


    ''' <summary>
    ''' Builds the report set-wise: openings as in Load_all, then every journal line in the range is
    ''' copied once into RPT_Ledgers under its own Ac_code.
    ''' </summary>
    Private Sub Load_one()

        MdStartDate = Format(dpFromDate.Value, "dd-MM-yyyy")


        Dim G_sql As String
        Dim StarstartDate As Date = MdStartDate


        StarstartDate = DateAdd("d", -1, MdStartDate)

        G_sql = "    delete RPT_Ledgers "
        Conn.Execute(G_sql)

        G_sql = "    delete RPT_Ledgers_insert "
        Conn.Execute(G_sql)

        G_sql = "    delete RPT_Ledgers_Group "
        Conn.Execute(G_sql)


        G_sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   " _
        & "SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn " _
        & " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'  and   date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " _
        & AllUser.Shr_Cat & "   " & AllUser.S_code & "  group by Ac_code "
        Conn.Execute(G_sql)


        G_sql = " insert into   RPT_Ledgers_insert (ac_code,opening)   " _
              & "SELECT  acc_code,sum(amt_dr-amt_cr)   from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " _
              & AllUser.Open_code & "   group by Acc_code"
        Conn.Execute(G_sql)


        G_sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
        Conn.Execute(G_sql)


        ' Unlike Load_all, lines are not split by account side, so amt_dr and amt_cr stay exactly
        ' as stored in gen_jn.
        G_sql = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,ac_code_dr,ac_code_cr,amt_dr,amt_cr)  " _
          & "    SELECT  Date_work,certify,descrip,ac_code,Ac_name ,code_dr,code_cr,amt_dr,amt_cr  from  gen_jn " _
          & " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'   and  Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.S_code & "  "
        Conn.Execute(G_sql)



        ' Repeats the account's opening on each of its lines, so one account's lines in
        ' RPT_Ledgers all share the same opening value.
        G_sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
        Conn.Execute(G_sql)

        ' Accounts with no opening row are set to 0 rather than left null, and rem is defaulted
        ' the same way.
        G_sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
        Conn.Execute(G_sql)
        G_sql = "  update	 RPT_Ledgers set rem=0 where rem is null  "
        Conn.Execute(G_sql)


    End Sub


End Class
