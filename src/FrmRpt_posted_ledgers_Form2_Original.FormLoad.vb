' Sets up a posted-ledgers report form and keeps its date pickers aligned to a fiscal year that
' runs from 1 October to 30 September. The Load handler localises the controls, fills the donor
' list and loads the saved report header. It then derives month and fiscal-year ranges from the
' work date held in MWorkSetting. The radio-button handlers recompute the same ranges whenever the
' daily or monthly option changes, writing shared fields such as MdStartDate and MdToDate.
' Load_Header and UPDATE_Edit_Header read and write one Header row, keyed by ID '10' and the
' current office.
Imports System.Resources
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_posted_ledgers_Form2_Original
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters here: the date pickers are set several times, and the fiscal-year block near
    ''' the end overwrites dpFromDate and dpToDate, so those values are the ones the form shows
    ''' after loading.
    ''' </summary>
    Private Sub FrmRpt_posted_ledgers_Form2_Original_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MultiLangauge.Loadlang()
        MultiLangauge.SetControlText(Me)
        MultiLangauge.ChgChildForm()


        ' In this grid format string, | separates columns, ^ centres a column and < left-aligns
        ' it, giving ten columns. They match the ten tab-separated values that loaddata adds per
        ' row.
        FG.FormatString = "^ລ/ດ |^ວັນທີ       |<ໃບຢັ້ງຢືນ        |<ເນື້ອໃນລາຍການ|<ເລກບັນຊີ    |<ຊື່ບັນຊີ     |<ຈົດໜີ້        |<ຈົດມີ       |<ຍອດຍົກ      |<ຍອດເຫລືອ    "
        Rdo_kip.Checked = True
        Cmb_donner.Items.Clear()
        ' The first entry stands for all donors. Donor names from AP_Donnor follow it, so index 0
        ' selects the all-donors choice.
        Cmb_donner.Items.Add("ທັງໝົດ")

        Call load_Cmb("select Don_nm_l from AP_Donnor   ", "Don_nm_l", Cmb_donner)

        If Cmb_donner.Items.Count > 0 Then
            Cmb_donner.SelectedIndex = 0
        End If

        DateTimePicker1.Value = CDate(MWorkSetting)

        OptMonth.Checked = True
        OptDuring.Checked = True
        Rdo_LAO.Checked = True
        ' Runs the Button6 handler directly, after the period and language options have been
        ' chosen.
        Call Button6_Click(sender, e)

        FG_SEARCH.Hide()
        FG_Plaid.Hide()
        FG.Hide()
        Call Load_Header()

        Call Load_Main_CUS()
        rdo_All_Cus.Checked = True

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

        ' DateDiff of a date with itself is 0, so this moves one month forward from the first of
        ' DTmonth_from's month and steps back one day. For October that gives 31 October, the last
        ' day of the month.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            ' In the December case this assigns dpFromDate again rather than dpToDate, so dpToDate
            ' keeps the value set just above.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If

        AllUser.shr_cuntry = ""
        Dim m As Integer = Today.Year
        ' m and d are the year and month of the work date, used to pick which fiscal year it falls
        ' in.
        m = Format(CDate(MWorkSetting), "yyyy")

        Dim d As Integer = Format(CDate(MWorkSetting), "MM")

        ' d is compared with "10" after conversion to a number. For work month 03/2024 the range
        ' is 1/10/2023 to 30/09/2024, and for month 11/2024 it is 1/10/2024 to 30/09/2025.
        If d < "10" Then
            dpFromDate.Value = CDate(Format(CDate("1/10/" & m - 1), "dd/MM/yyyy"))
            dpToDate.Value = CDate("30/09/" & m)

            DT_year1.Value = CDate(Format(CDate("1/10/" & m - 1), "dd/MM/yyyy"))
            DT_year2.Value = CDate("30/09/" & m)
        Else
            dpFromDate.Value = CDate("1/10/" & m)
            dpToDate.Value = CDate("30/09/" & m + 1)
            DT_year1.Value = CDate(Format(CDate("1/10/" & m), "dd/MM/yyyy"))
            DT_year2.Value = CDate("30/09/" & m + 1)
        End If

        ' Setting Checked to a value it already holds raises no CheckedChanged event. If the value
        ' does change, OptMonth_CheckedChanged runs and resets the date pickers again.
        OptMonth.Checked = True
        Rdo_acc_one.Checked = True
        Rdo_All_cur.Checked = True
    End Sub
    ''' <summary>
    ''' Fills grid FG from RPT_Ledgers with one row per record. Each row holds its position, date,
    ''' voucher, description, account code and name, then debit, credit and opening amounts
    ''' formatted with thousands separators and two decimals, and a balance fixed at 0.00.
    ''' </summary>
    Private Sub loaddata()
        Dim sql As String
        Dim RsTemp As ADODB.Recordset
        ' Keeping one row leaves only the header row before new rows are appended.
        FG.Rows = 1

        RsTemp = RSC

        sql = "SELECT   * from RPT_Ledgers  "
        LoadRs(sql, RSC)

        If RsTemp.RecordCount <> 0 Then
            With RsTemp
                Do While Not RsTemp.EOF
                    FG.AddItem(CStr(RsTemp.AbsolutePosition) & vbTab & _
                               Trim(RSC.Fields("Date_work").Value.ToString) & vbTab & _
                               Trim(RSC.Fields("certify").Value.ToString) & vbTab & _
                                Trim(RSC.Fields("descrip").Value.ToString) & vbTab & _
                                Trim(RSC.Fields("Acc_code").Value.ToString) & vbTab & _
                                Trim(RSC.Fields("Acc_nm").Value.ToString) & vbTab & _
                                Format(CDbl(RSC.Fields("amt_dr").Value.ToString), "#,###0.00") & vbTab & _
                                Format(CDbl(RsTemp.Fields("amt_cr").Value.ToString), "#,###0.00") & vbTab & _
                                Format(CDbl(RsTemp.Fields("opening").Value.ToString), "#,###0.00") & vbTab & _
                                Format(0.0, "#,###0.00"))

                    RsTemp.MoveNext()
                Loop
            End With
        Else
            FG.Rows = 1
            ' With no records the grid gets a single blank data row under the header.
            FG.Rows = 2
        End If

        RsTemp = Nothing

    End Sub
    ''' <summary>
    ''' Fills the header title, signature and place boxes from the saved Header row for ID '10' and
    ''' the user's office. If no row exists, it falls back to the office signature values that
    ''' Sig_office provides in Sig1 to Sig4 and place.
    ''' </summary>
    Private Sub Load_Header()

        With rs
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='10'  " & _
                   " and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'  " & _
                   " ", rs)

            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString

                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString


                .MoveNext()
            Else
                Call Sig_office()
                txtSig1.Text = Sig1
                txtSig2.Text = Sig2
                txtSig3.Text = Sig3
                txtSig4.Text = Sig4
                txtplace.Text = place
            End If
        End With

    End Sub
    ''' <summary>
    ''' Saves the header and signature text boxes for ID '10' of the current office, inserting a row
    ''' when none exists and updating it otherwise. Every value goes through Apostrophe before it is
    ''' placed in the SQL text. The insert trims the text-box values, while the update writes them
    ''' as typed.
    ''' </summary>
    Private Sub UPDATE_Edit_Header()
        LoadRs("SELECT ID FROM Header WHERE  " & _
               " ID='10' " & _
               " and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'  " & _
               "  ", rs)

        With rs
            If .RecordCount = 0 Then
                Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill) " & _
                                    " VALUES(N'" & Apostrophe(AllUser.Off_Id) & "', N'" & Apostrophe(CStr(10)) & "', N'" & Apostrophe(txtheader1.Text.Trim()) & "', N'" & Apostrophe(txtNo_id.Text.Trim()) & "', " & _
                                    "N'" & Apostrophe(txtSig1.Text.Trim()) & "', N'" & Apostrophe(txtSig2.Text.Trim()) & "', N'" & Apostrophe(txtSig3.Text.Trim()) & "', N'" & Apostrophe(txtSig4.Text.Trim()) & "', N'" & Apostrophe(txtplace.Text) & "')")

            Else
                Conn.Execute("UPDATE Header SET  Header_name=N'" & Apostrophe(txtheader1.Text) & "', " & _
                                    " Bill_no=N'" & Apostrophe(txtNo_id.Text) & "', " & _
                                    " Signatur_1=N'" & Apostrophe(txtSig1.Text) & "', " & _
                                    " Signatur_2=N'" & Apostrophe(txtSig2.Text) & "', " & _
                                    " Signatur_3=N'" & Apostrophe(txtSig3.Text) & "', " & _
                                    " Signatur_4=N'" & Apostrophe(txtSig4.Text) & "', " & _
                                    " Locate_Bill=N'" & Apostrophe(txtplace.Text) & "'  WHERE    ID='10' " & _
                                    " and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'  " & _
                                    "  ")
            End If
        End With

    End Sub
    ''' <summary>
    ''' Runs on both checking and unchecking. The date reset and caption before the If happen either
    ''' way, and the fiscal-range fields are set only when OptDuring becomes checked.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Call Enable_Search_Data()
        dpFromDate.Value = CDate(MWorkSetting)
        dpToDate.Value = CDate(MWorkSetting)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim m As Integer = Today.Year
            m = Format(CDate(dpFromDate.Value), "yyyy")
            Dim d As Integer = Format(CDate(dpFromDate.Value), "MM")

            MdStartDate = CDate(Format(CDate("01/" & d & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy"))
            ' MdToDate is always fixed to 31 July of dpToDate's year, whatever the chosen date.
            MdToDate = CDate(Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy"))

            ' DT_date1 and DT_date2 bracket the part of the fiscal year before the chosen period.
            ' For a work date of 15/12/2024, MdStartDate is 1/12/2024, DT_date1 is 1/10/2024 and
            ' DT_date2 is 30/11/2024. Months before October start from 1 October of the previous
            ' year and end at dpToDate.
            If d < "10" Then
                DT_date1.Value = CDate(Format(CDate("1/10/" & m - 1), "dd/MM/yyyy"))


                Dim dayBefore As Date = MdStartDate
                dayBefore = DateAdd("d", -1, (MdStartDate))
                DT_date2.Value = dpToDate.Value

            ElseIf d = "10" Then

                DT_date1.Value = CDate("1/10/" & m)
                ' For October the start is 1/10/m and the end is 30/09 of the same year, so the
                ' end falls before the start.
                DT_date2.Value = CDate("30/09/" & m)

            Else

                DT_date1.Value = CDate("1/10/" & m)
                Dim dayBefore As Date = MdStartDate
                dayBefore = DateAdd("d", -1, (MdStartDate))
                DT_date2.Value = dayBefore
            End If


        End If

    End Sub

    ''' <summary>
    ''' Sets the picker to the work month and derives its first and last day. For months 10 to 12
    ''' the year comes from dpYear, and for other months from dpAllYear, but the Else branch then
    ''' recomputes both dates using dpMonth's own year.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Call Enable_Search_Data()
        dpMonth.Value = CDate(MWorkSetting)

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

            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value

            ' Gives the last day of the selected month. Month 02/2024, for example, ends on
            ' 29/02/2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If




        Dim m As Integer = Today.Year
        m = Format(CDate(dpMonth.Value), "yyyy")
        Dim d As Integer = Format(CDate(dpMonth.Value), "MM")

        MdStartDate = CDate(Format(CDate("01/" & d & "/" & Year(dpMonth.Value)), "dd-MM-yyyy"))
        MdToDate = CDate(Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy"))

        ' For month 03/2024 this gives DT_date1 1/10/2023 and DT_date2 29/02/2024, the day before
        ' the month starts. For month 12/2024 it gives 1/10/2024 to 30/11/2024.
        If d < "10" Then
            DT_date1.Value = CDate(Format(CDate("1/10/" & m - 1), "dd/MM/yyyy"))


            Dim dayBefore As Date = MdStartDate
            dayBefore = DateAdd("d", -1, (MdStartDate))
            DT_date2.Value = dayBefore

        ElseIf d = "10" Then

            DT_date1.Value = CDate("1/10/" & m)
            DT_date2.Value = CDate("30/09/" & m)

        Else

            DT_date1.Value = CDate("1/10/" & m)
            Dim dayBefore As Date = MdStartDate
            dayBefore = DateAdd("d", -1, (MdStartDate))
            DT_date2.Value = dayBefore
        End If
        ' The caption shows the chosen month as MM/yyyy after a Lao prefix.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub
    
End Class
