' Holds a report form that fills the RPT_OPEN_SUPP table for one chosen month. loaddate turns the
' month and year pickers into a range from the first to the last day of that month. Inst then
' copies supplier bills from Stock_in and supplier payments from Bill_paid_SuppNEW within that
' range, one INSERT per currency. Inst reads dpFromDate and dpToDate directly, so loaddate must
' run before it. The close button calls CloseFrom before closing the form.
Partial Public Class FrmRpt_In_come_Core_in
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub


    ''' <summary>
    ''' Does no work of its own and only hands off to UPDATE_Edit_Header.
    ''' </summary>
    Private Sub ADD_Header()
        UPDATE_Edit_Header()
    End Sub

    Private Sub loaddate()
        ' The start date is built as text with the day first, so month 2 gives day 01 of month 2
        ' in the chosen year.
        dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text
        ' Adding one month and then taking away one day gives the last day of the start month, so
        ' month 2 ends on its 28th or 29th.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub

    Private Sub Inst()


        Dim SqlAc_Supp As String
        ' Each currency has its own INSERT so that Bill_Amt goes into the matching column, such as
        ' LAK into Bill_AMT_LAK. Bills in any currency other than LAK, THB or USD are not copied.
        ' BETWEEN includes both end dates.
        SqlAc_Supp = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
               " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
            " FROM  dbo.Stock_in " & _
                " where 1=1 AND  Stock_in.Curr='LAK' " & _
                " AND   Stock_in.Bill_Dt " & _
               "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        ' Each statement runs at once and none of them clears the table first, so calling Inst
        ' twice adds the same rows twice.
        MDConnection.Conn.Execute(SqlAc_Supp)

        Dim SqlAc_Supp2 As String

        SqlAc_Supp2 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
    " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
    " FROM  dbo.Stock_in " & _
     " where 1=1 AND  Stock_in.Curr='THB' " & _
     " AND   Stock_in.Bill_Dt " & _
           "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(SqlAc_Supp2)

        Dim SqlAc_Supp3 As String
        SqlAc_Supp3 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
               " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
            " FROM  dbo.Stock_in " & _
      " where 1=1 AND  Stock_in.Curr='USD' " & _
       " AND   Stock_in.Bill_Dt " & _
           "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"

        MDConnection.Conn.Execute(SqlAc_Supp3)
        '=================
        Dim SqlAc_Supp4 As String
        ' Payment rows fill different columns from bill rows: Lft_no goes into Bill_Plaid, Lft_Dt
        ' into Dt_Plaid and Paid_All into the PAY_AMT column for its currency. They are filtered
        ' on Lft_Dt.
        SqlAc_Supp4 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
               " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
            " FROM  dbo.Bill_paid_SuppNEW " & _
                " where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK' " & _
                " AND   Bill_paid_SuppNEW.Lft_Dt " & _
               "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(SqlAc_Supp4)

        Dim SqlAc_Supp5 As String

        SqlAc_Supp5 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
    " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
    " FROM  dbo.Bill_paid_SuppNEW " & _
     " where 1=1 AND  Bill_paid_SuppNEW.Curr='THB' " & _
     " AND   Bill_paid_SuppNEW.Lft_Dt " & _
           "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(SqlAc_Supp5)

        Dim SqlAc_Supp6 As String
        SqlAc_Supp6 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
               " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
            " FROM  dbo.Bill_paid_SuppNEW " & _
      " where 1=1 AND  Bill_paid_SuppNEW.Curr='USD' " & _
       " AND   Bill_paid_SuppNEW.Lft_Dt " & _
           "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(SqlAc_Supp6)

    End Sub


End Class
