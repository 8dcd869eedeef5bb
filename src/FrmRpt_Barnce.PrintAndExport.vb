Imports Microsoft.Office.Interop

Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Partial Public Class FrmRpt_Barnce
    Inherits System.Windows.Forms.Form

    Private Sub load_data_to_print_report()
        Dim S As String = ""
        Dim RSID As ADODB.Recordset

        ' S gets a filter fragment chosen by the customer radio buttons; the query below is a
        ' fixed string and does not include S.
        If rdo_All_Cus.Checked = True Then
            S = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            S = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If
        ' rs is a form-level recordset that Button5_Click also uses. RSID points at the same
        ' object, so the count check below reads what LoadRs loads into rs.
        rs = New ADODB.Recordset
        RSID = rs
        ' Each owing row is cross-joined with every row of AP_Airline_info and
        ' AP_Airline_Rpt_Header, so an empty info or header table gives no rows at all. The Real_*
        ' columns are whole-table scalar subqueries, so every row carries the same totals.
        ' Real_Price adds Total_Price for Plaid_Num 0 or 1 to Last_Unplaid for Plaid_Num 5, with
        ' ISNULL turning a sum with no rows into 0. For example, totals of 100 and 40 give 140.
        LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,  " &
                              " dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U, " &
                               "  dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,  " &
                                " dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K, " &
                               " dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL," &
                               "dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid, " &
                                " dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,  " &
                                " dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,   " &
                                " ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price," &
                                 "(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,  " &
                                 " (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U  " &
                        " FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
        ' Using <= 0 rather than = 0 also treats ADO's -1, returned when a cursor cannot report
        ' its count, as empty.
        If RSID.RecordCount <= 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
        Else
            RSID = Nothing

        End If
    End Sub
    ''' <summary>
    ''' Uses the same radio-button fragment, query and empty check as load_data_to_print_report, so
    ''' a change to the SQL has to be made in both methods.
    ''' </summary>
    Private Sub load_data_to_Export_report()
        Dim S As String = ""
        Dim RSID As ADODB.Recordset

        If rdo_All_Cus.Checked = True Then
            S = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            S = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If
        rs = New ADODB.Recordset
        RSID = rs
        LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,  " &
                              " dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U, " &
                               "  dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,  " &
                                " dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K, " &
                               " dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL," &
                               "dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid, " &
                                " dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,  " &
                                " dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,   " &
                                " ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price," &
                                 "(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,  " &
                                 " (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U  " &
                        " FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
        If RSID.RecordCount <= 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
        Else
            RSID = Nothing

        End If
    End Sub

    ''' <summary>
    ''' Both branches end in the same sequence: save the header, Load_BILL_ID, UPDATE_Bill_Plaid_ID,
    ''' then the export query. The by-customer branch first checks that bills exist for the chosen
    ''' period.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs)


        Dim J As Integer
        Dim a As Integer
        If rdo_All_Cus.Checked = True Then
            ' SQLQUERY is a form-level field. For all customers it is a blank filter; the
            ' by-customer branch fills it with a date WHERE clause.
            SQLQUERY = "  "
            ADD_Header()
            Call Load_BILL_ID()
            UPDATE_Bill_Plaid_ID()

            load_data_to_Export_report()

        ElseIf rdo_By_Cus.Checked = True Then
            ' Counts FG2 rows whose first cell is not "0", which is how a row counts as ticked.
            ' For example, cells "0", "-1", "0" give a = 1.
            a = 0
            For J = 0 To FG2.Rows - 1
                If FG2.TextMatrix(J, 0) <> "0" Then
                    a = a + 1
                End If
            Next
            ' With nothing ticked and no customer text, a prompt is shown and the method stops.
            ' With rows ticked but txtcus_ID still empty, it reports no data instead.
            If a = 0 And txtcus_ID.Text = "" Then
                MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")
                Return
            ElseIf a <> 0 And txtcus_ID.Text = "" Then
                MsgBox("Data empty !!")
                Return


            Else




                ' Each period option runs a probe query on AP_Airline_Bill into rs and builds the
                ' same date condition into SQLQUERY. The probe also appends txtcus_ID.Text;
                ' SQLQUERY does not.
                If OptDuring.Checked = True Then


                    ' Dates are written as yyyy-MM-dd whatever the pickers display.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = " WHERE    Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  "
                ElseIf OptMonth.Checked = True Then
                    ' Month numbers come from the pickers' Text. The range runs from dpMonth to
                    ' DTmonth_from within the year shown in dpYear.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "
                ElseIf OptGrp.Checked = True Then

                    ' The group and six-month ranges are read from label text through CDate. The
                    ' labels must hold dates that parse in the current culture, or CDate throws.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"

                ElseIf Opt6month.Checked = True Then
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)
                    SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"
                ElseIf OptYear.Checked = True Then

                    ' The whole-year option filters on the year of dpAllYear alone.
                    LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "' " & txtcus_ID.Text & "  ", rs)
                    SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"
                End If


                ' The export runs only when the probe query for the chosen period returned at
                ' least one bill.
                If rs.RecordCount > 0 Then
                    ADD_Header()
                    Call Load_BILL_ID()
                    UPDATE_Bill_Plaid_ID()

                    load_data_to_Export_report()
                ElseIf rs.RecordCount <= 0 Then
                    MsgBox("Data empty !!")
                    Return
                End If

            End If

        End If



    End Sub

    ''' <summary>
    ''' Sets dpYear to the year before dpAllYear, keeping today's month and day. For example,
    ''' dpAllYear 2025 gives dpYear 2024. The dpYear handler sets dpAllYear back the same way. This
    ''' back-and-forth stops once both pickers hold today's month and day, because an unchanged
    ''' value raises no event.
    ''' </summary>
    Private Sub dpAllYear_ValueChanged(sender As Object, e As EventArgs) Handles dpAllYear.ValueChanged
        Dim troll As Date
        troll = Now
        troll = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = troll
        ' Months 10 to 12 take dpYear and months 1 to 9 take dpAllYear. For example, with
        ' dpAllYear 2025, November gives 1/11/2024 and March gives 1/03/2025. The string is
        ' day-first and is converted by the current culture.
        dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        DTmonth_from.Value = dpMonth.Value

        ' DateDiff of a value with itself is 0, so this adds one month to the first of the month
        ' and steps back one day, giving the month's last day. For example, month 2 of 2024 gives
        ' 29/02/2024.
        dpToDate.Value = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, DateDiff(DateInterval.Month, DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value)))))
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)
        Dim RR As Integer
        For RR = 0 To FG1.Rows - 1

            ' Sets every FG1 row to -1. Button3_Click treats any first-column value other than "0"
            ' as ticked, so all offices get selected.
            FG1.TextMatrix(RR, 0) = -1


        Next

    End Sub

    ''' <summary>
    ''' Choosing all customers ticks every FG1 row, the same way Button2_Click does.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(sender As Object, e As MouseEventArgs) Handles rdo_All_Cus.MouseClick
        Dim RR As Integer
        For RR = 0 To FG1.Rows - 1

            FG1.TextMatrix(RR, 0) = -1


        Next

    End Sub

    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button2_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub CrystalReportViewer1_Load(sender As Object, e As EventArgs)

    End Sub

    Private Sub dpMonth_ValueChanged(sender As Object, e As EventArgs) Handles dpMonth.ValueChanged
        ' Snaps the picker to the first of its month. This assignment raises ValueChanged again,
        ' but the second pass finds the same value, so the recursion stops.
        dpMonth.Value = "01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value)

        ' Compares dpMonth.Text with "10" to "12", so the picker must display only the month
        ' number. Only months 1 to 9 recompute dpToDate here.
        If dpMonth.Text = "10" Then

            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, DateDiff(DateInterval.Month, DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value)))))

        End If

        'ຄິດໄລ່ ວັນທີ ຈາກ ແລະ ເຖີງ ເອງ 
        Dim GetY As Date
        ' Yr and Mnth are Integers filled from formatted strings. The later comparisons such as
        ' Mnth < "10" convert "10" to a number, so they compare numerically.
        Dim Yr, Mnth As Integer
        GetY = Today
        Yr = GetY.Year
        Yr = Format(dpMonth.Value, "yyyy")

        Mnth = Format(dpMonth.Value, "MM")

        ' MdStartDate and MdToDate are form-level strings in dd-MM-yyyy form. The day-before
        ' calculations below parse MdStartDate back into a Date.
        MdStartDate = Format(CDate("01/" & Mnth & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' DT_date1 is 1 October of the year that contains the selected month's period start. For
        ' months 1 to 9 that is the previous calendar year. DT_date2 is the day before the
        ' selected month begins. For example, March 2024 gives 1/10/2023 to 29/02/2024.
        If Mnth < "10" Then
            DT_date1.Value = Format(CDate("1/10" & "/" & Yr - 1), "dd/MM/yyyy")
            Dim CST3 As Date
            CST3 = MdStartDate
            CST3 = DateAdd(DateInterval.Day, -1, MdStartDate)
            DT_date2.Value = CST3
        ElseIf Mnth = "10" Then
            DT_date1.Value = "1/10" & "/" & Yr
            DT_date2.Value = "30/09" & "/" & Yr

        Else
            ' For November and December the span runs from 1 October to the day before the month.
            ' For example, December gives 1/10 to 30/11.
            DT_date1.Value = "1/10" & "/" & Yr
            Dim CST As Date
            CST = MdStartDate
            CST = DateAdd(DateInterval.Day, -1, MdStartDate)
            DT_date2.Value = CST

        End If

        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub

    Private Sub DTmonth_from_ValueChanged(sender As Object, e As EventArgs) Handles DTmonth_from.ValueChanged

    End Sub

    ''' <summary>
    ''' Mirrors dpAllYear_ValueChanged: dpAllYear becomes the next year, and the from-date is
    ''' rebuilt with the same month-based year rule. dpToDate is not touched here.
    ''' </summary>
    Private Sub dpYear_ValueChanged(sender As Object, e As EventArgs) Handles dpYear.ValueChanged
        Dim troll As Date
        troll = Now
        troll = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = troll
        dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        DTmonth_from.Value = dpMonth.Value

    End Sub

    Private Sub dpFromDate_ValueChanged(sender As Object, e As EventArgs) Handles dpFromDate.ValueChanged
        ' Every from-date change rewrites the label, but DT_date1 and DT_date2 are recalculated
        ' only under the date-range option.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim GetY As Date
            Dim Yr, Mnth As Integer
            GetY = Today
            Yr = GetY.Year
            Yr = Format(dpFromDate.Value, "yyyy")

            Mnth = Format(dpFromDate.Value, "MM")

            MdStartDate = Format(CDate("01/" & Mnth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' Follows the same October-based rule as dpMonth_ValueChanged. For months 1 to 9,
            ' though, DT_date2 takes dpToDate rather than the day before the month. MdToDate uses
            ' dpToDate's year.
            If Mnth < "10" Then
                DT_date1.Value = Format(CDate("1/10" & "/" & Yr - 1), "dd/MM/yyyy")


                Dim CST3 As Date
                CST3 = MdStartDate
                CST3 = DateAdd(DateInterval.Day, -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf Mnth = "10" Then
                DT_date1.Value = "1/10" & "/" & Yr
                DT_date2.Value = "30/09" & "/" & Yr

            Else
                DT_date1.Value = "1/10" & "/" & Yr
                Dim CST As Date
                CST = MdStartDate
                CST = DateAdd(DateInterval.Day, -1, MdStartDate)
                DT_date2.Value = CST

            End If
        End If
    End Sub

    Private Sub DTgrpYR_ValueChanged(sender As Object, e As EventArgs) Handles DTgrpYR.ValueChanged
        ' Forwards the year change to the group combo's handler, so a change of year and a change
        ' of group recalculate the range the same way.
        Cmbgrp_SelectedIndexChanged(sender, e)

    End Sub

    Private Sub DT6month_ValueChanged(sender As Object, e As EventArgs) Handles DT6month.ValueChanged
        ' Index 0 gives 1 January to 30 June, and any other index gives 1 July to 31 December.
        ' Each end date is six months after the start, minus one day.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 6, CDate("01/07/" & Year(DT6month.Value))))

        End If


        ' Setting dpFromDate.Text above raises dpFromDate_ValueChanged, which rewrites txtNo_id.
        ' Because this line runs afterwards, its six-month label is the text that remains.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub Button2_Click_2(sender As Object, e As EventArgs)
        ' Clears the shared filter, then calls Inst and saves the header before
        ' Load_data_To_Report_ENG runs.
        SQLQUERY = ""
        Inst()

        ADD_Header()
        Call Load_data_To_Report_ENG()
    End Sub
    Private Sub Load_data_To_Report_ENG()

    End Sub
End Class
