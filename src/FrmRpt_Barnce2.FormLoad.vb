' Sets up a report form's filters and keeps its date range in step with the chosen period. On load
' it fills the donor list, reads header and signature text from row ID 2 of the Header table, and
' sets a fiscal year running 1 October to 30 September from the work-setting date. The day, month,
' quarter and six-month option handlers each rewrite some of the from/to pickers, the comparison
' range in DT_date1/DT_date2 and the caption in txtNo_id, which UPDATE_Edit_Header saves. The grid
' loaders and Load_Header share the form-level recordset rs, passed to LoadRs with each query.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_Barnce2
    Inherits System.Windows.Forms.Form

    Private Sub Load_BILL_ID()


        ' A fresh recordset is created before filling, so nothing left in rs from an earlier query
        ' carries over into the grid.
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub
    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Setting Rows to 1 keeps only the header row, so repeated loads replace the grid's
        ' contents instead of adding to them.
        FG_Plaid.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
      "  FROM         dbo.AP_Airline_plaid INNER JOIN  " & _
      "  dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then

                While Not .EOF
                    ' Each row is tab-separated: position in the recordset as a running number,
                    ' bill text, date as yyyy-MM-dd, and bill ID. A null Date_plaid would make
                    ' CDate raise an error before the row is added.
                    FG_Plaid.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)

                    .MoveNext()
                End While

            End If
        End With

    End Sub

    ''' <summary>
    ''' Runs the same join and fills the same grid as Load_BILL_Plaid_date_Plaid, but reuses the
    ''' current rs instead of creating a new one.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()

        FG_Plaid.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
      "  FROM         dbo.AP_Airline_plaid INNER JOIN  " & _
      "  dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then

                While Not .EOF
                    FG_Plaid.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)

                    .MoveNext()
                End While

            End If
        End With


    End Sub

    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub
    Private Sub Load_data_To_Report()

    End Sub
    Private Sub Load_data_To_Report1()

    End Sub
    Private Sub FrmRpt_Barnce2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The Kip currency option is the default each time the form opens.
        Rdo_kip.Checked = True


        Dim tMonth As Integer
        Dim tYear As Integer
        Cmb_donner.Items.Clear()
        ' The first entry is a Lao "all" choice added before the donor names, so index 0 always
        ' means no donor filter.
        Cmb_donner.Items.Add("ທັງໝົດ")
        load_Cmb("select Don_nm_L from AP_Donnor   ", "Don_nm_L", Cmb_donner)
        ' The Count check keeps an empty list from raising an error when the index is set.
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0

        dpYear.Value = Date.Today

        FG_SEARCH.Hide()
        FG_Plaid.Hide()
        FG_Bill_ID_Plaid.Hide()



        ' Header and signature text must be loaded before the user edits them, because
        ' UPDATE_Edit_Header writes all of these boxes back.
        Load_Header()


        ' Months 10 to 12 take their year from dpYear and other months take it from dpAllYear. All
        ' of these values are overwritten later in this method by the fiscal-year block.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value

        Else
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value

        End If

        ' DateDiff of a value with itself is 0, so this adds one month to the first of the picked
        ' month and steps back one day. Picking March gives 1 April minus one day, which is 31
        ' March.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, Me.DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, Me.DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, Me.DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, Me.DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))

        End If



        ' The country filter shared through AllUser is cleared so no earlier selection affects
        ' this report.
        AllUser.shr_cuntry = ""

        tYear = Today.Year

        tYear = CInt(Format(CDate(AllUser.MWorkSetting), "yyyy"))
        tMonth = CInt(Format(CDate(AllUser.MWorkSetting), "MM"))
        ' The string "10" is converted to a number for the comparison. A work month of 3 in 2024
        ' is below 10, so the range is 1/10/2023 to 30/09/2024. A month of 11 in 2024 gives
        ' 1/10/2024 to 30/09/2025.
        If tMonth < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & tYear - 1), "dd/MM/yyyy")
            dpToDate.Value = CDate("30/09/" & tYear)
            DT_year1.Value = Format(CDate("1/10/" & tYear - 1), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & tYear)

        Else
            dpFromDate.Value = CDate("1/10/" & tYear)
            dpToDate.Value = CDate("30/09/" & tYear + 1)
            DT_year1.Value = Format(CDate("1/10/" & tYear), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & tYear + 1)
        End If
        ' The year option is set last, so the fiscal-year range above is what the form shows
        ' first.
        OptYear.Checked = True
        ComboBox1.SelectedIndex = 0

    End Sub
    Private Sub Load_Header()
        With rs
            ' Only the row with ID 2 is read. If that row is missing, the text boxes keep their
            ' designer values.
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='2' ", rs)
            If .RecordCount > 0 Then

                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString

                .MoveNext()
            End If
        End With

    End Sub
    Private Sub UPDATE_Edit_Header()

        ' Doubling each single quote keeps typed text inside the SQL string literals, and the N
        ' prefix keeps non-Latin text such as Lao as Unicode. The same row ID 2 that Load_Header
        ' reads is written back.
        Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE ID='2'  ")

    End Sub
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Dim mmonth As Integer
        Dim myear As Integer
        Dim Dates As Date
        ' CheckedChanged fires on both check and uncheck, so the lines before the Checked test
        ' also run when another option takes over.
        Enable_Search_Data()


        dpFromDate.Value = AllUser.MWorkSetting

        dpToDate.Value = AllUser.MWorkSetting
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked = True Then

            myear = Today.Year

            myear = CInt(Format(CDate(dpFromDate.Value), "yyyy"))
            mmonth = CInt(Format(CDate(dpFromDate.Value), "MM"))

            ' MdStartDate is the first day of the working month. The comparison range below ends
            ' just before that day.
            MdStartDate = Format(CDate("01/" & mmonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")

            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' For November 2023 this gives DT_date1 = 1/10/2023 and DT_date2 = 31/10/2023, the day
            ' before 1 November. In October the range runs 1/10 to 30/09 of the same year.
            If mmonth < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & myear - 1), "dd/MM/yyyy")
                Dates = MdStartDate
                Dates = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value

            ElseIf mmonth = "10" Then
                DT_date1.Value = CDate("1/10/" & myear)
                DT_date2.Value = CDate("30/09/" & myear)
            Else
                DT_date1.Value = CDate("1/10/" & myear)
                Dates = MdStartDate
                Dates = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = Dates
            End If


        End If

    End Sub

    ''' <summary>
    ''' This handler has no Checked test, so all of it also runs when the month option is being
    ''' unchecked.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Dim mmonth As Integer
        Dim myear As Integer
        Dim Dates As Date
        Enable_Search_Data()
        dpMonth.Value = AllUser.MWorkSetting


        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value

        Else
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy"))

            DTmonth_from.Value = dpMonth.Value

            ' This second assignment replaces the value set just above, so for months 1 to 9 both
            ' the year and the start date come from dpMonth itself.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value

            ' With the month at March 2024 this gives 31/03/2024, the last day of that month.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, Me.DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))

        End If


        myear = Today.Year

        myear = CInt(Format(CDate(dpMonth.Value), "yyyy"))
        mmonth = CInt(Format(CDate(dpMonth.Value), "MM"))

        MdStartDate = Format(CDate("01/" & mmonth & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' March 2024 gives DT_date1 = 1/10/2023 and DT_date2 = 29/02/2024, the day before
        ' MdStartDate (1 March 2024).
        If mmonth < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & myear - 1), "dd/MM/yyyy")
            Dates = MdStartDate
            Dates = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = Dates

        ElseIf mmonth = "10" Then
            DT_date1.Value = CDate("1/10/" & myear)
            DT_date2.Value = CDate("30/09/" & myear)
        Else
            DT_date1.Value = CDate("1/10/" & myear)
            Dates = MdStartDate
            Dates = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = Dates
        End If


        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub


    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged


        Enable_Search_Data()


        ' Choosing index 0 when the text is empty needs the combo to hold at least one item.
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        DateTimePicker1.Value = AllUser.MWorkSetting
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ສົກປິ " & Format(DateTimePicker1.Value, "yyyy") & " - " & Format(DateTimePicker2.Value, "yyyy")

        ' Index 0 is October to December of DateTimePicker1's year. Indexes 1 to 3 are January to
        ' March, April to June and July to September of DateTimePicker2's year. Index 2 with 2024
        ' gives 01/04/2024 to 30/06/2024, which is three months on minus one day.
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then

            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker2.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker2.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker2.Value))))
        End If
    End Sub


    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged

        Enable_Search_Data()
        ' Only the six-month picker and caption are set here. The from/to pickers keep whatever an
        ' earlier option left in them.
        DT6month.Value = AllUser.MWorkSetting
        If Cmb6month.Text = "" Then Cmb6month.SelectedIndex = 0

        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")

    End Sub


End Class
