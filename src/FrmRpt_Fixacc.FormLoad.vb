' Fills two FlexGrid controls from SQL Server tables and sets up a report form's headers,
' signatures and date ranges. Every method shares the form-level recordset `rs`, which `LoadRs`
' fills from a query before each read. On load, the form creates `rs`, applies language texts,
' fills the donor list, header and customer data, sets a fiscal-year date range, and then calls
' `LoadData` to fill `FG_AC_Book` from `Fixacc`. `LoadData2` fills `FG_AC` with the `Fixacc_Item`
' rows of the code typed in `txtSF_id`. `UPDATE_Edit_Header` saves the header text boxes back
' under report ID 37 for the current office.
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports VSFlex8U

Partial Public Class FrmRpt_Fixacc
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Creates a new recordset before loading, so the loader below does not read leftover rows from
    ''' an earlier query.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()


    End Sub
    ''' <summary>
    ''' Keeps only the grid's header row, then adds one row per plaid record, holding the row
    ''' number, plaid bill, date as yyyy-MM-dd and bill ID. The inner join drops plaid rows whose
    ''' Bill_ID has no match in AP_Airline_Bill.
    ''' </summary>
    Private Sub Load_BILL_Plaid_date_Plaid()
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID  " & _
                   " FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then


                While .EOF = False
                    ' AbsolutePosition is the record's 1-based position, so data rows are numbered
                    ' 1, 2, 3 in query order.
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & (.Fields("Bill_Plaid").Value).ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & (.Fields("Bill_ID").Value).ToString)
                    .MoveNext()
                End While


            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the same query and fills the same grid columns as Load_BILL_Plaid_date_Plaid, but
    ''' reuses the existing `rs` instead of creating a new one.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()


        FG_AC_Book.Rows = 1


        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID  " & _
                   " FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then


                While .EOF = False
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & (.Fields("Bill_Plaid").Value).ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & (.Fields("Bill_ID").Value).ToString)
                    .MoveNext()
                End While


            End If

        End With
    End Sub

    Private Sub UPDATE_Bill_Plaid_ID()


    End Sub
    ''' <summary>
    ''' The order matters here: `rs` must exist before Load_Header and LoadData read from it, and
    ''' LoadData runs last so the grid fills only after every control is set up.
    ''' </summary>
    Private Sub FrmRpt_Fixacc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Mindex As Integer
        rs = New ADODB.Recordset

        ' Setting index 0 needs ComboBox1 to hold at least one item; an empty list throws here.
        ComboBox1.SelectedIndex = 0

        ' These calls run before the fixed Lao captions below, so those captions replace whatever
        ' text SetControlText gave the same controls.
        Call MultiLangauge.Loadlang()
        Call MultiLangauge.SetControlText(Me)
        Call MultiLangauge.ChgChildForm()

        BtnAdd.Text = "ເພີ່ມທັງແມ່ ແລະ ລູກ"
        BtnDel.Text = "ລືບທັງແມ່ ແລະ ລູກ"
        Label13.Text = "ເລືອກຮູບແບບ:"
        ' A Visitor login can view the data but cannot edit it.
        If AllUser.MD_STUSER = "Visitor" Then
            BtnEdit.Enabled = False
        End If


        ' In each FormatString, pipes separate the column captions, ^ centres a column, <
        ' left-aligns it, and the padding in each caption sets its width.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ  |< ລ/ດ|<ເນື້ໃນ (ລາວ)                                |<ເນື້ໃນ (ອັງກິດ)           |<Status     "
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "
        ' The kong and phk columns become checkbox columns and are then hidden, along with column
        ' 8, which holds List_id.
        FG_AC.ColDataType(5) = DataTypeSettings.flexDTBoolean
        FG_AC.ColDataType(6) = DataTypeSettings.flexDTBoolean
        FG_AC_Book.ColHidden(0) = True
        FG_AC.ColHidden(8) = True
        FG_AC.ColHidden(5) = True
        FG_AC.ColHidden(6) = True
        Rdo_kip.Checked = True
        Cmb_donner.Items.Clear()
        ' "All" goes in ahead of the donor symbols, so index 0 always means every donor.
        Cmb_donner.Items.Add("All")


        Call load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then
            Cmb_donner.SelectedIndex = 0
        End If

        Call Load_Header()
        Call Load_Main_CUS()
        rdo_All_Cus.Checked = True

        ' For months 10 to 12 the year comes from dpYear; for every other month it comes from
        ' dpAllYear.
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
        ' DateDiff of a value with itself is 0, so this is the first of the month, plus one month,
        ' minus one day, which gives the month's last day. For month 4 that is 1 May minus one
        ' day, or 30 April. The "1/month/year" strings assume a day-first date culture.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, "1/" & Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, "1/" & Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, "1/" & Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))
        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else

            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, "1/" & Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value)))
        End If

        shr_cuntry = ""


        ' This block replaces the dpFromDate and dpToDate values set above with a fiscal year that
        ' runs from 1 October to 30 September.
        Dim MYear As Date
        Dim MdYear As Integer
        MYear = Today
        MdYear = MYear.Year
        ' MdYear is first set from today, then overwritten with the year of the working-date
        ' setting.
        MdYear = Format(CDate(AllUser.MWorkSetting), "yyyy")
        Mindex = Format(CDate(AllUser.MWorkSetting), "MM")
        ' With a working month of 3, the range runs from 1/10 of the previous year to 30/09 of the
        ' working year. With a working month of 11, it runs from 1/10 of the working year to 30/09
        ' of the next year.
        If Mindex < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & MdYear - 1), "dd/MM/yyyy")
            dpToDate.Value = "30/09/" & MdYear
            DT_year1.Value = Format(CDate("1/10/" & MdYear - 1), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & MdYear
        Else
            dpFromDate.Value = "1/10/" & MdYear
            dpToDate.Value = "30/09/" & MdYear + 1
            DT_year1.Value = Format(CDate("1/10/" & MdYear), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & MdYear + 1
        End If
        OptYear.Checked = True
        chk_kip.Checked = True

        Call LoadData()
    End Sub

    ''' <summary>
    ''' Reads the header row stored for report ID 37 and the current office into the text boxes.
    ''' When no row exists, it falls back to the Sig1 to Sig4 and place values that Sig_office sets;
    ''' txtheader1 keeps its text in that case.
    ''' </summary>
    Private Sub Load_Header()

        With rs
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='37'  and  off_id=N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "'   ", rs)

            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                .MoveNext()
            Else
                Sig_office()
                txtSig1.Text = Sig1
                txtSig2.Text = Sig2
                txtSig3.Text = Sig3
                txtSig4.Text = Sig4
                txtplace.Text = place
            End If
        End With
    End Sub
    ''' <summary>
    ''' Adds a header row when none exists for ID 37 and this office, otherwise updates it; either
    ''' way, quotes are doubled so the typed text stays inside its SQL literal. On insert the text
    ''' boxes are trimmed; on update they are saved as typed.
    ''' </summary>
    Private Sub UPDATE_Edit_Header()
        LoadRs("SELECT ID FROM Header WHERE   ID='37'  and  off_id=N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "'    ", rs)
        With rs
            If .RecordCount = 0 Then
                Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill) " & _
                " VALUES(N'" & Apostrophe(AllUser.Off_Id) & "', N'" & Apostrophe(37) & "', N'" & Apostrophe(txtheader1.Text.Trim) & "', N'" & Apostrophe(txtNo_id.Text.Trim) & "'," & _
                " N'" & Apostrophe(txtSig1.Text.Trim) & "', N'" & Apostrophe(txtSig2.Text.Trim) & "', N'" & Apostrophe(txtSig3.Text.Trim) & "', " & _
                "N'" & Apostrophe(txtSig4.Text.Trim) & "', N'" & Replace(txtplace.Text, "'", "''") & "')")
            Else

                Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "'," & _
                 "  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "'," & _
                 "  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE    ID='37'  and  off_id=N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "'    ")

            End If
        End With
    End Sub


    ''' <summary>
    ''' Lists every Fixacc row ordered by SF_id. With no rows, Rows = 2 leaves one blank data row
    ''' below the header.
    ''' </summary>
    Public Sub LoadData()


        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT  SF_nm, SF_id,no ,SF_nm_E,grp from   Fixacc  order by  SF_id  ", rs)
            If .RecordCount > 0 Then
                While .EOF = False
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & Trim(.Fields("SF_id").Value.ToString) & vbTab & Trim(.Fields("no").Value.ToString) & vbTab & Trim(.Fields("SF_nm").Value.ToString) & vbTab & Trim(.Fields("SF_nm_E").Value.ToString) & vbTab & Trim(.Fields("grp").Value.ToString))
                    .MoveNext()
                End While
            Else
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub
    ''' <summary>
    ''' Loads the items of the code in txtSF_id, ordered by AC_code. The chk, kong and phk values
    ''' land in columns 4 to 6, where columns 5 and 6 are the hidden checkbox columns.
    ''' </summary>
    Public Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            LoadRs("SELECT SF_id, SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   Fixacc_Item where SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'  order by  AC_code ", rs)
            If .RecordCount > 0 Then
                While .EOF = False
                    FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString & vbTab & .Fields("SF_Iten_nm").Value.ToString & vbTab & .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString & vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)
                    .MoveNext()
                End While
            Else
                FG_AC.Rows = 2
            End If
        End With
    End Sub


    ''' <summary>
    ''' The date boxes and the txtNo_id label below update whenever this option changes, checked or
    ''' not; only the fiscal-range fields depend on it being checked.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Dim INDEX As Integer
        Dim MyYear As Date
        Dim MYear As Integer
        Call Enable_Search_Data()
        dpFromDate.Value = AllUser.MWorkSetting
        dpToDate.Value = AllUser.MWorkSetting
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked Then
            MyYear = Today
            MYear = MyYear.Year
            MYear = Format(dpFromDate.Value, "yyyy")
            INDEX = Format(dpFromDate.Value, "MM")
            ' MdStartDate is the first day of the working month, for example 01-11 for a November
            ' working date.
            MdStartDate = Format(CDate("01/" & INDEX & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")

            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' With a working month before October, DT_date1 is 1 October of the previous year and
            ' DT_date2 is the working date.
            If INDEX < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & MYear - 1), "dd/MM/yyyy")

                Dim MdEndDate As Date
                MdEndDate = MdStartDate
                MdEndDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf INDEX = "10" Then
                DT_date1.Value = "1/10/" & MYear
                DT_date2.Value = "30/09/" & MYear
            Else
                ' For November or December, DT_date2 is the day before the first of the working
                ' month; for November that is 31 October.
                DT_date1.Value = "1/10/" & MYear
                Dim MdEndDate As Date
                MdEndDate = MdStartDate
                MdEndDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = MdEndDate

            End If

        End If


    End Sub


End Class
