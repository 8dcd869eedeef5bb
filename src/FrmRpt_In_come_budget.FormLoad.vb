' Sets up and fills a budget-income report form. On load it localises control text, lays out two
' FlexGrid grids, fills a donor list, reads the report header and signatures, fixes a date range
' and lists the budget heads. All queries share the form's rs recordset through
' MDConnection.LoadRs, so each loader refills rs and reads it at once, and each new query replaces
' whatever an earlier one left there. LoadData fills FG_AC_Book with heads, and LoadData2 fills
' FG_AC with the items of the head whose id is in txtSF_id. load_date builds the five period
' captions from dpToDate, and UPDATE_Edit_Header writes the header boxes back to the same Header
' row that Load_Header reads.
Imports ADODB
Partial Public Class FrmRpt_In_come_budget
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives rs a fresh Recordset before the bill rows are loaded into it.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New ADODB.Recordset

        Load_BILL_Plaid_date_Plaid()

    End Sub
    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Setting Rows to 1 keeps only the header row, so old data rows are dropped before the new
        ' rows are added.
        FG_AC_Book.Rows = 1
        With rs
            ' The inner join keeps only plaid rows whose Bill_ID has a matching AP_Airline_Bill
            ' row.
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID  " & _
                    " FROM         dbo.AP_Airline_plaid INNER JOIN   " & _
                    " dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do Until .EOF
                    ' Each row is one tab-separated string whose fields fill the columns in order:
                    ' the running position as the row number, the plaid number, the date as
                    ' yyyy-MM-dd, and the bill id.
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & _
                                       vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the same join and fills the grid the same way as Load_BILL_Plaid_date_Plaid, but it
    ''' reuses rs as it stands instead of creating a new Recordset.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()

        FG_AC_Book.Rows = 1

        With rs
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID  " & _
                    " FROM         dbo.AP_Airline_plaid INNER JOIN   " & _
                    " dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do Until .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & _
                                       vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With

    End Sub
    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub
    Private Sub FrmRpt_In_come_budget_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The language is loaded before control text is set, so the captions come from the current
        ' language.
        Call MultiLangauge.Loadlang() : Call MultiLangauge.SetControlText(Me) : Call MultiLangauge.ChgChildForm()
        ' Column captions for the grid of heads. The marks ^ and < centre or left-align each
        ' column, and the padding in a caption sets the starting width of its column.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ   |<ເນື້ໃນ (ລາວ)               |<ເນື້ໃນ (ອັງກິດ) |<Group"
        ' There are nine columns, in the same order as the fields that LoadData2 adds: row number,
        ' item id, account code, name, chk, kong, phk, List and List_id.
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "
        ' Columns 5 and 6 take kong and phk and are shown as check boxes. They are hidden below
        ' together with List_id in column 8, so the values stay in the grid but are not shown.
        FG_AC.set_ColDataType(5, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG_AC.set_ColDataType(6, VSFlex8U.DataTypeSettings.flexDTBoolean)


        FG_AC.set_ColHidden(8, True)
        FG_AC.set_ColHidden(5, True)
        FG_AC.set_ColHidden(6, True)
        Rdo_kip.Checked = True
        Cmb_donner.Items.Clear()

        ' All is added before the donor symbols, so SelectedIndex 0 below selects All.
        Cmb_donner.Items.Add("All")

        Call load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0

        Load_Header()
        ' The cases for months 10, 11 and 12 all take the year from dpYear, and every other month
        ' takes it from dpAllYear. In every case the range starts on the 1st of dpMonth's month.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        End If

        ' DateDiff of a value with itself is 0, so this adds one month to the first of
        ' DTmonth_from's month in dpYear's year and then steps back one day. For month 2, that
        ' gives the first of month 3 minus one day, which is the last day of February.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))


        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            ' For December this resets dpFromDate to the first of the month, and dpToDate keeps
            ' the value set just above.
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If

        shr_cuntry = ""


        Dim G, yy, mm As Integer
        ' The work-setting year read next replaces today's year.
        yy = Date.Today.Year
        yy = Format(CDate(AllUser.MWorkSetting), "yyyy")
        mm = Format(CDate(MWorkSetting), "MM")
        ' Sets an October-to-September fiscal year and overwrites the month range above. For
        ' example, month 03 in year Y gives 1/10/(Y-1) to 30/09/Y, and month 11 gives 1/10/Y to
        ' 30/09/(Y+1).
        If mm < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & yy - 1), "dd/MM/yyyy")
            dpToDate.Value = "30/09/" & yy
            DT_year1.Value = Format(CDate("1/10/" & yy - 1), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & yy


        Else
            dpFromDate.Value = "1/10/" & yy
            dpToDate.Value = "30/09/" & yy + 1
            DT_year1.Value = Format(CDate("1/10/" & yy), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & yy + 1
        End If
        OptYear.Checked = True
        chk_kip.Checked = True
        ' With the year option selected, the book grid is filled with the budget heads.
        Call LoadData()
    End Sub
    ''' <summary>
    ''' Builds the five captions txty0 to txty4 from dpToDate: one period before it, its own period,
    ''' then three after. The month, quarter or year option decides which kind of period is used.
    ''' </summary>
    Private Sub load_date()
        If OptMonth.Checked = True Then
            Dim A1, A2, A3, A4, y1, y2, y3, y4, m1, m2, m3, m4 As Integer
            A1 = dpToDate.Value.Year
            A2 = dpToDate.Value.Year
            A3 = dpToDate.Value.Year
            A4 = dpToDate.Value.Year
            m1 = dpToDate.Value.Month
            m2 = dpToDate.Value.Month
            m3 = dpToDate.Value.Month
            m4 = dpToDate.Value.Month

            ' The month cases roll past December into the next year. For month 11 of year Y the
            ' captions are 10/Y, 11/Y, 12/Y, 01/(Y+1) and 02/(Y+1).
            If Format(dpToDate.Value, "MM") = "10" Then
                txty0.Text = Format(m1 - 1, "00") & "/" & A1
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = Format(m3 + 1, "00") & "/" & A3
                txty3.Text = Format(m3 + 2, "00") & "/" & A3
                txty4.Text = "01" & "/" & A4 + 1

            ElseIf Format(dpToDate.Value, "MM") = "11" Then
                txty0.Text = Format(m1 - 1, "00") & "/" & A1
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = Format(m3 + 1, "00") & "/" & A3
                txty3.Text = "01" & "/" & A4 + 1
                txty4.Text = "02" & "/" & A4 + 1

            ElseIf Format(dpToDate.Value, "MM") = "12" Then
                txty0.Text = Format(m1 - 1, "00") & "/" & A1
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = "01" & "/" & A3 + 1
                txty3.Text = "02" & "/" & A4 + 1
                txty4.Text = "03" & "/" & A4 + 1

            ElseIf Format(dpToDate.Value, "MM") = "01" Then
                ' In January the period before is December of the previous year.
                txty0.Text = "12" & "/" & A4 - 1
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = Format(m3 + 1, "00") & "/" & A3
                txty3.Text = Format(m4 + 2, "00") & "/" & A4
                txty4.Text = Format(m4 + 3, "00") & "/" & A4

            Else

                txty0.Text = Format(m1 - 1, "00") & "/" & A1
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = Format(m3 + 1, "00") & "/" & A3
                txty3.Text = Format(m4 + 2, "00") & "/" & A4
                txty4.Text = Format(m4 + 3, "00") & "/" & A4

            End If
        ElseIf OptGrp.Checked = True Then
            Dim A1, A2, A3, A4, y1, y2, y3, y4, m1, m2, m3, m4 As Integer
            A1 = dpToDate.Value.Year
            A2 = dpToDate.Value.Year
            A3 = dpToDate.Value.Year
            A4 = dpToDate.Value.Year
            m1 = dpToDate.Value.Month
            m2 = dpToDate.Value.Month
            m3 = dpToDate.Value.Month
            m4 = dpToDate.Value.Month
            ' Cmbgrp's index picks the quarter that txty1 starts from, and later quarters roll
            ' into the next year. Index 2 gives II/Y, III/Y, IV/Y, I/(Y+1) and II/(Y+1). Only
            ' index 0 also sets txtyear.
            If Cmbgrp.SelectedIndex = 0 Then
                txtyear.Text = A1 - 1
                txty0.Text = "IV" & "/" & A1 - 1
                txty1.Text = "I" & "/" & A1
                txty2.Text = "II" & "/" & A1
                txty3.Text = "III" & "/" & A1
                txty4.Text = "IV" & "/" & A1
            ElseIf Cmbgrp.SelectedIndex = 1 Then
                txty0.Text = "I" & "/" & A1
                txty1.Text = "II" & "/" & A1
                txty2.Text = "III" & "/" & A1
                txty3.Text = "IV" & "/" & A1
                txty4.Text = "I" & "/" & A1 + 1
            ElseIf Cmbgrp.SelectedIndex = 2 Then
                txty0.Text = "II" & "/" & A1
                txty1.Text = "III" & "/" & A1
                txty2.Text = "IV" & "/" & A1
                txty3.Text = "I" & "/" & A1 + 1
                txty4.Text = "II" & "/" & A1 + 1
            Else
                txty0.Text = "III" & "/" & A1
                txty1.Text = "IV" & "/" & A1
                txty2.Text = "I" & "/" & A1 + 1
                txty3.Text = "II" & "/" & A1 + 1
                txty4.Text = "III" & "/" & A1 + 1
            End If

        Else

            Dim A1, A2, A3, A4, y1, y2, y3, y4, m1, m2, m3, m4 As Integer
            A1 = dpToDate.Value.Year
            A2 = dpToDate.Value.Year
            A3 = dpToDate.Value.Year
            A4 = dpToDate.Value.Year

            ' In year mode the captions run from the year before dpToDate's year to three years
            ' after it.
            txty0.Text = A2 - 1
            txty1.Text = A2
            txty2.Text = A2 + 1
            txty3.Text = A2 + 2
            txty4.Text = A2 + 3
        End If
    End Sub
    Private Sub Load_Header()
        With rs

            ' Reads the one Header row with ID 24. UPDATE_Edit_Header writes to the same row.
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='24' ", rs)

            If .RecordCount > 0 Then

                ' ToString turns each field into text for its box. Bill_no is read by the query
                ' but is not put into any box here.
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
    Sub LoadData()
        FG_AC_Book.Rows = 1

        With rs
            ' Heads are loaded in SF_id order. The grid's Group column takes Grp.
            MDConnection.LoadRs("SELECT  SF_nm, SF_id ,SF_nm_E,Grp from   In_come_by_Budget  order by  SF_id ", rs)

            If .RecordCount > 0 Then
                Do Until .EOF

                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString & vbTab & _
                                        .Fields("SF_nm").Value.ToString & vbTab & .Fields("SF_nm_E").Value.ToString & vbTab & .Fields("Grp").Value.ToString)

                    .MoveNext()
                Loop
            Else
                ' With no heads, Rows = 2 leaves one blank data row under the header.
                FG_AC_Book.Rows = 2
            End If
        End With

    End Sub
    Sub LoadData2()
        FG_AC.Rows = 1

        With rs
            ' Doubling the single quotes keeps any apostrophe in txtSF_id inside the N'...'
            ' Unicode literal, so the item query filters on the whole id.
            MDConnection.LoadRs("SELECT  SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   In_come_by_Budget_Item where SF_id=N'" + Replace(txtSF_id.Text, "'", "''") + "'  order by  AC_code ", rs)

            If .RecordCount > 0 Then
                Do Until .EOF

                    FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_Iten_id").Value.ToString & vbTab & _
                                        .Fields("AC_code").Value.ToString & vbTab & .Fields("SF_Iten_nm").Value.ToString & _
                                        vbTab & .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString & _
                                        vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & _
                                        vbTab & .Fields("List_id").Value.ToString)

                    .MoveNext()
                Loop
            Else
                ' With no items, one blank row is left under the header, the same as in LoadData.
                FG_AC.Rows = 2
            End If
        End With

    End Sub
    Private Sub UPDATE_Edit_Header()
        ' Each text is quoted the same way, with quotes doubled and an N prefix so Unicode text is
        ' kept. Bill_no is written from txtNo_id, which Load_Header does not fill.
        Dim Sql As String = "UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE ID='24'  "
        MDConnection.Conn.Execute(Sql)
    End Sub

End Class
