' Sets up a balance report form. On load it rebuilds a lookup copy of the account table and
' applies language text. It fills the donor list, loads stored header and signature text, and
' presets the report period to a fiscal year running 1 October to 30 September. Three option
' handlers reset the date range when the user picks a single day, a month or a quarter, and each
' calls Enable_Search_Data first. Header and signature text live in the Header row with ID 2 for
' the current office. UPDATE_Edit_Header writes that row back, inserting it when it is absent.
Partial Public Class FrmRpt_Barnce
    Inherits System.Windows.Forms.Form

#Region "Single Cusrrency"

    Private Sub FrmRpt_Barnce_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' One SQL batch empties ACC_CODE2, copies each account's code and both names into it, and
        ' then sets every account's H1_nm to the local name of the account whose code equals its
        ' H1. The update joins against the copy, so it must come after the insert in the same
        ' batch.
        conn.Execute("  delete ACC_CODE2   insert into ACC_CODE2 (AC_CODE ,Name_L ,Name_E )  select AC_CODE ,Name_L ,Name_E  from ACC_CODE order by AC_CODE   update ACC_CODE set H1_nm =ACC_CODE2.Name_L from ACC_CODE2 where ACC_CODE.H1  =ACC_CODE2.AC_CODE ")
        ComboBox2.SelectedIndex = 0

        MultiLangauge.Loadlang()
        MultiLangauge.SetControlText(Me)
        MultiLangauge.ChgChildForm()
        Rdo_kip.Checked = True
        Me.Cmb_donner.Items.Clear()
        ' A fixed first entry is added before the donor names from AP_Donnor, so index 0 selects
        ' it rather than a donor.
        Me.Cmb_donner.Items.Add("ທັງໝົດ")
        Functions.load_Cmb("select Don_nm_L from AP_Donnor   ", "Don_nm_L", Me.Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then
            Cmb_donner.SelectedIndex = 0

        End If
        Rdo_LAO.Checked = True
        RDONormal.Checked = True
        FG_SEARCH.Hide()
        FG_Plaid.Hide()
        FG_Bill_ID_Plaid.Hide()
        Load_Header()
        Load_Main_CUS()
        rdo_All_Cus.Checked = True
        ' October to December take the year from dpYear, while other months take it from
        ' dpAllYear. The string is built day first, e.g. November 2023 gives "1/11/2023", so
        ' parsing relies on a day-first culture.
        If dpMonth.Text = "10" Then
            Me.dpFromDate.Value = "1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "11" Then
            Me.dpFromDate.Value = "1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "12" Then
            Me.dpFromDate.Value = "1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        Else
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        End If
        ' DateDiff of a value with itself is 0, so this adds one month to the first of
        ' DTmonth_from's month and steps back a day. For example, "11/2023" parses to 1 Nov 2023,
        ' plus a month is 1 Dec, and minus a day is 30 Nov 2023.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        If DTmonth_from.Text = "10" Then
            Me.dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        ElseIf DTmonth_from.Text = "11" Then
            Me.dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            Me.dpFromDate.Value = "1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
        Else
            Me.dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If


        ' AllUser.shr_cuntry is reset to empty each time the form loads.
        AllUser.shr_cuntry = ""


        Dim MY As Date
        Dim CrntYer As Integer
        Dim MM As Integer

        MY = Date.Today

        CrntYer = MY.Year
        ' Year and month come from the working date AllUser.MWorkSetting, which replaces the
        ' current-year value set just above.
        CrntYer = Format(CDate(AllUser.MWorkSetting), "yyyy")
        MM = Format(CDate(AllUser.MWorkSetting), "MM")
        ' MM is an Integer, so "10" is converted and the comparison is numeric. A working date of
        ' 15/03/2024 gives 1/10/2023 to 30/09/2024, while 15/11/2024 gives 1/10/2024 to
        ' 30/09/2025. These values overwrite the month-based dates set earlier in this method.
        If MM < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & CrntYer - 1), "dd/MM/yyyy")
            dpToDate.Value = "30/09/" & CrntYer
            DT_year1.Value = Format(CDate("1/10/" & CrntYer - 1), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & CrntYer
        Else
            dpFromDate.Value = "1/10/" & CrntYer
            dpToDate.Value = "30/09/" & CrntYer + 1
            DT_year1.Value = Format(CDate("1/10/" & CrntYer), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & CrntYer + 1
        End If
        OptYear.Checked = True
        Me.ComboBox1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Functions.Sig_office must run first so that Sig1 to Sig4 and place hold the office defaults
    ''' copied into the text boxes.
    ''' </summary>
    Private Sub LOAD_sig()
        Functions.Sig_office()
        Me.txtSig1.Text = Functions.Sig1
        Me.txtSig2.Text = Functions.Sig2
        Me.txtSig3.Text = Functions.Sig3
        Me.txtSig4.Text = Functions.Sig4
        Me.txtplace.Text = Functions.place
    End Sub
    ''' <summary>
    ''' Reads the Header row with ID '2' for the current office, with Off_Id concatenated into the
    ''' query. When a row is found its fields are copied as strings; otherwise the office defaults
    ''' from Functions.Sig_office fill the same boxes.
    ''' </summary>
    Private Sub Load_Header()
        MDConnection.LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='2'  and  off_id=N'" & Trim(AllUser.Off_Id) & "'   ", rs)

        If rs.RecordCount > 0 Then
            Me.txtheader1.Text = rs.Fields("Header_name").Value.ToString
            Me.txtSig1.Text = rs.Fields("Signatur_1").Value.ToString
            Me.txtSig2.Text = rs.Fields("Signatur_2").Value.ToString
            Me.txtSig3.Text = rs.Fields("Signatur_3").Value.ToString
            Me.txtSig4.Text = rs.Fields("Signatur_4").Value.ToString
            Me.txtplace.Text = rs.Fields("Locate_Bill").Value.ToString
            rs.MoveNext()
        Else
            Functions.Sig_office()
            Me.txtSig1.Text = Functions.Sig1
            Me.txtSig2.Text = Functions.Sig2
            Me.txtSig3.Text = Functions.Sig3
            Me.txtSig4.Text = Functions.Sig4
            Me.txtplace.Text = Functions.place
        End If

    End Sub
    ''' <summary>
    ''' Saves the on-screen header as an upsert on ID '2' and the current office. Each value passes
    ''' through Functions.Apostrophe before being placed in the SQL text. The insert path trims
    ''' every field except txtplace, and the update path trims none.
    ''' </summary>
    Private Sub UPDATE_Edit_Header()
        MDConnection.LoadRs("SELECT ID FROM Header WHERE   ID='2'  and  off_id=N'" & Trim(AllUser.Off_Id) & "'    ", rs)
        If rs.RecordCount = 0 Then
            '==================Insert=================
            conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  VALUES(N'" & Functions.Apostrophe(AllUser.Off_Id) & "', N'" & Functions.Apostrophe(2) & "', N'" & Functions.Apostrophe(txtheader1.Text.Trim) & "', N'" & Functions.Apostrophe(txtNo_id.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig1.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig2.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig3.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig4.Text.Trim) & "', N'" & Functions.Apostrophe(txtplace.Text) & "')")

        Else
            '===============UPDATE========================
            conn.Execute("UPDATE Header SET  Header_name=N'" & Functions.Apostrophe(txtheader1.Text) & "',  Bill_no=N'" & Functions.Apostrophe(txtNo_id.Text) & "',  Signatur_1=N'" & Functions.Apostrophe(txtSig1.Text) & "',  Signatur_2=N'" & Functions.Apostrophe(txtSig2.Text) & "',  Signatur_3=N'" & Functions.Apostrophe(txtSig3.Text) & "',  Signatur_4=N'" & Functions.Apostrophe(txtSig4.Text) & "',  Locate_Bill=N'" & Functions.Apostrophe(txtplace.Text) & "'  WHERE    ID='2'  and  off_id=N'" & Trim(AllUser.Off_Id) & "'    ")

        End If

    End Sub
    ''' <summary>
    ''' This runs when the option is checked and when it is cleared. Enable_Search_Data and the
    ''' reset of both dates to the working date happen before the Checked test, so they run in both
    ''' cases.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged

        Enable_Search_Data()
        Me.dpFromDate.Value = AllUser.MWorkSetting
        Me.dpToDate.Value = AllUser.MWorkSetting
        Me.txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then

            Dim CrntYer As Integer
            Dim MM As Integer
            Dim MY As Date
            Dim DayBefore As Date
            Dim CDat As Date
            MY = Date.Today
            CrntYer = MY.Year
            CrntYer = Format(CDate(dpFromDate.Value), "yyyy")
            MM = Format(CDate(dpFromDate.Value), "MM")
            ' MdStartDate becomes the first of the chosen month in dd-MM-yyyy form, and MdToDate
            ' is 31 July of the To date's year.
            MdStartDate = Format(CDate("01/" & MM & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' For 15/03/2024, DT_date1 is 1/10/2023 and DT_date2 takes dpToDate (15/03/2024).
            ' October gives 1/10 to 30/09 of the same year. For November 2024, DT_date2 is the day
            ' before 1/11/2024, which is 31/10/2024.
            If MM < "10" Then

                Me.DT_date1.Value = Format(CDate("1/10/" & CrntYer - 1), "dd/MM/yyyy")
                DayBefore = MdStartDate
                DayBefore = DateAdd("d", -1, MdStartDate)
                Me.DT_date2.Value = Me.dpToDate.Value
            ElseIf MM = "10" Then
                Me.DT_date1.Value = "1/10/" & CrntYer
                Me.DT_date2.Value = "30/09/" & CrntYer
            Else
                Me.DT_date1.Value = "1/10/" & CrntYer
                CDat = MdStartDate
                CDat = DateAdd("d", -1, MdStartDate)
                Me.DT_date2.Value = CDat
            End If
        Else

            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Picks the month of the working date and derives both the report range and the
    ''' DT_date1/DT_date2 range from it.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Enable_Search_Data()
        Me.dpMonth.Value = AllUser.MWorkSetting

        If dpMonth.Text = "10" Then
            Me.dpFromDate.Value = "1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "11" Then
            Me.dpFromDate.Value = "1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "12" Then
            Me.dpFromDate.Value = "1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        Else
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
            ' For months 1 to 9 these lines replace the two above, taking the year from dpMonth
            ' itself, and dpToDate becomes that month's last day. Months 10 to 12 leave dpToDate
            ' unchanged.
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))

        End If

        Dim CrntYer As Integer
        Dim MM As Integer
        Dim MY As Date
        Dim DayBefore As Date
        Dim CDat As Date
        MY = Date.Today
        CrntYer = MY.Year
        CrntYer = Format(CDate(dpMonth.Value), "yyyy")
        MM = Format(CDate(dpMonth.Value), "MM")
        MdStartDate = Format(CDate("01/" & MM & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' For March 2024, DT_date1 is 1/10/2023 and DT_date2 is the day before 01/03/2024, which
        ' is 29/02/2024.
        If MM < "10" Then

            Me.DT_date1.Value = Format(CDate("1/10/" & CrntYer - 1), "dd/MM/yyyy")
            DayBefore = MdStartDate
            DayBefore = DateAdd("d", -1, MdStartDate)
            Me.DT_date2.Value = DayBefore
        ElseIf MM = "10" Then
            Me.DT_date1.Value = "1/10/" & CrntYer
            Me.DT_date2.Value = "30/09/" & CrntYer
        Else
            Me.DT_date1.Value = "1/10/" & CrntYer
            CDat = MdStartDate
            CDat = DateAdd("d", -1, MdStartDate)
            Me.DT_date2.Value = CDat
        End If
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub

    ''' <summary>
    ''' Cmbgrp indexes 0 to 3 pick the quarter starting in January, April, July or October of the
    ''' working date's year. The end date is the start plus three months minus one day; for example,
    ''' index 1 in 2024 gives 01/04/2024 to 30/06/2024. The dates are set through Text, not Value.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Enable_Search_Data()
        ' An empty quarter box falls back to the first quarter, so one of the branches below
        ' always applies.
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        Me.DateTimePicker1.Value = AllUser.MWorkSetting
        If Cmbgrp.SelectedIndex = 0 Then
            Me.dpFromDate.Text = CDate("01/01/" & Year(Me.DateTimePicker1.Value))
            Me.dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            Me.dpFromDate.Text = CDate("01/04/" & Year(Me.DateTimePicker1.Value))
            Me.dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            Me.dpFromDate.Text = CDate("01/07/" & Year(Me.DateTimePicker1.Value))
            Me.dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            Me.dpFromDate.Text = CDate("01/10/" & Year(Me.DateTimePicker1.Value))
            Me.dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If
        ' The label joins the chosen quarter's text with the working date's year.
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(Me.DateTimePicker1.Value, "yyyy")
    End Sub

#End Region



End Class
