' Fills the RPT_OPEN_SUPP report table and sets the report's period captions. Inst copies supplier
' bills from Stock_in and supplier payments from Bill_paid_SuppNEW for the dpFromDate to dpToDate
' range, using six INSERT ... SELECT statements. Each statement places the amount in the column
' for its currency, so a LAK, THB or USD total can be summed per column. Call_Title fills
' txtopen_in and txtCurren according to which period option button is checked.
Partial Public Class FrmRpt_Barnce_10Col
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing here deletes from RPT_OPEN_SUPP, so any rows already in the table stay beside the
    ''' new ones. Bills run first, then payments. Rows whose Curr is not exactly LAK, THB or USD are
    ''' never copied.
    ''' </summary>
    Private Sub Inst()

        ' One SQL string per currency and source, each built and executed in turn.
        Dim Sql_INSERT_REPSTOCk_LAK As String
        Dim Sql_INSERT_REPSTOCk_THB As String


        Dim Sql_INSERT_REPSTOCk_USD As String

        Dim SqlINS_BILLLEF_LAK As String
        Dim SqlINS_BILLLEF_THB As String
        Dim SqlINS_BILLLEF_USD As String


        ''-------Cur dr lak 

        Sql_INSERT_REPSTOCk_LAK = " INSERT INTO RPT_OPEN_SUPP " & _
                                       "( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
                                        " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                             " FROM  dbo.Stock_in " & _
                             " where 1=1 AND  Stock_in.Curr='LAK' " & _
                             " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        ' BETWEEN includes both ends. For example, a range of 1 to 31 January becomes '2024-01-01'
        ' and '2024-01-31' through the yyyy-MM-dd format, so bills dated on either day are
        ' included.
        Conn.Execute(Sql_INSERT_REPSTOCk_LAK)

        ''*-------Cur dr Thb 
        Sql_INSERT_REPSTOCk_THB = " INSERT INTO RPT_OPEN_SUPP " & _
                                          "( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
                                        " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
                             " FROM  dbo.Stock_in " & _
                             " where 1=1 AND  Stock_in.Curr='THB' " & _
                             " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        ' Same as the LAK bill insert, with the amount going to BILL_AMT_THB.
        Conn.Execute(Sql_INSERT_REPSTOCk_THB)

        ''*-------Cur dr USD
        Sql_INSERT_REPSTOCk_USD = " INSERT INTO RPT_OPEN_SUPP " & _
                                                 "( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
                                               " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                                    " FROM  dbo.Stock_in " & _
                                   " where 1=1 AND  Stock_in.Curr='USD' " & _
                                   " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"
        ' Same pattern for USD bills, into BILL_AMT_USD.
        Conn.Execute(Sql_INSERT_REPSTOCk_USD)


        ''-----dr bilpaid lak 
        SqlINS_BILLLEF_LAK = " INSERT INTO RPT_OPEN_SUPP " & _
                                            "( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
                                           " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                                    " FROM  dbo.Bill_paid_SuppNEW " & _
                                    " where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK' " & _
                                    " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(SqlINS_BILLLEF_LAK)

        ''dr billpaid thb
        SqlINS_BILLLEF_THB = " INSERT INTO RPT_OPEN_SUPP " & _
                                                   "( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
                                                  " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                                           " FROM  dbo.Bill_paid_SuppNEW " & _
                                           " where 1=1 AND  Bill_paid_SuppNEW.Curr='THB' " & _
                                           " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        ' THB payments, into PAY_AMT_THB.
        Conn.Execute(SqlINS_BILLLEF_THB)

        ''dr billepaid usd
        SqlINS_BILLLEF_USD = " INSERT INTO RPT_OPEN_SUPP " & _
                                                    "( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
                                                   " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                                            " FROM  dbo.Bill_paid_SuppNEW " & _
                                            " where 1=1 AND  Bill_paid_SuppNEW.Curr='USD' " & _
                                            " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        ' USD payments, into PAY_AMT_USD. This is the last of the six inserts.
        Conn.Execute(SqlINS_BILLLEF_USD)




    End Sub

    ''' <summary>
    ''' The options are tested in a fixed order, and the first checked one decides both captions. If
    ''' none is checked, both text boxes keep whatever text they already had. OptMonth and
    ''' OptMonth_to_month set identical captions.
    ''' </summary>
    Private Sub Call_Title()
        '--*--*--get open in ----*--*--*-
        If OptDuring.Checked = True Then
            txtopen_in.Text = "ເກີດຂຶ້ນໃນມື້ກ່ອນ"
            txtCurren.Text = "ເຄື່ອນໄຫວໃນມື້ນີ້"
        ElseIf OptMonth.Checked = True Then
            txtopen_in.Text = "ເກີດຂຶ້ນໃນເດືອນກ່ອນ"
            txtCurren.Text = "ເຄື່ອນໄຫວໃນເດືອນນີ້"

        ElseIf OptGrp.Checked = True Then
            txtopen_in.Text = "ເກີດຂຶ້ນໃນງວດກ່ອນ"
            txtCurren.Text = "ເຄື່ອນໄຫວໃນງວດນີ້"
        ElseIf Opt6month.Checked = True Then
            txtopen_in.Text = "ເກີດຂຶ້ນໃນ 6ເດືອນກ່ອນ"
            txtCurren.Text = "ເຄື່ອນໄຫວໃນ 6ເດືອນນີ້"

        ElseIf OptMonth_to_month.Checked = True Then
            txtopen_in.Text = "ເກີດຂຶ້ນໃນເດືອນກ່ອນ"
            txtCurren.Text = "ເຄື່ອນໄຫວໃນເດືອນນີ້"
        ElseIf OptYear.Checked = True Then
            txtopen_in.Text = "ເກີດຂຶ້ນໃນປີກ່ອນ"
            txtCurren.Text = "ເຄື່ອນໄຫວໃນປີນີ້"
        End If
    End Sub

End Class
