' Builds report staging tables on the shared MDConnection.Conn connection for the date range
' picked in dpFromDate and dpToDate. Load_insert_Cmbgrp and Load_insert_year fill Rpt_Account with
' budget rows and Rpt_Pay with summed journal payments, then copy each payment onto its budget row
' and work out what remains. Barrance fills RPT_Barande_1 with opening and period debit and credit
' rows, then folds them per account into RPT_Barande with netted opening and closing sides;
' OptYear picks where opening figures come from. Each method empties its tables first, so a call
' replaces earlier results, and inside each method the inserts must run before the updates that
' read them.
Partial Public Class FrmRpt_Table_money
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Budget-against-payment staging. The two budget groups are told apart by the pair Grp_id and
    ''' st: group 01 always carries st 0 and group 02 always carries st 1, in both tables, and the
    ''' matching update relies on that pairing.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()

        ' Both tables are emptied first; leftover Rpt_Pay rows from an earlier run would otherwise
        ' be matched by the update further down and inflate Pay_Amt.
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")

        Dim Strsql1 As String
        ' Group 01 takes AP_Budget rows with ST=0 whose DT_Save falls in the range, inclusive at
        ' both ends, with a fixed group heading; Amount_Bj comes from T1, and Pay_Amt and Rem_Amt
        ' start at 0 until the updates below.
        Strsql1 = "INSERT INTO Rpt_Account " & _
                     "(Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                     " SELECT " & _
                     "'00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, " & _
                     "dbo.AP_Budget.K_ID, " & _
                     " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st  FROM " & _
                     " dbo.AP_Budget INNER JOIN " & _
                     " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                     " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(Strsql1)
        ' Same select for ST=1 rows, filed under group 02 with its own heading.
        Strsql1 = "INSERT INTO Rpt_Account " & _
                              "(Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                              " SELECT " & _
                              "    '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, " & _
                              "dbo.AP_Budget.K_ID, " & _
                              " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st  FROM" & _
                              " dbo.AP_Budget INNER JOIN " & _
                              " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                              " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(Strsql1)

        ' Per H_id and account code, sums debit minus credit of the journal lines joined on
        ' certify whose date_work is in the range, e.g. dr 500 and cr 200 give 300; st is fixed at
        ' 0 so these rows can only match group 01.
        Strsql1 = "INSERT INTO Rpt_Pay " & _
                           "( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                                   " SELECT " & _
                                   "    '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, " & _
                                   "SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                                   " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                                   " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                                   " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
                             " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "

        MDConnection.Conn.Execute(Strsql1)
        ' Same totals from the PayE and OUTE tables, fixed to group 02 and st 1.
        Strsql1 = "INSERT INTO Rpt_Pay " & _
                         "( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                                 " SELECT " & _
                              "    '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, " & _
                              "SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                                 " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                                 " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                                 " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
                           " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "

        MDConnection.Conn.Execute(Strsql1)
        ' Turns negative sums positive, so a total of -300 from a credit-heavy account is stored
        ' as 300 and paid amounts are always compared as positive figures.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' Copies a payment onto every account row agreeing on group, category (the payment's
        ' H_id), st and account code; rows with no match keep Pay_Amt 0, and several budget rows
        ' sharing those keys each receive the same full payment.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Remaining amount is budget minus paid, e.g. Amount 1000 and Pay_Amt 300 give 700; an
        ' unpaid row keeps its whole Amount, and overspending gives a negative figure.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub

    ''' <summary>
    ''' Same steps and matching as Load_insert_Cmbgrp, except the Rpt_Account inserts leave
    ''' Amount_Bj out of the column list, so that column is not filled from T1 here.
    ''' </summary>
    Private Sub Load_insert_year()

        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")

        Dim Strsql1 As String
        ' Group 01, ST=0 budget rows in the range, with payment and remainder starting at 0.
        Strsql1 = "INSERT INTO Rpt_Account " & _
                     "(Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                     " SELECT " & _
                     "'00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, " & _
                     "dbo.AP_Budget.K_ID, " & _
                     " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st  FROM " & _
                     " dbo.AP_Budget INNER JOIN " & _
                     " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                     " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(Strsql1)
        ' Group 02, ST=1 budget rows, same columns.
        Strsql1 = "INSERT INTO Rpt_Account " & _
                                 "(Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                                 " SELECT " & _
                                 "    '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, " & _
                                 "dbo.AP_Budget.K_ID, " & _
                                 " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st  FROM" & _
                                 " dbo.AP_Budget INNER JOIN " & _
                                 " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                                 " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(Strsql1)

        ' Payment totals per H_id and account for group 01, st 0.
        Strsql1 = "INSERT INTO Rpt_Pay " & _
                           "( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                                   " SELECT " & _
                                   "    '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, " & _
                                   "SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                                   " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                                   " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                                   " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
                             " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "

        MDConnection.Conn.Execute(Strsql1)
        ' Payment totals per H_id and account for group 02, st 1.
        Strsql1 = "INSERT INTO Rpt_Pay " & _
                         "( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                                 " SELECT " & _
                              "    '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, " & _
                              "SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                                 " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                                 " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                                 " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
                           " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "

        MDConnection.Conn.Execute(Strsql1)
        ' Sign flip, payment copy and remainder must run in this order: the copy needs positive
        ' amounts and the remainder needs the copied Pay_Amt.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub

    ''' <summary>
    ''' Builds an account balance listing: RPT_Barande_1 collects raw opening and period rows,
    ''' possibly several per account, and RPT_Barande holds one netted row per account with opening,
    ''' movement and closing debit and credit.
    ''' </summary>
    Private Sub Barrance()
        Dim sStockCode1 As String = ""
        ' Both work tables are cleared up front, so the else branch that inserts no opening rows
        ' still starts from an empty table.
        sStockCode1 = "    delete RPT_Barande_1 "
        MDConnection.Conn.Execute(sStockCode1)
        sStockCode1 = "    delete RPT_Barande "
        MDConnection.Conn.Execute(sStockCode1)
        ' OptYear checked selects year mode, where opening figures come from the Opening table or
        ' from the year typed in txty0; otherwise opening is built from the Opening year plus
        ' journal lines earlier in the same year.
        If OptYear.Checked = True Then

            ' Only probes whether Opening holds rows for dpFromDate's year; the AllUser fragments
            ' are spliced into the WHERE text as they stand, so each must be SQL that continues
            ' the condition.
            MDConnection.LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  ", RSC)

            If RSC.RecordCount > 0 Then
                ' The batch empties RPT_Barande_1 again and loads the Opening rows into the open
                ' columns only; the period columns stay unset until the null clean-up.
                sStockCode1 = "    delete RPT_Barande_1  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)     " & _
                 " SELECT  acc_code,amt_dr,amt_cr  from  Opening    where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Office_Open & " "
                MDConnection.Conn.Execute(sStockCode1)
            Else
                ' With no Opening rows for that year, Opening rows whose date_work equals the
                ' txty0 text are used instead; doubling single quotes keeps the typed text inside
                ' one SQL literal.
                sStockCode1 = "    delete RPT_Barande_1  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)     " & _
                " SELECT  acc_code,amt_dr,amt_cr  from  Opening    where  date_work = '" & txty0.Text.Replace("'", "''") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Office_Open & " "
                MDConnection.Conn.Execute(sStockCode1)
            End If

            ' Probe for journal lines in the period; the result decides whether period movement is
            ' inserted at all.
            MDConnection.LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)

            If RSC.RecordCount > 0 Then

                ' Period debits and credits per account go into amt_dr and amt_cr; the open
                ' columns of these rows are left unset.
                sStockCode1 = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(sStockCode1)

                ' Journal totals for the year in txty0 are added as separate opening rows, so an
                ' account can have an Opening row, a movement row and a journal-opening row,
                ' summed together below.
                sStockCode1 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                 "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  year(date_work) = '" & txty0.Text.Replace("'", "''") & "'" & _
                    "    " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(sStockCode1)
            Else
                ' No period lines: only the txty0-year journal totals are added as opening, and
                ' amt columns stay empty.
                sStockCode1 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  year(date_work) = '" & txty0.Text.Replace("'", "''") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "      group by  ac_code   "
                MDConnection.Conn.Execute(sStockCode1)
            End If

            ' Zeroes every unset column; NULL in the sums and comparisons below would make the
            ' netting updates skip the row or yield NULL totals.
            sStockCode1 = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   " & _
                       "update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   " & _
                       "update RPT_Barande_1 set amt_dr=0 where amt_dr is null    " & _
                       "update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & _
                       "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    " & _
                        "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(sStockCode1)

            sStockCode1 = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(sStockCode1)

            ' Collapses RPT_Barande_1 to one row per account by summing all its opening and
            ' movement rows.
            sStockCode1 = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)   " & _
                         " select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(sStockCode1)

            ' Nets opening to the debit side when debit is not smaller, e.g. dr 800 and cr 300
            ' become dr 500 and cr 0; equal sides both end at 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")

            ' The credit-side netting, e.g. dr 200 and cr 500 become cr 300 and dr 0; rows already
            ' netted by the previous update have dr at least 0 and cr 0, so they pass through
            ' unchanged or stay at 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

            ' Closing debit is total debit minus total credit when debit wins, e.g. open dr 500
            ' plus amt dr 100 against amt cr 400 gives 200; close_amt_cr is left NULL for such
            ' rows.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            ' Closing credit for the opposite case; when both totals are equal, both closing
            ' columns become 0.
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


            ' Zeroes the closing column that neither update set, along with any other column still
            ' NULL.
            sStockCode1 = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   " & _
                       "update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   " & _
                       "update RPT_Barande set amt_dr=0 where amt_dr is null    " & _
                       "update RPT_Barande set amt_cr=0 where amt_cr is null  " & _
                       "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    " & _
                        "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(sStockCode1)
        Else

            ' Period mode: opening starts from Opening rows for dpFromDate's year, when any exist.
            MDConnection.LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  ", RSC)

            ' With no Opening rows nothing is inserted here, since RPT_Barande_1 was already
            ' emptied at the top.
            If RSC.RecordCount > 0 Then
                sStockCode1 = "    delete RPT_Barande_1  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)     " & _
                " SELECT  acc_code,amt_dr,amt_cr  from  Opening    where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Office_Open & " "
                MDConnection.Conn.Execute(sStockCode1)
            Else
            End If


            ' Probe for journal lines in the period, as in year mode.
            MDConnection.LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)

            If RSC.RecordCount > 0 Then

                ' Period movement per account into amt_dr and amt_cr.
                sStockCode1 = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(sStockCode1)

                ' Journal lines from the start of dpFromDate's year up to the day before
                ' dpFromDate are added as opening, so a range starting mid-year carries the
                ' earlier months forward.
                sStockCode1 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                 "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'     " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(sStockCode1)
            Else
                ' No period lines: only the earlier-in-year journal totals go in as opening.
                sStockCode1 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.Office_com2 & "      group by  ac_code   "
                MDConnection.Conn.Execute(sStockCode1)
            End If


            ' From here on the steps match year mode: zero the nulls, fold per account, net
            ' opening, then derive closing.
            sStockCode1 = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   " & _
                       "update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   " & _
                       "update RPT_Barande_1 set amt_dr=0 where amt_dr is null    " & _
                       "update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & _
                       "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    " & _
                        "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(sStockCode1)

            sStockCode1 = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(sStockCode1)

            ' One row per account, summing the Opening, earlier-journal and period rows.
            sStockCode1 = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)   " & _
                         " select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(sStockCode1)

            ' Debit-side opening netting, as in year mode.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")

            ' Credit-side opening netting.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

            ' Closing debit when total debit is not smaller than total credit.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            ' Closing credit when total credit is not smaller.
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


            ' Final zeroing of the closing side left NULL and any other unset column.
            sStockCode1 = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   " & _
                       "update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   " & _
                       "update RPT_Barande set amt_dr=0 where amt_dr is null    " & _
                       "update RPT_Barande set amt_cr=0 where amt_cr is null  " & _
                       "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    " & _
                        "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(sStockCode1)

        End If
    End Sub

End Class
