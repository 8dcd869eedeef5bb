' Drives a posted-ledger report screen. The Load handler sets the grid headings and fills the
' donor list, then sets the default report range: the fiscal year from 1 October to 30 September
' that contains MWorkSetting. The OptMonth and OptDuring handlers recompute the report dates and
' the DT_date1/DT_date2 period, which covers fiscal-year start up to just before the chosen
' period. loaddata copies RPT_Ledgers rows into FG. Load_Header and UPDATE_Edit_Header read and
' write the report heading and signature row keyed by ID '10' and the user's office.
Partial Public Class FrmRpt_posted_ledgers_Form2
    Inherits System.Windows.Forms.Form

    Private Sub FrmRpt_posted_ledgers_Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MultiLangauge.Loadlang()
        MultiLangauge.SetControlText(Me)
        MultiLangauge.ChgChildForm()

        ' The ten column headings, split by '|', match the ten tab-separated fields that loaddata
        ' adds per row, so both must change together. '^' and '<' set centre or left alignment.
        FG.FormatString = "^ລ/ດ |^ວັນທີ       |<ໃບຢັ້ງຢືນ        |<ເນື້ອໃນລາຍການ|<ເລກບັນຊີ    |<ຊື່ບັນຊີ     |<ຈົດໜີ້        |<ຈົດມີ       |<ຍອດຍົກ      |<ຍອດເຫລືອ    "

        Rdo_kip.Checked = True
        Cmb_donner.Items.Clear()
        ' The first entry stands for all donors, and the default selection below picks it. The
        ' query then appends one entry per AP_Donnor row.
        Cmb_donner.Items.Add("ທັງໝົດ")
        load_Cmb("select Don_nm_l from AP_Donnor   ", "Don_nm_l", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then
            Cmb_donner.SelectedIndex = 0
        End If

        DateTimePicker1.Value = MWorkSetting
        OptMonth.Checked = True
        OptDuring.Checked = True
        Rdo_LAO.Checked = True

        ' Runs the button's handler with the Load event's own arguments before the three grids are
        ' hidden.
        Call Button6_Click(sender, e)
        FG_SEARCH.Hide()
        FG_Plaid.Hide()
        FG.Hide()

        Call Load_Header()

        Load_Main_CUS()
        rdo_All_Cus.Checked = True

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

        ' DateDiff of a date with itself is 0, so this adds one month to the date built from the
        ' month and year, then steps back one day. For March 2024 that gives 31/03/2024.
        dpToDate.Value = DateAdd("d", -1, (DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))

        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))

        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))

        ElseIf DTmonth_from.Text = "12" Then
            ' For December only the start date is reset here, so dpToDate keeps the month-end
            ' value computed above.
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))

        Else
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value)))))
        End If

        shr_cuntry = ""
        Dim stdate As Integer
        Dim stm As Integer
        stdate = Today.Year
        ' The working year replaces Today.Year, and the month taken next picks which fiscal year
        ' applies.
        stdate = CInt(Format(CDate(MWorkSetting), "yyyy"))
        stm = CInt(Format(CDate(MWorkSetting), "MM"))

        ' Both fiscal years start on 1 October and overwrite the month-based range set above. A
        ' working date in March 2024 gives 1/10/2023 to 30/09/2024, and November 2024 gives
        ' 1/10/2024 to 30/09/2025.
        If stm < "10" Then
            dpFromDate.Value = CDate(Format(CDate("1" & "/" & "10" & "/" & (stdate - 1)), "dd/MM/yyyy"))
            dpToDate.Value = "30" & "/" & "09" & "/" & stdate
            '-----------------------Year ------------------------
            DT_year1.Value = CDate(Format(CDate("1" & "/" & "10" & "/" & (stdate - 1)), "dd/MM/yyyy"))
            DT_year2.Value = "30" & "/" & "09" & "/" & stdate


        Else
            dpFromDate.Value = "1" & "/" & "10" & "/" & stdate
            dpToDate.Value = "30" & "/" & "09" & "/" & (stdate + 1)
            '-----------------------Year ------------------------
            DT_year1.Value = CDate(Format(CDate("1" & "/" & "10" & "/" & stdate), "dd/MM/yyyy"))
            DT_year2.Value = "30" & "/" & "09" & "/" & (stdate + 1)
        End If
        ' Rechecking OptMonth after the year range is set fires its handler again if its state
        ' changes.
        OptMonth.Checked = True
        Rdo_acc_all.Checked = True
        Rdo_All_cur.Checked = True
    End Sub
    Private Sub loaddata()
        FG.Rows = 1

        With RSC
            Dim sSQL As String

            sSQL = "SELECT   * from RPT_Ledgers  "
            LoadRs(sSQL, RSC)

            If Not (.RecordCount = 0) Then

                While Not .EOF

                    ' The first column is the recordset position, used as a running row number.
                    ' The last column is always written as 0.00.
                    FG.AddItem(.AbsolutePosition & vbTab &
                               Trim(RSC.Fields("Date_work").Value.ToString()) & vbTab &
                               Trim(RSC.Fields("certify").Value.ToString()) & vbTab &
                               Trim(RSC.Fields("descrip").Value.ToString()) & vbTab &
                               Trim(RSC.Fields("Acc_code").Value.ToString()) & vbTab &
                               Trim(RSC.Fields("Acc_nm").Value.ToString()) & vbTab &
                                Format(CDbl(RSC.Fields("amt_dr").Value.ToString()), "#,###0.00") & vbTab &
                                 Format(CDbl(.Fields("amt_cr").Value.ToString()), "#,###0.00") & vbTab &
                                Format(CDbl(.Fields("opening").Value.ToString()), "#,###0.00") & vbTab &
                                   Format(CDbl(0), "#,###0.00"))

                    .MoveNext()
                End While
            Else
                ' With no records the grid is cut to its header and then given one empty data row.
                FG.Rows = 1
                FG.Rows = 2
            End If

        End With
    End Sub


    Private Sub Load_Header()
        With rs
            ' Only the first matching row is used. Bill_no is selected but not copied to any
            ' control here.
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='10'   and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'  ", rs)

            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString()
                txtSig1.Text = .Fields("Signatur_1").Value.ToString()
                txtSig2.Text = .Fields("Signatur_2").Value.ToString()
                txtSig3.Text = .Fields("Signatur_3").Value.ToString()
                txtSig4.Text = .Fields("Signatur_4").Value.ToString()
                txtplace.Text = .Fields("Locate_Bill").Value.ToString()
                .MoveNext()
            Else
                ' When this office has no saved header, the signature and place boxes fall back to
                ' the values Sig_office leaves in Sig1 to Sig4 and place. txtheader1 is left
                ' unchanged.
                Call Sig_office()
                txtSig1.Text = Sig1
                txtSig2.Text = Sig2
                txtSig3.Text = Sig3
                txtSig4.Text = Sig4
                txtplace.Text = place

            End If

        End With
    End Sub

    Private Sub UPDATE_Edit_Header()
        ' The ID lookup decides between insert and update, so at most one row is written per
        ' office for ID '10'.
        LoadRs("SELECT ID FROM Header WHERE   ID='10'  and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'    ", rs)

        With rs
            If .RecordCount = 0 Then 'new data
                ' Insert trims every box except txtplace. Each value goes through Apostrophe
                ' before being embedded in an N'' literal.
                Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  VALUES(N'" & Apostrophe(AllUser.Off_Id) & "', N'" & Apostrophe(10) & "', N'" & Apostrophe(txtheader1.Text.Trim()) & "', N'" & Apostrophe(txtNo_id.Text.Trim()) & "', N'" & Apostrophe(txtSig1.Text.Trim()) & "', N'" & Apostrophe(txtSig2.Text.Trim()) & "', N'" & Apostrophe(txtSig3.Text.Trim()) & "', N'" & Apostrophe(txtSig4.Text.Trim()) & "', N'" & Apostrophe(txtplace.Text) & "')")
            Else
                ' Update writes the boxes untrimmed, unlike the insert branch.
                Conn.Execute("UPDATE Header SET  Header_name=N'" & Apostrophe(txtheader1.Text) & "',  Bill_no=N'" & Apostrophe(txtNo_id.Text) & "',  Signatur_1=N'" & Apostrophe(txtSig1.Text) & "',  Signatur_2=N'" & Apostrophe(txtSig2.Text) & "',  Signatur_3=N'" & Apostrophe(txtSig3.Text) & "',  Signatur_4=N'" & Apostrophe(txtSig4.Text) & "',  Locate_Bill=N'" & Apostrophe(txtplace.Text) & "'  WHERE    ID='10'  and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'    ")

            End If

        End With
    End Sub
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Dim stdate As Integer
        Dim stm As Integer
        Dim dtPrevDay As Date
        ' The handler runs on both check and uncheck. The dates and txtNo_id reset to the working
        ' date either way, but DT_date1/DT_date2 change only when the option is checked.
        Enable_Search_Data()
        dpFromDate.Value = MWorkSetting
        dpToDate.Value = MWorkSetting
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked = True Then
            stdate = Today.Year
            stdate = CInt(Format(dpFromDate.Value, "yyyy"))
            stm = CInt(Format(dpFromDate.Value, "MM"))


            ' MdStartDate is the first day of the working month. DateAdd below reads this
            ' "dd-MM-yyyy" text back as a date.
            MdStartDate = Format(CDate("01" & "/" & stm & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' Months January to September start the period on 1 October of the previous year and
            ' end it at dpToDate. A working date of 15/03/2024 gives 1/10/2023 to 15/03/2024.
            If stm < "10" Then
                DT_date1.Value = CDate(Format(CDate("1" & "/" & "10" & "/" & (stdate - 1)), "dd/MM/yyyy"))
                DT_date2.Value = dpToDate.Value


            ElseIf stm = "10" Then
                DT_date1.Value = "1" & "/" & "10" & "/" & stdate
                DT_date2.Value = "30" & "/" & "09" & "/" & stdate

            Else
                ' November and December start on 1 October of the same year and end the day before
                ' the month starts. November 2024 gives 1/10/2024 to 31/10/2024.
                DT_date1.Value = "1" & "/" & "10" & "/" & (stdate)
                '-----------------------Year ------------------------
                dtPrevDay = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dtPrevDay

            End If
        End If

    End Sub
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Dim stdate As Integer
        Dim stm As Integer
        Dim dtPrevDay As Date
        Enable_Search_Data()
        ' The picker resets to the working date each time the option changes, and the report month
        ' follows from it.
        dpMonth.Value = MWorkSetting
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
            ' For January to September these two lines replace the values just set, using the
            ' picker's own year. The month end is then worked out as in Load, so March 2024 gives
            ' 1/03/2024 to 31/03/2024.
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value)))))
        End If

        stdate = Today.Year
        stdate = CInt(Format(dpMonth.Value, "yyyy"))
        stm = CInt(Format(dpMonth.Value, "MM"))

        MdStartDate = Format(CDate("01" & "/" & stm & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' DT_date1 to DT_date2 is the span from fiscal-year start to the day before the month. For
        ' March 2024 that is 1/10/2023 to 29/02/2024, since DateAdd lands on the leap day.
        If stm < "10" Then
            DT_date1.Value = CDate(Format(CDate("1" & "/" & "10" & "/" & (stdate - 1)), "dd/MM/yyyy"))

            dtPrevDay = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = dtPrevDay

        ElseIf stm = "10" Then
            DT_date1.Value = "1" & "/" & "10" & "/" & stdate
            DT_date2.Value = "30" & "/" & "09" & "/" & stdate

        Else
            DT_date1.Value = "1" & "/" & "10" & "/" & (stdate)
            '-----------------------Year ------------------------
            dtPrevDay = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = dtPrevDay

        End If

        ' The report subtitle shows the chosen month as MM/yyyy after the label text.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub


End Class
