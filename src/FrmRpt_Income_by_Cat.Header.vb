' Builds the data for a one-month supplier bill and payment report. loaddate turns the chosen
' month and year into a range from the first to the last day of that month. Inst then copies bills
' from Stock_in and payments from Bill_paid_SuppNEW within that range into RPT_OPEN_SUPP, with
' each currency placed in its own amount column. Inst reads the date pickers directly, so the
' range must be set before it runs.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports System
Partial Public Class FrmRpt_Income_by_Cat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CloseFrom runs before Me.Close, so whatever it does happens while the form is still open.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call CloseFrom()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds nothing of its own and simply hands off to UPDATE_Edit_Header.
    ''' </summary>
    Private Sub ADD_Header()
        Call UPDATE_Edit_Header()

    End Sub
    Sub loaddate()

        ' Sets day one of the chosen month. For month 02 and year 2024 this gives 01/02/2024, and
        ' the next two steps move it to 01/03/2024 and then back to 29/02/2024, the month's last
        ' day.
        Me.dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text
        Me.dpToDate.Value = DateAdd("m", 1, dpFromDate.Value)  '  ขยับไป 1 เดือน
        Me.dpToDate.Value = DateAdd("d", -1, dpToDate.Value)  ' ถอยหลัง 1 วัน

    End Sub
    Private Sub Inst()
        Dim Sql_Inst_LAK, sql_Inst_THB, sql_Inst_USD As String
        Dim sql_Inst_Pay_L, sql_Inst_Pay_T, sql_Inst_Pay_U As String



        ' BETWEEN includes both end dates, so bills on the first and last day are counted. Dates
        ' are sent as yyyy-MM-dd text rather than in the pickers' display format. Only
        ' Bill_AMT_LAK is filled here, which keeps the currencies in separate columns.
        sql_Inst_LAK = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
                        " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                        " FROM  dbo.Stock_in " & _
                        " where 1=1 AND  Stock_in.Curr='LAK' " & _
                        " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(sql_Inst_LAK)

        sql_Inst_THB = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
                       " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
                       " FROM  dbo.Stock_in " & _
                        " where 1=1 AND  Stock_in.Curr='THB' " & _
                       " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(sql_Inst_THB)

        sql_Inst_USD = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
                      " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                        " FROM  dbo.Stock_in " & _
                           " where 1=1 AND  Stock_in.Curr='USD' " & _
                      " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"
        MDConnection.Conn.Execute(sql_Inst_USD)

        '============================================================================
        sql_Inst_Pay_L = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
                                " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                                " FROM  dbo.Bill_paid_SuppNEW " & _
                                " where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK' " & _
                                " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(sql_Inst_Pay_L)

        sql_Inst_Pay_T = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
                              " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                              " FROM  dbo.Bill_paid_SuppNEW " & _
                              " where 1=1 AND  Bill_paid_SuppNEW.Curr='THB' " & _
                              " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(sql_Inst_Pay_T)

        ' Same pattern as the LAK and THB payments, with only PAY_AMT_USD filled.
        sql_Inst_Pay_U = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
                            " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                            " FROM  dbo.Bill_paid_SuppNEW " & _
                            " where 1=1 AND  Bill_paid_SuppNEW.Curr='USD' " & _
                            " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(sql_Inst_Pay_U)

    End Sub

End Class
