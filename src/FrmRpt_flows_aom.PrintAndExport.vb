Imports ADODB
Partial Public Class FrmRpt_flows_aom
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the report rows into rs, which is declared outside this method, so the loaded
    ''' recordset stays available to later code. The cross join repeats each owing row once for
    ''' every info row and every header row. With one info row and one header row, 3 owing rows give
    ''' 3 result rows.
    ''' </summary>
    Private Sub load_data_to_print_report()
        Dim sql_cust As String = ""
        If rdo_All_Cus.Checked = True Then
            sql_cust = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sql_cust = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text & ""
        End If
        rs = New ADODB.Recordset
        With rs
            ' Real_Price, Real_Unplaid, Real_Price_U and Real_Unplaid_U are subqueries over the
            ' whole owing table, so every result row carries the same totals. Only Real_Price
            ' wraps its sums in ISNULL. If no row has Plaid_Num '5', Real_Price equals the
            ' Plaid_Num '1' or '0' sum alone. The other three come back null when no rows match.
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U, " & _
                                "  dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U, " & _
                                "  dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,  " & _
                                " dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K, " & _
                                " dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later," & _
                                "dbo.AP_Airline_Rpt_Owing.Last_Unplaid, " & _
                                " dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,  " & _
                                " dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,   " & _
                                " ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price," & _
                                "(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,  " & _
                                " (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   " & _
                                "FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            ' An ADO recordset can report -1 when its count is unknown, so the test uses <= 0 to
            ' treat that the same as empty.
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
        End With
    End Sub

    ''' <summary>
    ''' The query text is identical to load_data_to_print_report, so a change to the selected
    ''' columns or totals has to be made in both methods.
    ''' </summary>
    Private Sub load_data_to_Export_report()
        Dim sql_cust As String = ""
        If rdo_All_Cus.Checked = True Then
            sql_cust = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sql_cust = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text & ""
        End If
        rs = New ADODB.Recordset
        With rs
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U, " & _
                                "  dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U, " & _
                                "  dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,  " & _
                                " dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K, " & _
                                " dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later," & _
                                "dbo.AP_Airline_Rpt_Owing.Last_Unplaid, " & _
                                " dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,  " & _
                                " dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,   " & _
                                " ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price," & _
                                "(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,  " & _
                                " (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   " & _
                                "FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
        End With
    End Sub

    '++++++++++++++++++ Button viewe ++++++++++++++++++++++++++++
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With rs


            ' The all-customers path applies no date filter: SQLQUERY is blank before the four
            ' calls that follow, and they run in this order.
            If rdo_All_Cus.Checked = True Then
                SQLQUERY = "  "

                Call ADD_Header() 'this function found on module'

                Call Load_BILL_ID()
                Call UPDATE_Bill_Plaid_ID()
                Call load_data_to_Export_report()


            ElseIf rdo_By_Cus.Checked = True Then


                ' Kn counts the FG2 rows whose column 0 text is not "0". The loop starts at row 0,
                ' so the first row is counted too.
                Dim Kn As Integer
                Dim K As Integer
                Kn = 0
                ''''''''''''''''''''''''''''''''''''''' CHECK CHECK KUB '''''''''''' Select by Customer '''''''''
                For K = 0 To FG2.Rows - 1
                    If FG2.TextMatrix(K, 0) <> "0" Then
                        Kn = Kn + 1
                    End If
                Next K
                ' Three outcomes are possible. With no rows counted and no customer text, the user
                ' is asked to pick a customer. With rows counted but no customer text, "Data
                ' empty" is shown. Only a non-empty txtcus_ID goes on to the queries.
                If (Kn = 0) And (txtcus_ID.Text = "") Then
                    MsgBox("ກະລຸນາເລຶອກລູກຄ້າທີ່ທ່ານຕ້ອງການຈະເບິ່ງກ່ອນ !")
                    Exit Sub
                ElseIf (Kn <> 0) And (txtcus_ID.Text = "") Then
                    MsgBox("Data empty !!")
                    Exit Sub
                Else
                    ' Each option runs a probe query on AP_Airline_Bill and sets SQLQUERY to the
                    ' same date condition. txtcus_ID.Text is appended after the condition as raw
                    ' SQL text, not as a quoted value, so it must be valid in that position.
                    ' SQLQUERY leaves the customer text out. The dates are written as yyyy-MM-dd,
                    ' so SQL Server reads them the same in any culture.
                    If OptDuring.Checked = True Then
                        MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE  Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & txtcus_ID.Text & "  ", rs)
                        SQLQUERY = " WHERE    Date_Bill BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  "

                    ElseIf OptMonth.Checked = True Then
                        ' The month bounds are the pickers' displayed text, so they must show
                        ' month numbers. For example, dpMonth "03", DTmonth_from "05" and dpYear
                        ' "2024" select March to May 2024.
                        MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   MONTH(Date_Bill) BETWEEN  '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "'   " & txtcus_ID.Text & "  ", rs)
                        SQLQUERY = "  WHERE   MONTH(Date_Bill) BETWEEN '" & dpMonth.Text & "' AND '" & DTmonth_from.Text & "' AND  YEAR(Date_Bill)='" & dpYear.Text & "' "
                    ElseIf OptGrp.Checked = True Then
                        ' OptGrp and Opt6month build the same range, from the two labels parsed
                        ' with CDate. The label text must therefore parse under the current
                        ' culture.
                        MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'     " & txtcus_ID.Text & "   ", rs)
                        SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"

                    ElseIf Opt6month.Checked = True Then
                        MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   Date_Bill BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'    " & txtcus_ID.Text & "   ", rs)
                        SQLQUERY = "  WHERE  Date_Bill  BETWEEN '" & Format(CDate(lblFromDate.Text), "yyyy-MM-dd") & "' AND '" & Format(CDate(lblToDate.Text), "yyyy-MM-dd") & "'"

                    ElseIf OptYear.Checked = True Then
                        MDConnection.LoadRs("SELECT Date_Bill FROM AP_Airline_Bill WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "' " & txtcus_ID.Text & "  ", rs)
                        SQLQUERY = "  WHERE   YEAR(Date_Bill)='" & dpAllYear.Text & "'"
                    End If
                    ' Rows found by the probe lead to the same four calls, in the same order, as
                    ' the all-customers path.
                    If (.RecordCount > 0) Then
                        Call ADD_Header() 'this function found on module'
                        Call Load_BILL_ID()
                        Call UPDATE_Bill_Plaid_ID()
                        Call load_data_to_Export_report()
                    ElseIf (.RecordCount <= 0) Then
                        MsgBox("Data empty !!")
                        Exit Sub
                    End If
                End If


            End If


        End With
    End Sub


    ''' <summary>
    ''' dpYear and dpAllYear are kept one year apart, with dpYear always the earlier one. For
    ''' example, if dpAllYear is 2025 and today is in 2024, AddYears(2025 - 1 - 2024 = 0) leaves
    ''' today's date, so dpYear becomes 2024. Setting dpYear raises its own handler, which sets
    ''' dpAllYear back to one year later. The chain ends once a set leaves a picker's value
    ''' unchanged, because ValueChanged then does not fire.
    ''' </summary>
    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        Dim NewDate As Date
        NewDate = Now
        NewDate = Today.AddYears(Year(dpAllYear.Value) - 1 - Today.Year)
        dpYear.Value = NewDate
        ' This sets the first day of the chosen month. Months before October take the later year
        ' from dpAllYear, and October to December take the earlier dpYear. For example, with 2024
        ' and 2025: March gives 1/03/2025 and November gives 1/11/2024. The string is day first,
        ' so assigning it relies on a day-first culture.
        dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        ' Copying dpMonth into DTmonth_from raises DTmonth_from_ValueChanged when the value
        ' differs, and that handler recomputes dpToDate.
        DTmonth_from.Value = dpMonth.Value
        '''''''''''''''''''''''''''''''''''''' Last Day of This Month '''''''''''''''
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpFromDate.Value))))

    End Sub

    ''' <summary>
    ''' Sets column 0 of every FG1 row to -1, row 0 included.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim K As Integer
        For K = 0 To FG1.Rows - 1
            FG1.TextMatrix(K, 0) = -1
        Next K
    End Sub

    ''' <summary>
    ''' Choosing all customers marks every FG1 row the same way Button2_Click does.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick
        Dim K As Integer
        For K = 0 To FG1.Rows - 1
            FG1.TextMatrix(K, 0) = -1
        Next K
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Reassigning dpMonth to day 1 of its own month raises this handler once more if the day was
    ''' not 1. The second pass finds the value unchanged and goes on without firing again. The
    ''' branches test dpMonth.Text, so the picker's format must show only the month number.
    ''' </summary>
    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        dpMonth.Value = "01" & "/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value)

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
            ' For January to September the year comes from dpMonth itself. dpToDate becomes the
            ' month's last day: DateDiff of a date with itself is 0, so one month is added to the
            ' first of the month and one day taken off. For example, February 2024 gives 29
            ' February 2024.
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            '''''''''''''''''''''''''''''''''''''' Last Day of This Month '''''''''''''''
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If
        ''''''''''''''''''''''''''' NEW UPDATE '''''''
        Dim NowYear As New Integer
        Dim BeginYear As New Integer
        '''''''' CODE UPDATE 31/07/2015 '''''
        Dim TxtMonth As New Integer
        Dim tmpTxtDay1 As Date
        Dim NewDate As Date

        NowYear = (Today).Year

        BeginYear = CInt(Format(dpMonth.Value, "yyyy"))
        ''''''''''''''''''' NEW UPDATE 2015 Change'''''''''''''
        TxtMonth = Format(dpMonth.Value, "MM")

        ' MdStartDate is the first of the picked month as dd-MM-yyyy. MdToDate is always 31 July
        ' of the picker's year, whatever month is picked.
        MdStartDate = Format(CDate("01" & "/" & TxtMonth & "/" & Year(Me.dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ''''''''''''''''''''''''''''''''''' Graup Report ''''''''''''''''''''''''''''''''''''''''''
        ''''''''''''''''''''''*N* is new changed.
        If CDbl(TxtMonth) < "10" Then

            DT_date1.Value = Format(CDate("1/10" & "/" & BeginYear - 1), "dd/MM/yyyy") '*N* insert begin year *N*
            tmpTxtDay1 = MdStartDate
            ' DateAdd converts the dd-MM-yyyy string MdStartDate back to a date, which again
            ' relies on a day-first culture.
            tmpTxtDay1 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = tmpTxtDay1

        ElseIf CDbl(TxtMonth) = "10" Then

            ' When October is picked, the range is set to 1/10 and 30/09 of the same year.
            DT_date1.Value = ("1/10" & "/" & BeginYear)

            DT_date2.Value = ("30/09" & "/" & BeginYear)

        Else
            DT_date1.Value = ("1/10" & "/" & BeginYear)
            NewDate = MdStartDate
            NewDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = NewDate

        End If
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub

    ''' <summary>
    ''' dpToDate becomes the last day of DTmonth_from's month. October and November use dpYear's
    ''' year, the same as the first line. December keeps the first line's result and only resets
    ''' dpFromDate. Other months recompute with dpAllYear's year, which replaces the first result.
    ''' For example, with dpYear 2024 and dpAllYear 2025, March gives 31-03-2025.
    ''' </summary>
    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        '''''''''''''''''''''''''''''''''''''''''''''set month'''''''''''''''''''''''''''''''''''''
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))

        End If
    End Sub

    ''' <summary>
    ''' dpAllYear is set to today's date moved to dpYear plus one. Then dpFromDate and DTmonth_from
    ''' are rebuilt with the same October split as in dpAllYear_ValueChanged.
    ''' </summary>
    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim NewDate As Date
        NewDate = Now
        NewDate = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = NewDate
        dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        DTmonth_from.Value = dpMonth.Value
    End Sub


End Class
