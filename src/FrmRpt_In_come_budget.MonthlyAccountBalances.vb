' Builds an account balance report for the dpFromDate to dpToDate range by filling the RPT_Barande
' tables from gen_jn journal rows. It runs in a fixed order: clear both tables, stage sums per
' ac_code in RPT_Barande_1, merge them into one row per account in RPT_Barande, then net the
' opening and closing sides. The filter fragments from AllUser are appended to each WHERE clause
' so that all totals use the same scope.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.OleDb
Partial Public Class FrmRpt_In_come_budget
    Inherits System.Windows.Forms.Form


  ''' <summary>
  ''' Each run starts by deleting both tables, so only the latest run's rows remain.
  ''' </summary>
  Private Sub Barrance_Month()

        Dim sql As String

        sql = "    delete RPT_Barande_1 "
        MDConnection.Conn.Execute(sql)

        sql = "    delete RPT_Barande "
        MDConnection.Conn.Execute(sql)

        sql = "SELECT acc_code  FROM Opening  where  year(date_work)='" & Microsoft.VisualBasic.Format(dpFromDate.Value, "yyyy") & "' " & _
                       " " & AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & _
                      AllUser.Office_Open & "  "

        MDConnection.LoadRs(sql, RSC)
        If RSC.RecordCount > 0 Then


        Else

        End If

        ' The row count from this range query decides whether period movements are staged at all;
        ' the opening sums are staged either way.
        sql = "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Microsoft.VisualBasic.Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Microsoft.VisualBasic.Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   "

        MDConnection.LoadRs(sql, RSC)


        If RSC.RecordCount > 0 Then

            ' A code can get two staging rows, one holding the period amt columns and one holding
            ' the open_amt columns; the other columns of each row stay null.
            sql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work BETWEEN '" & Microsoft.VisualBasic.Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Microsoft.VisualBasic.Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
            MDConnection.Conn.Execute(sql)


            ' The opening amounts come from the single calendar month and year of the date in
            ' txty0, not from every entry before dpFromDate.
            sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  month(date_work) ='" & Microsoft.VisualBasic.Format(CDate(txty0.Text), "MM") & "' and   year(date_work)='" & Microsoft.VisualBasic.Format(CDate(txty0.Text), "yyyy") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
            MDConnection.Conn.Execute(sql)

        Else

            sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  month(date_work) ='" & Microsoft.VisualBasic.Format(CDate(txty0.Text), "MM") & "' and   year(date_work)='" & Microsoft.VisualBasic.Format(CDate(txty0.Text), "yyyy") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
            MDConnection.Conn.Execute(sql)

        End If


        ' The nulls are set to zero here so that the sums and comparisons below never meet a null.
        sql = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
        MDConnection.Conn.Execute(sql)

        sql = "  delete RPT_Barande  "
        MDConnection.Conn.Execute(sql)

        'RPT_Barande
        sql = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)    select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
        ' Merges the staging rows into one row per ac_code; the close columns stay null until the
        ' updates below.
        MDConnection.Conn.Execute(sql)

        ' Nets the opening side, for example dr 500 and cr 200 become dr 300 and cr 0. Equal sides
        ' become 0 and 0.
        MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")

        ' The rows netted above now have cr 0, so only rows where cr exceeded dr, or both are 0,
        ' change here. For example, dr 200 and cr 500 become cr 300 and dr 0.
        MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

        ' For example, open dr 300 plus amt dr 100, minus amt cr 50, gives close dr 350. close_cr
        ' is left null for the next steps.
        MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

        MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

        ' This fills in the close side that neither update set, so each row ends with one nonzero
        ' side or both at 0.
        sql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
        MDConnection.Conn.Execute(sql)

    End Sub

End Class
