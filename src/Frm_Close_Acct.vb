''' <summary>
''' Closes one branch's accounting year and carries its balances into the next year. Account
''' balances are built in tmp_TrialBlDaily from the year's journal and opening rows. The net result
''' of accounts starting with 6 or 7 is then folded into account 121 or 129, and the remaining
''' balances are written to Opening as rows dated January 1 of the next year. Load fills the date
''' range, exchange rates and branch list, and choosing a branch sets txt_Component_id, which is the
''' com_id used by every query in the close. BtnSearch_Click checks the year, sets Close_bit, runs
''' TrialBL_CloseAcct and then logs the action to AP_History.
''' </summary>
Public Class Frm_Close_Acct
    Dim SqlStr As String
    Dim SqlStr1 As String
    Dim differ As Double
    ''' <summary>
    ''' RsC is shared by the already-closed check, the 121/129 existence checks and the branch
    ''' lookup, and each LoadRs call refills it.
    ''' </summary>
    Dim RsRevenue As New ADODB.Recordset, RsRevenue1 As New ADODB.Recordset, RsC As New ADODB.Recordset
    ''' <summary>
    ''' Only BtnSearch_Click sets this to True, and TrialBL_CloseAcct writes tmp_CloseAcct and
    ''' Opening only while it is True.
    ''' </summary>
    Dim Close_bit As Boolean

    Private Sub Frm_Close_Acct_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Call RateSetting()
        DT_year1.Value = MWorkSetting
        ' Day and month are both 01, so the text reads the same under either date order. For 2023
        ' the range runs from 01/01/2023 to 01/01/2024 minus one day, which is 31/12/2023.
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtRate_THB.Text = Format(MDTHB_LAK, "#,##0.00")
        txtRate_USD.Text = Format(MDUSD_LAK, "#,##0.00")
        ' LAK is the base currency at rate 1. THB and USD rates are later divided into LAK
        ' balances to get foreign-currency amounts.
        txtRate_LAK.Text = Format(1, "#,##0.00")
        If MD_STUSER = "Visitor" Then BtnSearch.Enabled = False

        Dim SqlStr As String
        Dim RsTmp As New ADODB.Recordset
        ' Comparing the prefix against the same value with both >= and <= amounts to equality.
        ' With Off_Id "01", ids such as "01" and "0105" match.
        S_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Replace(Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Replace(Off_Id, "'", "''") & "'    "
        SqlStr = "select off_id,off_nm from AP_Office  where 1=1 " & S_code & "   order by off_id "
        Call LoadRs(SqlStr, RsTmp)
        If RsTmp.RecordCount > 0 Then
            Cmb_Component.Items.Clear()
            Cmb_Component.Items.Add("ທັງໝົດ")
            Do While Not RsTmp.EOF
                ' The id is padded to 11 characters so that Cmb_Component_SelectedIndexChanged can
                ' read it back from the start of the item text.
                Cmb_Component.Items.Add(Trim(RsTmp.Fields("off_id").Value.ToString) + Space(11 - Len(Trim(RsTmp.Fields("off_id").Value.ToString))) + " " + Trim(RsTmp.Fields("off_nm").Value.ToString))
                RsTmp.MoveNext()
            Loop
            Cmb_Component.SelectedIndex = 0
        End If
        If Lang = True Then
            If Off_Id = "00" Then
            Else
            End If
        Else
            If Off_Id = "00" Then
            Else
            End If
        End If
    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    Private Sub BtnSearch_Click(sender As System.Object, e As System.EventArgs) Handles BtnSearch.Click
        Dim SqlStr, S_code As String
        If Cmb_Component.SelectedIndex = 0 Then
            S_code = ""
        Else
            S_code = "  and  left(com_id,'" & Len(txt_Component_id.Text) & "')>='" & txt_Component_id.Text & "' and  left(com_id,'" & Len(txt_Component_id.Text) & "')<='" & txt_Component_id.Text & "'    "
        End If
        ' "00" is set when the first, all-branches entry is chosen, and the close needs a single
        ' branch.
        If txt_Component_id.Text = "00" Then MsgBox("ເລືອກສາຂາກ່ອນ") : Exit Sub
        ' Closing writes Opening rows dated in the following year, so any later-year Opening row
        ' means the year is already closed. This check is not filtered by com_id.
        SqlStr = "select *  from Opening WHERE YEAR(date_work)>" & Year(dpFromDate.Value) & "  "
        Call LoadRs(SqlStr, RsC)
        If RsC.RecordCount <> 0 Then
            MsgBox(Year(dpFromDate.Value) & " ໄດ້ປິດບັນຊີແລ້ວ") : Exit Sub
        End If

        Close_bit = True
        Call TrialBL_CloseAcct()
        Dim _str As String
        _str = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to,amt,LastUser, pcName) " _
                & " VALUES(N'', Getdate(), " _
                & " N'ປິດບັນຊີປະຈຳປີ' , " _
                & "N'" & Replace(FrmLogin.txtUserID.Text, "'", "''") & "', N'" & Replace(FrmLogin.txtdp.Text, "'", "''") & "', N'" & Replace(FrmLogin.Cmb_Depart.Text, "'", "''") & "', " & 0 & ", N'" & Replace(AllUser.MUserName, "'", "''") & "', '" & Replace(AllUser.COMPUTER_NM, "'", "''") & "')"
        MDConnection.Conn.Execute(_str)
        MsgBox("ປິດບັນຊີປະຈຳປີ " & Year(dpFromDate.Value) & " ສຳເລັດແລ້ວ")
    End Sub

    Sub TrialBL_CloseAcct()
        Dim Sqlstr As String = ""
        ' The work table is shared and rebuilt on every call.
        MDConnection.Conn.Execute("truncate table  tmp_TrialBlDaily")

        ' This first pass adds the year's gen_jn movements per account for classes 1–5 of the
        ' branch, with the opening columns set to zero and lck=0.
        Sqlstr = "insert Into tmp_TrialBlDaily   (ac_code,  open_amt_dr, open_amt_cr, amt_dr, amt_cr,lck)  " _
                  & "SELECT ac_code, 0, 0, SUM(amt_dr)  AS amt_dr, SUM(amt_cr) AS amt_cr,0 From gen_jn   " _
                  & "where date_work between convert(datetime,'" & Format(dpFromDate.Value, "yyyy-MM-dd") & "',102) " _
                  & "and  convert(datetime,'" & Format(dpToDate.Value, "yyyy-MM-dd") & "',102) " _
                  & "and (left(ac_code,1)='1' or  left(ac_code,1)='2' or  left(ac_code,1)='3' or  left(ac_code,1)='4' or  left(ac_code,1)='5') " _
                  & "and com_id='" & Replace(txt_Component_id.Text, "'", "''") & "'  GROUP BY ac_code"
        MDConnection.Conn.Execute(Sqlstr)


        ' This second pass adds the same year's Opening rows into the opening columns. For
        ' example, account 101 with an opening debit of 500 and journal debits of 200 and credits
        ' of 50 now has two lck=0 rows.
        Sqlstr = "insert Into tmp_TrialBlDaily   (ac_code,  open_amt_dr, open_amt_cr, amt_dr, amt_cr,lck)  " _
                  & "SELECT acc_code, SUM(amt_dr)  AS amt_dr, SUM(amt_cr) AS amt_cr, 0, 0,0 From Opening   " _
                  & "where date_work between convert(datetime,'" & Format(dpFromDate.Value, "yyyy-MM-dd") & "',102) " _
                  & "and  convert(datetime,'" & Format(dpToDate.Value, "yyyy-MM-dd") & "',102) " _
                  & "and (left(acc_code,1)='1' or  left(acc_code,1)='2' or  left(acc_code,1)='3' or  left(acc_code,1)='4' or  left(acc_code,1)='5') " _
                  & "and com_id='" & Replace(txt_Component_id.Text, "'", "''") & "'  GROUP BY acc_code"
        MDConnection.Conn.Execute(Sqlstr)

        ' This step merges each account into one lck=1 row, so account 101 becomes 500, 0, 200,
        ' 50.
        Sqlstr = "insert Into tmp_TrialBlDaily   (ac_code,  open_amt_dr, open_amt_cr, amt_dr, amt_cr,lck)  " _
            & "SELECT ac_code,SUM(open_amt_dr)  AS open_amt_dr, SUM(open_amt_cr) AS open_amt_cr, SUM(amt_dr)  AS amt_dr, SUM(amt_cr) AS amt_cr,  1 " _
            & "From tmp_TrialBlDaily   GROUP BY ac_code"
        MDConnection.Conn.Execute(Sqlstr)


        ' Dropping the unmerged rows leaves one row per account.
        MDConnection.Conn.Execute(" delete  tmp_TrialBlDaily where lck=0")

        ' G is the year's credit-minus-debit total of the branch's journal for accounts starting 6
        ' or 7. A, computed below, is the same total from AP_ACC_adjust_Item.
        Call LoadRs("SELECT SUM(amt_cr - amt_dr) AS G FROM gen_jn  " _
        & "WHERE (LEFT(ac_code, 1) = '6' OR  LEFT(ac_code, 1) = '7')  and com_id='" & Replace(txt_Component_id.Text, "'", "''") & "' " _
        & "and date_work between convert(datetime,'" & Format(dpFromDate.Value, "yyyy-MM-dd") & "',102) " _
        & "and  convert(datetime,'" & Format(dpToDate.Value, "yyyy-MM-dd") & "',102)", RsRevenue)


        Sqlstr = "SELECT SUM(amt_cr - amt_dr) AS A FROM AP_ACC_adjust_Item  " _
        & "WHERE (LEFT(ac_code, 1) = '6' OR  LEFT(ac_code, 1) = '7')  and com_id='" & Replace(txt_Component_id.Text, "'", "''") & "' " _
        & " and date_work between convert(datetime,'" & Format(dpFromDate.Value, "yyyy-MM-dd") & "',102) " _
        & "and  convert(datetime,'" & Format(dpToDate.Value, "yyyy-MM-dd") & "',102)"
        Call LoadRs(Sqlstr, RsRevenue1)
        Dim Revenue As Double
        Dim Revenue1 As Double

        ' SUM over no rows gives NULL, which is counted as 0 here.
        If IsDBNull(RsRevenue.Fields("G").Value) Then
            Revenue = 0
        Else
            Revenue = RsRevenue.Fields("G").Value
        End If

        If IsDBNull(RsRevenue1.Fields("A").Value) Then
            Revenue1 = 0
        Else
            Revenue1 = RsRevenue1.Fields("A").Value
        End If

        ' With G=1,000 and A=-200, differ is 800 and is added to account 121's credits. With a
        ' total of -300, account 129 gets 300 added to its debits. A differ of zero goes to 121
        ' and adds nothing.
        differ = Revenue + Revenue1
        If differ >= 0 Then
            Call LoadRs("select ac_code from tmp_TrialBlDaily where ac_code='121'", RsC)
            If RsC.RecordCount <> 0 Then

                MDConnection.Conn.Execute("update tmp_TrialBlDaily set  amt_cr=amt_cr+" & differ & " where ac_code='121'")

            Else

                MDConnection.Conn.Execute("INSERT INTO tmp_TrialBlDaily " _
                & "(ac_code, open_amt_dr,open_amt_cr,amt_dr,amt_cr) " _
                & "VALUES ('121',0,0,0," & differ & ") ")

            End If
        Else

            Call LoadRs("select ac_code from tmp_TrialBlDaily where ac_code='129'", RsC)
            If RsC.RecordCount <> 0 Then
                MDConnection.Conn.Execute("update tmp_TrialBlDaily set  amt_dr=amt_dr - " & differ & " where ac_code='129'")
            Else
                MDConnection.Conn.Execute("INSERT INTO tmp_TrialBlDaily (ac_code, open_amt_dr,open_amt_cr,amt_dr,amt_cr) VALUES ('129',0,0," & -differ & ",0) ")
            End If
        End If

        ' This removes all-zero rows, including a 121 row inserted with a differ of zero.
        MDConnection.Conn.Execute("delete from  tmp_TrialBlDaily where open_amt_dr=0 and open_amt_cr=0 and amt_dr=0 and amt_cr=0")
        If Close_bit = True Then
            ' SELECT INTO creates tmp_CloseAcct, so the previous table is dropped first.
            MDConnection.Conn.Execute("drop table tmp_CloseAcct")
            ' The balance is netted onto one side: amt_dr is opening debit minus opening credit
            ' plus debits minus credits, and amt_cr is its negative. For account 101 this gives
            ' 500-0+200-50=650 debit and -650 credit. The rate, curr and amount columns are
            ' overwritten below.
            Sqlstr = "SELECT tmp_TrialBlDaily.ac_code, acc_code.name_l AS ac_name, acc_code.name_e AS ac_namee, tmp_TrialBlDaily.amt_dr AS amount_dr, " _
                & "tmp_TrialBlDaily.amt_cr AS amount_cr, tmp_TrialBlDaily.open_amt_dr - tmp_TrialBlDaily.open_amt_cr + tmp_TrialBlDaily.amt_dr - tmp_TrialBlDaily.amt_cr AS amt_dr, tmp_TrialBlDaily.open_amt_cr - tmp_TrialBlDaily.open_amt_dr + tmp_TrialBlDaily.amt_cr - tmp_TrialBlDaily.amt_dr AS amt_cr, " _
                & "acc_code.acc_type AS ac_type, acc_code.acc_typee AS ac_typee, tmp_TrialBlDaily.amt_dr AS rate, acc_code.acc_typee AS curr INTO tmp_CloseAcct " _
                & "FROM tmp_TrialBlDaily LEFT OUTER JOIN acc_code ON tmp_TrialBlDaily.ac_code = acc_code.ac_code "
            MDConnection.Conn.Execute(Sqlstr)

            ' Clearing the negative side leaves each account with a balance on one side only, for
            ' example 650 debit and 0 credit.
            MDConnection.Conn.Execute("update tmp_CloseAcct set amt_dr=0 where amt_dr<0")
            MDConnection.Conn.Execute("update tmp_CloseAcct set amt_cr=0 where amt_cr<0")

            Dim RsTmp As New ADODB.Recordset
            ' Each account takes the currency from its journal rows. When several currencies or
            ' sources exist, the last update wins, so the adjustment pass and then the Opening
            ' pass override the journal's value.
            Call LoadRs("select ac_code,curr from gen_jn WHERE YEAR(date_work)=" & Year(dpFromDate.Value) & "  and com_id='" & Replace(txt_Component_id.Text, "'", "''") & "'  group by ac_code,curr", RsTmp)
            If RsTmp.RecordCount <> 0 Then
                Do While Not RsTmp.EOF
                    MDConnection.Conn.Execute("update  tmp_CloseAcct set curr='" & Replace(Trim(RsTmp.Fields("curr").Value), "'", "''") & "' where ac_code='" & Replace(Trim(RsTmp.Fields("ac_code").Value), "'", "''") & "' ")
                    RsTmp.MoveNext()
                Loop
            End If


            Sqlstr = "select ac_code,curr from AP_ACC_adjust_Item WHERE YEAR(date_work)=" & Year(dpFromDate.Value) & "  and com_id='" & Replace(txt_Component_id.Text, "'", "''") & "'  group by ac_code,curr "
            Call LoadRs(Sqlstr, RsTmp)
            If RsTmp.RecordCount <> 0 Then
                Do While Not RsTmp.EOF
                    MDConnection.Conn.Execute("update  tmp_CloseAcct set curr='" & Replace(Trim(RsTmp.Fields("curr").Value), "'", "''") & "' where ac_code='" & Replace(Trim(RsTmp.Fields("ac_code").Value), "'", "''") & "'")
                    RsTmp.MoveNext()
                Loop
            End If

            Call LoadRs("select acc_code,curr_i from Opening WHERE YEAR(date_work)=" & Year(dpFromDate.Value) & "  and com_id='" & Replace(txt_Component_id.Text, "'", "''") & "'  ", RsTmp)
            If RsTmp.RecordCount <> 0 Then
                Do While Not RsTmp.EOF
                    MDConnection.Conn.Execute("update  tmp_CloseAcct set curr='" & Replace(Trim(RsTmp.Fields("curr_i").Value), "'", "''") & "' where ac_code='" & Replace(Trim(RsTmp.Fields("acc_code").Value), "'", "''") & "'")
                    RsTmp.MoveNext()
                Loop
            End If


            MDConnection.Conn.Execute("update  tmp_CloseAcct set rate=1 where curr='LAK'")
            MDConnection.Conn.Execute("update  tmp_CloseAcct set rate=" & CDbl(txtRate_THB.Text) & " where curr='THB'")
            MDConnection.Conn.Execute("update  tmp_CloseAcct set rate=" & CDbl(txtRate_USD.Text) & "  where curr='USD'")
            ' Accounts 121 and 129 always carry LAK at rate 1, whatever currency the passes above
            ' gave them.
            MDConnection.Conn.Execute("update  tmp_CloseAcct set rate=1, curr='LAK' where ac_code='121' or ac_code='129' ")
            ' Foreign amounts are derived from LAK balances, so a USD balance of 650,000 LAK at a
            ' rate of 20,000 gives 32.5.
            MDConnection.Conn.Execute("update tmp_CloseAcct set amount_dr=amt_dr/rate, amount_cr=amt_cr/rate")
            ' SqlStr is reused for the new opening date: year 2023 gives "2024/01/01".
            SqlStr = Year(dpFromDate.Value) + 1 & "/01/01"
            ' Accounts without a positive balance on either side are not carried forward.
            MDConnection.Conn.Execute("delete from tmp_CloseAcct  where amt_dr<=0 and amt_cr<=0")
            ' Off_Id and com_id both receive the branch id. my_lock is 0, so the new opening rows
            ' stay unlocked.
            SqlStr1 = "INSERT INTO Opening (date_work,acc_code, acc_name,   amount_dr, amount_cr, amt_dr,  amt_cr,  rate_i, curr_i,Off_Id,com_id,don_id,my_lock) " _
            & "SELECT '" & Format(CDate(SqlStr), "yyyy-MM-dd") & "' ,ac_code, ac_name,  amount_dr, amount_cr, amt_dr, amt_cr,  rate, curr, '" & Replace(txt_Component_id.Text, "'", "''") & "' , '" & Replace(txt_Component_id.Text, "'", "''") & "' ,'01',0     " _
            & "From tmp_CloseAcct"
            MDConnection.Conn.Execute(SqlStr1)

            ' These three updates lock every row of the closed year in Opening, gen_jn and
            ' AP_ACC_adjust_Item, across all branches. The new rows dated next year are not
            ' affected.
            MDConnection.Conn.Execute("update Opening set my_lock=1 where year(date_work)=" & Year(dpToDate.Value) & "")
            MDConnection.Conn.Execute("update gen_jn set my_lock=1 where year(date_work)=" & Year(dpToDate.Value) & "")
            MDConnection.Conn.Execute("update AP_ACC_adjust_Item set my_lock=1 where year(date_work)=" & Year(dpToDate.Value) & "")
        End If
    End Sub

    Private Sub DT_year1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DT_year1.ValueChanged

        ' This repeats the Load calculation so the range follows the chosen year.
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
    End Sub

    Private Sub Cmb_Component_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Cmb_Component.SelectedIndexChanged
        If Cmb_Component.SelectedIndex > 0 Then
            Dim V_Str, SqlStr As String
            V_Str = Trim(Cmb_Component.Text)
            ' Finds the branch by its id, the first 11 characters of the item.
            SqlStr = "Select * From AP_Office Where off_id=N'" & Replace(Trim(Strings.Left(V_Str, 11)), "'", "''") & "'   "
            Call LoadRs(SqlStr, RsC)
            If RsC.RecordCount > 0 Then
                ' The branch id found here is the com_id used by the close.
                txt_Component_id.Text = Trim((RsC.Fields("off_id").Value))
            End If
        Else
            ' "00" marks the all-branches entry, which BtnSearch_Click rejects.
            txt_Component_id.Text = "00"
        End If
    End Sub
End Class
