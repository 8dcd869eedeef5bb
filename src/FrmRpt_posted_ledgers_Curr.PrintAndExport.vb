Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Partial Public Class FrmRpt_posted_ledgers_Curr
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column 0 of every FG2 row is set to "1" when CheckBox1 is ticked, and ch_cmb is reset to 0.
    ''' On untick the column is set to "0" only while ch_cmb is 0; otherwise ch_cmb is set to 1 and
    ''' the grid keeps its marks. When FG2.Rows is 0 the loops do not run.
    ''' </summary>
    Private Sub Check_ALL_CUS()
        Dim i As Integer = 0
        If CheckBox1.Checked = True Then
            ' The index starts at 0, so row 0 is marked along with the data rows; the loop stops
            ' as soon as i equals FG2.Rows.
            While i <> FG2.Rows
                FG2.TextMatrix(i, 0) = "1"
                i += 1
            End While
            ' Resetting ch_cmb here means the next untick always clears the grid.
            ch_cmb = 0
        ElseIf CheckBox1.Checked = False Then
            If ch_cmb = 0 Then
                i = 0
                While i <> FG2.Rows
                    FG2.TextMatrix(i, 0) = "0"
                    i += 1
                End While
            Else
                ch_cmb = 1
            End If
        End If
    End Sub

    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange

    End Sub

    ''' <summary>
    ''' Runs on both check and uncheck of rdo_By_Cus, but branches on rdo_All_Cus. All customers
    ''' marks every FG1 row and disables Panel2, so no single customer can be picked. Any other
    ''' state clears the marks and re-enables Panel2.
    ''' </summary>
    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        Dim i As Integer
        Dim ii As Integer

        If rdo_All_Cus.Checked = True Then

            For i = 0 To (FG1.Rows - 1)
                ' The Integer 1 is converted to text when it is written to the cell.
                FG1.TextMatrix(i, 0) = 1
            Next
            Panel2.Enabled = False
            Exit Sub
        Else

            For ii = 0 To (FG1.Rows - 1)
                FG1.TextMatrix(ii, 0) = 0
            Next
            Panel2.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' SQLQUERY is shared with Button5_Click, which leaves a WHERE clause in it; blanking it first
    ''' means that clause is not reused. Inst, ADD_Header and the load then run in that order.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SQLQUERY = "  "
        Inst()
        ADD_Header()
        Load_data_To_Report1()
    End Sub
    ''' <summary>
    ''' The CROSS JOINs repeat each owing row once per AP_Airline_info row and once per
    ''' AP_Airline_Rpt_Header row, so one row in each gives one output row per bill, carrying
    ''' company and header fields. The four Real_ subqueries total the whole owing table, so every
    ''' row holds the same values. Real_Price wraps both parts in ISNULL: totals of 300 for
    ''' Plaid_Num '1', 200 for '0' and a Last_Unplaid of 50 for '5' give 550. The other three have
    ''' no ISNULL and are null when no row matches.
    ''' </summary>
    Private Sub load_data_to_print_report()
        Dim WQTRING As String = ""
        If Me.rdo_All_Cus.Checked = True Then
            WQTRING = "   "
        ElseIf Me.rdo_By_Cus.Checked = True Then
            WQTRING = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " + txtcus_ID.Text + ""
        End If
        rs = New ADODB.Recordset
        With rs
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            ' ADO can report RecordCount as -1 when the count is unknown, and <= 0 treats that as
            ' empty too.
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
        End With


    End Sub
    ''' <summary>
    ''' Runs the same query and empty check as load_data_to_print_report, so a change to one needs
    ''' the same change in the other.
    ''' </summary>
    Private Sub load_data_to_Export_report()
        Dim WQTRING As String = ""
        If Me.rdo_All_Cus.Checked = True Then
            WQTRING = "   "
        ElseIf Me.rdo_By_Cus.Checked = True Then
            WQTRING = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " + txtcus_ID.Text + ""
        End If
        rs = New ADODB.Recordset
        With rs
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
        End With


    End Sub
    ''' <summary>
    ''' With All customers selected, the header, slip grid, slip update and export load run
    ''' unconditionally. Otherwise at least one FG2 mark and a customer condition in txtcus_ID are
    ''' required. A probe query on AP_Airline_Bill for the chosen period must then return rows
    ''' before the same chain runs.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With rs
            Dim i, ch As Integer
            If Me.rdo_All_Cus.Checked = True Then ''''''''''''''''''''''''''''''''ch All Cus
                SQLQUERY = "  "
                ADD_Header()
                Load_BILL_ID()
                UPDATE_Bill_Plaid_ID()
                load_data_to_Export_report()

            ElseIf Me.rdo_By_Cus.Checked = True Then '''''''''''''''''''''''''' ch By Cus

                ch = 0
                i = 0
                ' Counts rows whose column 0 is not "0", row 0 included, as Check_ALL_CUS marks it
                ' too.
                While i <> FG2.Rows
                    If FG2.TextMatrix(i, 0) <> "0" Then
                        ch = ch + 1
                    End If
                    i = i + 1
                End While
                ' The first message covers nothing ticked and no customer text; the second covers
                ' ticked rows with txtcus_ID still blank.
                If ch = 0 And txtcus_ID.Text = "" Then
                    MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")
                    Exit Sub
                ElseIf ch <> 0 And txtcus_ID.Text = "" Then
                    MsgBox("Data empty !!")
                    Exit Sub
                End If
                ' The period options are tested in this order. If none is checked, rs and SQLQUERY
                ' keep whatever they held, and the RecordCount test below reads that.
                If OptDuring.Checked = True Then
                    ' txtcus_ID.Text is appended directly after the date condition, so it must
                    ' begin with a joining keyword such as AND. SQLQUERY gets only the date
                    ' condition, without the customer text.
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE " & _
                                        " Date_Bill BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "'" & _
                                        " AND '" + Format(dpToDate.Value, "yyyy-MM-dd") + "'  " + txtcus_ID.Text + "  ", rs)
                    SQLQUERY = " WHERE    Date_Bill BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" + Format(dpToDate.Value, "yyyy-MM-dd") + "'  "
                ElseIf OptMonth.Checked = True Then
                    ' The month bounds come from the pickers' displayed Text, so dpMonth and
                    ' DTmonth_from must show only the month number; dpMonth_ValueChanged also
                    ' compares that Text with "10". SQL Server converts the quoted numbers for
                    ' comparison with MONTH().
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  " & _
                        " MONTH(Date_Bill) BETWEEN  '" + dpMonth.Text + "' AND '" + DTmonth_from.Text + "' AND  YEAR(Date_Bill)='" + dpYear.Text + "'   " + txtcus_ID.Text + "  ", rs)
                    SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" + dpMonth.Text + "' AND '" + DTmonth_from.Text + "' AND  YEAR(Date_Bill)='" + dpYear.Text + "' "
                ElseIf OptGrp.Checked = True Then
                    ' The range is parsed by CDate from label text under the current culture; the
                    ' 6-month branch below builds the same query from the same labels.
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  " & _
                                      " Date_Bill BETWEEN '" + Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" + Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " + txtcus_ID.Text + "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" + Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" + Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
                ElseIf Opt6month.Checked = True Then
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  " & _
                                     " Date_Bill BETWEEN '" + Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" + Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " + txtcus_ID.Text + "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" + Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" + Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
                ElseIf OptYear.Checked = True Then
                    MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  " & _
                                        " YEAR(Date_Bill)='" + dpAllYear.Text + "' " + txtcus_ID.Text + "  ", rs)
                    SQLQUERY = "  WHERE   YEAR(Date_Bill)='" + dpAllYear.Text + "'"
                End If
                ' The chain runs only when the probe found at least one bill for the period and
                ' customer.
                If .RecordCount > 0 Then
                    ADD_Header()
                    Load_BILL_ID()
                    UPDATE_Bill_Plaid_ID()
                    load_data_to_Export_report()
                ElseIf .RecordCount <= 0 Then
                    MsgBox("Data empty !!")
                    Exit Sub
                End If

            End If
        End With

    End Sub

    ''' <summary>
    ''' Moves dpYear to today's day and month in the year before dpAllYear's. That change raises
    ''' dpYear_ValueChanged, which sets dpAllYear back to dpAllYear's year, so the two pickers stay
    ''' one year apart.
    ''' </summary>
    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim date1 As Date
        date1 = Now
        date1 = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = date1
        ' The string is day/month/year, so it relies on a day-first culture. January to September
        ' take dpAllYear's year and October to December take dpYear's, one year earlier. With
        ' dpAllYear in year Y, month 11 gives 1/11/(Y-1) and month 3 gives 1/03/Y.
        dpFromDate.Value = CDate("1/" + Format(dpMonth.Value, "MM") + "/" + Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        DTmonth_from.Value = dpMonth.Value
        ' DateDiff of DTmonth_from with itself is 0, so one month is added to the first of the
        ' month. CDate reads the "M/yyyy" string as day 1, with the year taken from dpFromDate.
        ' Subtracting a day gives the month's last day, for example the 29th for February of a
        ' leap year.
        dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", Me.DTmonth_from.Value, (Me.DTmonth_from.Value), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(Me.DTmonth_from.Value) & "/" & Year(Me.dpFromDate.Value)))))
        Exit Sub
    End Sub
    ''' <summary>
    ''' Writes -1 to every FG1 row, row 0 included, where rdo_By_Cus_CheckedChanged writes 1.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        For i = 0 To (FG1.Rows - 1)
            FG1.TextMatrix(i, 0) = -1
        Next
    End Sub


    ''' <summary>
    ''' Same marking as Button2_Click, applied whenever rdo_All_Cus is clicked.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        Dim i As Integer
        For i = 0 To (FG1.Rows - 1)
            FG1.TextMatrix(i, 0) = -1
        Next
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)



    End Sub

    ''' <summary>
    ''' Snapping the value to day 1 re-raises this handler once when the day changes; on the second
    ''' pass the value is already day 1, so it does not recurse again.
    ''' </summary>
    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        dpMonth.Value = CDate("01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))
        Dim iYear As Integer
        Dim iMonth As Integer
        ' October to December take the from-date year from dpYear and leave dpToDate unchanged.
        ' Other months use dpMonth's own year and reset dpToDate to that month's last day.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = CDate("1/" + Format(dpMonth.Value, "MM") + "/" + Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", Me.DTmonth_from.Value, (Me.DTmonth_from.Value), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(Me.DTmonth_from.Value) & "/" & Year(dpMonth.Value)))))
        End If

        iYear = Today.Year
        iYear = Format(dpMonth.Value, "yyyy")
        iMonth = Format(dpMonth.Value, "MM")
        ' MdStartDate is the first day of the chosen month; MdToDate is 31 July of dpMonth's year.
        MdStartDate = CDate(Format(CDate("01/" & (iMonth) & "/" & Year(dpMonth.Value)), "dd-MM-yyyy"))
        MdToDate = CDate(Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy"))
        ' VB converts the String to a number here, so the test is numeric. For month 3 of year Y,
        ' DT_date1 is 1/10/(Y-1) and DT_date2 is the last day of February Y. For month 12 the Else
        ' branch gives 1/10/Y to 30/11/Y. Month 10 gives 1/10/Y and 30/09/Y.
        If iMonth < "10" Then
            DT_date1.Value = CDate(Format(CDate("1/10/" & (iYear - 1)), "dd/MM/yyyy"))
            Dim mdate As Date = MdStartDate
            mdate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = mdate
        ElseIf iMonth = "10" Then
            DT_date1.Value = CDate("1/10/" & iYear)
            DT_date2.Value = CDate("30/09/" & iYear)
        Else
            DT_date1.Value = CDate("1/10/" & iYear)
            Dim mdate As Date = MdStartDate
            mdate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = mdate
        End If
        txtNo_id.Text = "ປະຈໍາເດືອນ " + Format(dpMonth.Value, "MM/yyyy")

    End Sub

    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged

    End Sub

    ''' <summary>
    ''' Mirrors dpAllYear_ValueChanged: dpAllYear becomes one year later, and the from-date is
    ''' rebuilt by the same January-to-September rule, but dpToDate is not recomputed.
    ''' </summary>
    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim date1 As Date
        date1 = Now
        date1 = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = date1
        dpFromDate.Value = CDate("1/" + Format(dpMonth.Value, "MM") + "/" + Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        DTmonth_from.Value = dpMonth.Value
    End Sub

    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        ' The dates are joined with their default string form, so this text follows the current
        ' culture.
        txtNo_id.Text = "ປະຈໍາວັນທີ " + CStr(dpFromDate.Value & " - " & dpToDate.Value)
        Dim iYear As Integer
        Dim iMonth As Integer
        ' DT_date1 and DT_date2 are recalculated only under OptDuring; other options keep the
        ' values set by dpMonth_ValueChanged.
        If OptDuring.Checked = True Then
            iYear = Today.Year
            iYear = Format(dpFromDate.Value, "yyyy")
            iMonth = Format(dpFromDate.Value, "MM")
            MdStartDate = CDate(Format(CDate("01/" & (iMonth) & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy"))
            MdToDate = CDate(Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy"))
            If iMonth < "10" Then
                DT_date1.Value = CDate(Format(CDate("1/10/" & (iYear - 1)), "dd/MM/yyyy"))
                Dim mdate As Date = MdStartDate
                mdate = DateAdd("d", -1, MdStartDate)

                ' Unlike dpMonth_ValueChanged, this branch ends the span at dpToDate rather than
                ' the day before the start month.
                DT_date2.Value = dpToDate.Value
            ElseIf iMonth = "10" Then
                DT_date1.Value = CDate("1/10/" & iYear)
                DT_date2.Value = CDate("30/09/" & iYear)
            Else
                DT_date1.Value = CDate("1/10/" & iYear)
                Dim mdate As Date = MdStartDate
                mdate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = mdate
            End If
        End If
    End Sub

    ''' <summary>
    ''' A year change reruns the group combo's handler, passing on this control's sender and e.
    ''' </summary>
    Private Sub DTgrpYR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

End Class
