Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine

Public Class Frm_Monthly_water
    ''' <summary>
    ''' Form-level recordset used by save, LoadData, the report button and Button1_Click. Each of
    ''' them passes it to LoadRs and reads it straight afterwards, so none of them depends on what
    ''' an earlier call left in it.
    ''' </summary>
    Dim rs As New ADODB.Recordset
    ''' <summary>
    ''' SQL fragment appended to the Monthly_water filter in LoadData and in the report query. It is
    ''' either empty, meaning all years, or an "and year(Monthly_water.DT_Month) = 'N'" clause built
    ''' from DT_year.
    ''' </summary>
    Dim YY As String

    ''' <summary>
    ''' The order matters here. The office combo is filled first, so selecting index 0 sets
    ''' txt_Component_id, which every query below filters on. Then the year filter is chosen and the
    ''' grid loaded. BtnAddNew resets the inputs, and load_tex finally shows the stored record for
    ''' the current month, if there is one.
    ''' </summary>
    Private Sub Frm_Monthly_water_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Loadlang()
        SetControlText(Me)
        ChgChildForm()
        ' Both pickers start from MWorkSetting. DT_Month selects the record being edited, and
        ' DT_year selects the year shown in the grid when RadioButton1 is checked.
        DT_Month.Value = MWorkSetting
        DT_year.Value = MWorkSetting
        ' Fourteen columns: row counter, month, six plan figures, then six actual figures.
        ' LoadData writes them in exactly this order.
        fg.FormatString = "ລດ |<ເດືອນ   |>ແຜນການ ຈຳນວນຜະລິດ |>ແຜນການ ມູນຄ່າຜະລິດ |>ແຜນການ ຈຳນວນຈຳໜ່າຍ|>ແຜນການ ມູນຄ່າຈຳໜ່າຍ|>ແຜນການ ຈຳນວນນ້ຳເສຍ|>ແຜນການ ເປີເຊັນນ້ຳເສຍ|>ຕົວຈິງ ຈຳນວນຜະລິດ |>ຕົວຈິງ ມູນຄ່າຜະລິດ |>ຕົວຈິງ ຈຳນວນຈຳໜ່າຍ |>ຕົວຈິງ ມູນຄ່າຈຳໜ່າຍ |>ຕົວຈິງ ຈຳນວນນ້ຳເສຍ |>ຕົວຈິງ ເປີເຊັນນ້ຳເສຍ "

        ' With Off_Id "00" the combo lists every office ordered by off_id. With any other value it
        ' lists only that one office, so the component cannot be switched.
        If Off_Id = "00" Then
            Cmb_Component.Items.Clear()
            load_Cmb("select off_nm from AP_Office  where  1=1 order by off_id ", "off_nm", Cmb_Component)
            ' Setting SelectedIndex raises Cmb_Component_SelectedIndexChanged, which resolves the
            ' name to off_id and reloads the grid. With no rows, txt_Component_id keeps whatever
            ' text it already had.
            If Cmb_Component.Items.Count > 0 Then
                Cmb_Component.SelectedIndex = 0
            End If
        Else
            Cmb_Component.Items.Clear()
            load_Cmb("select off_nm from AP_Office  where  off_id ='" & Off_Id & "' ", "off_nm", Cmb_Component)
            If Cmb_Component.Items.Count > 0 Then
                Cmb_Component.SelectedIndex = 0
            End If
        End If
        ' If RadioButton1 is already checked at this point, CheckedChanged does not fire and YY
        ' stays as it was.
        RadioButton1.Checked = True
        LoadData()
        ' Besides zeroing the inputs, this snaps DT_Month to day 1 of its month, which can raise
        ' DT_Month_ValueChanged.
        BtnAddNew_Click(sender, e)
        Call load_tex()
    End Sub

    ''' <summary>
    ''' Takes the highest Grp_Ac_ID in AP_Group_Accc, adds 1 to its first two characters and formats
    ''' the result as two digits. For example, "07" gives "08", and an empty table gives "01". The
    ''' result is written into txtQty_lit.
    ''' </summary>
    Private Sub AutoNumber()
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        LoadRs("SELECT top 1 Grp_Ac_ID from AP_Group_Accc   Order by Grp_Ac_ID DESC", rs)
        Dim s As String
        If rs.RecordCount Then
            s = Format((Val(Mid$(rs("Grp_Ac_ID").Value, 1, 2)) + 1), "00")
        Else
            s = "01"
        End If
        txtQty_lit.Text = Trim(s.ToString)
    End Sub
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click

        ' The only check before saving is that txtQty_lit is not empty. Every other box goes
        ' through CDbl in save, which raises InvalidCastException on text that is not a number.
        If txtQty_lit.Text = "" Then
            MsgBox("Type ID !")
            txtQty_lit.Focus()
            Exit Sub
        End If

        Call save()
        MsgBox("Save complete!")
        Call LoadData()
    End Sub
    ''' <summary>
    ''' Looks for a row by month number, year and com_id, ignoring the day. It inserts only when no
    ''' row matches; otherwise it updates the matching rows. For example, DT_Month 15/03/2024
    ''' matches a stored 2024-03-01 row, and the update rewrites its DT_Month to 2024-03-15.
    ''' </summary>
    Sub save()
        LoadRs("SELECT * FROM Monthly_water WHERE  Month(DT_Month)  = '" & DateAndTime.Month(DT_Month.Value) & "'  and year(DT_Month) = '" & DateAndTime.Year(DT_Month.Value) & "' and com_id='" & txt_Component_id.Text & "' ", rs)
        With rs
            If .RecordCount = 0 Then
                ' The formatted box text, such as "1,234.00" produced by calcilate, is parsed back
                ' to a number by CDbl before being concatenated into the statement. last_update
                ' comes from the server's Getdate().
                Conn.Execute("INSERT INTO Monthly_water ( DT_Month, com_id,Qty_lit_plan, Amt_lit_plan, Qty_Pay_plan, Amt_pay_plan, Qty_Waste_plan, percen_Waste_plan, Qty_lit, Amt_lit, Qty_Pay, Amt_pay, Qty_Waste, percen_Waste,last_update,last_user, pc_nm )  VALUES(   '" & Format(DT_Month.Value, "yyyy-MM-dd") & "', N'" & txt_Component_id.Text & "', " & CDbl(txtQty_lit_plan.Text) & ", " & CDbl(txtAmt_lit_plan.Text) & ", " & CDbl(txtQty_Pay_plan.Text) & ", " & CDbl(txtAmt_pay_plan.Text) & ", " & CDbl(txtQty_Waste_plan.Text) & ", " & CDbl(txtpercen_Waste_plan.Text) & ", " & CDbl(txtQty_lit.Text) & ", " & CDbl(txtAmt_lit.Text) & ", " & CDbl(txtQty_Pay.Text) & ", " & CDbl(txtAmt_pay.Text) & ", " & CDbl(txtQty_Waste.Text) & ", " & CDbl(txtpercen_Waste.Text) & ", Getdate(), N'" & MUserName & "', '" & COMPUTER_NM & "')")
            Else
                ' The UPDATE branch sets only the date, the component and the twelve figures;
                ' last_update, last_user and pc_nm keep their values from the insert.
                Conn.Execute("UPDATE Monthly_water SET  DT_Month=N'" & Format(DT_Month.Value, "yyyy-MM-dd") & "',  com_id=N'" & txt_Component_id.Text & "', Qty_lit_plan=" & CDbl(txtQty_lit_plan.Text) & ",  Amt_lit_plan=" & CDbl(txtAmt_lit_plan.Text) & ",  Qty_Pay_plan=" & CDbl(txtQty_Pay_plan.Text) & ", Amt_pay_plan=" & CDbl(txtAmt_pay_plan.Text) & ",  Qty_Waste_plan=" & CDbl(txtQty_Waste_plan.Text) & ",  percen_Waste_plan=" & CDbl(txtpercen_Waste_plan.Text) & " , Qty_lit=" & CDbl(txtQty_lit.Text) & ",  Amt_lit=" & CDbl(txtAmt_lit.Text) & ",  Qty_Pay=" & CDbl(txtQty_Pay.Text) & ", Amt_pay=" & CDbl(txtAmt_pay.Text) & ",  Qty_Waste=" & CDbl(txtQty_Waste.Text) & " , percen_Waste=" & CDbl(txtpercen_Waste.Text) & "  WHERE  Month(DT_Month)  = '" & DateAndTime.Month(DT_Month.Value) & "'  and year(DT_Month) = '" & DateAndTime.Year(DT_Month.Value) & "' and com_id='" & txt_Component_id.Text & "' ")
            End If
        End With
    End Sub
    ''' <summary>
    ''' Cuts the grid back to its header row, then adds one row per Monthly_water record for the
    ''' current component, restricted by YY and ordered oldest month first.
    ''' </summary>
    Sub LoadData()
        fg.Rows = 1
        With rs
            LoadRs("SELECT   *  from Monthly_water where  com_id='" & txt_Component_id.Text & "' " & YY & "  order by  DT_Month ", rs)
            ' ADO's AbsolutePosition is 1-based, so the first column numbers the rows 1, 2, 3 in
            ' query order.
            If .RecordCount > 0 Then
                While Not .EOF
                    ' Each figure goes through CDbl and is shown with two decimals and thousands
                    ' separators. The month column is MM/yyyy, so 2024-03-01 appears as 03/2024,
                    ' and fg_ClickEvent later tests that text with IsDate.
                    fg.AddItem(.AbsolutePosition & vbTab & Format(CDate(.Fields("DT_Month").Value), "MM/yyyy") & vbTab & Format(CDbl(.Fields("Qty_lit_plan").Value), "#,##0.00") & vbTab & Format(CDbl(.Fields("Amt_lit_plan").Value), "#,##0.00") & vbTab & Format(CDbl(.Fields("Qty_Pay_plan").Value), "#,##0.00") & vbTab & Format(CDbl(.Fields("Amt_pay_plan").Value), "#,##0.00") & vbTab & Format(CDbl(.Fields("Qty_Waste_plan").Value), "#,##0.00") & vbTab & Format(CDbl(.Fields("percen_Waste_plan").Value), "#,##0.00") & vbTab & Format(CDbl(.Fields("Qty_lit").Value), "#,##0.00") & vbTab & Format(CDbl(.Fields("Amt_lit").Value), "#,##0.00") & vbTab & Format(CDbl(.Fields("Qty_Pay").Value), "#,##0.00") & vbTab & Format(CDbl(.Fields("Amt_pay").Value), "#,##0.00") & vbTab & Format(CDbl(.Fields("Qty_Waste").Value), "#,##0.00") & vbTab & Format(CDbl(.Fields("percen_Waste").Value), "#,##0.00"))
                    .MoveNext()
                End While
            Else
                ' With no records the grid keeps one empty data row under the header; its month
                ' cell fails IsDate, so clicking it does nothing.
                fg.Rows = 2
            End If
        End With
    End Sub
    Private Sub fg_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles fg.ClickEvent
        ' The header row and empty rows fail IsDate and are ignored. Assigning DT_Month below
        ' raises DT_Month_ValueChanged when the value actually changes, and that handler also
        ' reloads the grid and calls load_tex.
        If Not IsDate(fg.TextMatrix(fg.Row, 1)) Then Exit Sub
        DT_Month.Value = fg.TextMatrix(fg.Row, 1)

        load_tex()
    End Sub

    ''' <summary>
    ''' Fills all twelve inputs from the record that matches the component and DT_Month's month and
    ''' year, or sets them all to "0" when there is none. Only the found branch calls calcilate, so
    ''' the difference boxes are recalculated only when a record exists.
    ''' </summary>
    Private Sub load_tex()
        Dim stSQL As String

        Dim rs As ADODB.Recordset : rs = New ADODB.Recordset

        stSQL = "SELECT * from Monthly_water where  com_id='" & txt_Component_id.Text & "'  and  Month(DT_Month)='" & Format(DT_Month.Value, "MM") & "'   and  year(DT_Month)='" & Format(DT_Month.Value, "yyyy") & "'  "
        LoadRs(stSQL, rs)
        With rs
            If .RecordCount > 0 Then

                txtQty_lit_plan.Text = Format(CDbl(.Fields("Qty_lit_plan").Value), "#,##0.00")
                txtAmt_lit_plan.Text = Format(CDbl(.Fields("Amt_lit_plan").Value), "#,##0.00")
                txtQty_Pay_plan.Text = Format(CDbl(.Fields("Qty_Pay_plan").Value), "#,##0.00")
                txtAmt_pay_plan.Text = Format(CDbl(.Fields("Amt_pay_plan").Value), "#,##0.00")
                txtQty_Waste_plan.Text = Format(CDbl(.Fields("Qty_Waste_plan").Value), "#,##0.00")
                txtpercen_Waste_plan.Text = Format(CDbl(.Fields("percen_Waste_plan").Value), "#,##0.00")

                txtQty_lit.Text = Format(CDbl(.Fields("Qty_lit").Value), "#,##0.00")
                txtAmt_lit.Text = Format(CDbl(.Fields("Amt_lit").Value), "#,##0.00")
                txtQty_Pay.Text = Format(CDbl(.Fields("Qty_Pay").Value), "#,##0.00")
                txtAmt_pay.Text = Format(CDbl(.Fields("Amt_pay").Value), "#,##0.00")
                txtQty_Waste.Text = Format(CDbl(.Fields("Qty_Waste").Value), "#,##0.00")
                txtpercen_Waste.Text = Format(CDbl(.Fields("percen_Waste").Value), "#,##0.00")
                ' calcilate rederives the plan waste quantity and percentage from plan production
                ' and sales, so the stored Qty_Waste_plan and percen_Waste_plan values just shown
                ' are replaced.
                calcilate()
            Else
                txtQty_lit.Text = "0"
                txtAmt_lit.Text = "0"
                txtQty_Pay.Text = "0"
                txtAmt_pay.Text = "0"
                txtQty_Waste.Text = "0"
                txtpercen_Waste.Text = "0"

                txtQty_lit_plan.Text = "0"
                txtAmt_lit_plan.Text = "0"
                txtQty_Pay_plan.Text = "0"
                txtAmt_pay_plan.Text = "0"
                txtQty_Waste_plan.Text = "0"
                txtpercen_Waste_plan.Text = "0"
            End If
        End With
    End Sub

    Private Sub fg_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fg.DblClick

    End Sub

    Private Sub fg_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles fg.SelChange

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNew.Click
        ' Clears every figure to "0" and txtsym to empty before the date is moved.
        txtQty_lit.Text = "0"
        txtAmt_lit.Text = "0"
        txtQty_Pay.Text = "0"
        txtAmt_pay.Text = "0"
        txtQty_Waste.Text = "0"
        txtpercen_Waste.Text = "0"

        txtQty_lit_plan.Text = "0"
        txtAmt_lit_plan.Text = "0"
        txtQty_Pay_plan.Text = "0"
        txtAmt_pay_plan.Text = "0"
        txtQty_Waste_plan.Text = "0"
        txtpercen_Waste_plan.Text = "0"

        txtsym.Text = ""
        ' Builds a day/month/year string for day 1 of the current month, for example "1/08/2024",
        ' and assigns it to Value. If this changes the date, DT_Month_ValueChanged reloads any
        ' stored record for that month over these zeros.
        DT_Month.Value = "1/" & Format(DT_Month.Value, "MM") & "/" & Format(DT_Month.Value, "yyyy")
        ' Recalculating with all zeros makes every difference box show 0.00.
        calcilate()
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub Cmb_Sections_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Sections.SelectedIndexChanged
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        ' Apostrophes in the section name are doubled so the name fits inside the quoted literal.
        LoadRs("Select * From AP_Sections Where Sec_nmL=N'" & Replace(Trim(Cmb_Sections.Text), "'", "''") & "'   ", rs)
        ' If the name is not found, txtSection_ID keeps its previous value.
        If rs.RecordCount > 0 Then txtSection_ID.Text = Trim(rs("Sec_id").Value)
        Call AutoNumber()
        txtAmt_lit.Text = ""
        LoadData()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' The prompt shows the month text from the grid's current row, but the DELETE below
        ' matches DT_Month's month and year plus the current component. The two agree after a row
        ' click, because fg_ClickEvent sets DT_Month from that row.
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການນີ້: " & Trim(fg.TextMatrix(fg.Row, 1)) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Conn.Execute("Delete From Monthly_water Where   Month(DT_Month)  = '" & DateAndTime.Month(DT_Month.Value) & "'  and year(DT_Month) = '" & DateAndTime.Year(DT_Month.Value) & "' and com_id='" & txt_Component_id.Text & "'  ")
            LoadData()
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim stSql As String

        ' Uses the same component and YY filter as the grid and joins AP_Office to add the office
        ' name. It loads into the shared rs, so the grid and the report read the same selection.
        stSql = " SELECT  Monthly_water.*  , AP_Office.off_nm    FROM         Monthly_water INNER JOIN" & _
                "  AP_Office ON Monthly_water.com_id = AP_Office.off_id     where  Monthly_water.com_id='" & txt_Component_id.Text & "' " & YY & "  order by  Monthly_water.DT_Month  "

        LoadRs(stSql, rs)

        ' An empty result shows a message and returns before any report or preview object is
        ' created.
        If rs.RecordCount = 0 Then MsgBox("Data empty", MsgBoxStyle.Information, "Check") : Exit Sub
        Dim rpt As New CrystalReport_Monthly_water_list
        Dim preview As New FrmPreview

        ' The ADODB recordset is handed to the Crystal report as its data source. The preview
        ' opens non-modally, maximized and without the group tree.
        rpt.SetDataSource(rs)
        rpt.Refresh()
        preview.ReportViewer.ReportSource = rpt
        preview.ReportViewer.DisplayGroupTree = False
        preview.WindowState = FormWindowState.Maximized
        preview.Show()

        rpt = Nothing
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        With rs
            ' Looks up AP_Group_Accc by Val(txtQty_lit.Text), which gives 0 for text that does not
            ' start with a number. The grid is reloaded whether or not a row was found.
            LoadRs("select  * from AP_Group_Accc where Grp_Ac_ID=" & Val(txtQty_lit.Text) & "  ", rs)
            If .RecordCount > 0 Then
                ' EditActive and SaleID are set before Frm_Group_ACC_ChangID is shown modally.
                EditActive = True
                SaleID = txtQty_lit.Text
                Frm_Group_ACC_ChangID.ShowDialog()
            Else
                MsgBox("ກະລຸນາເລືອກກົທກອງ ກ່ອນ!")
            End If
        End With
        LoadData()
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' Checking RadioButton1 enables DT_year and filters by its year; unchecking clears the
        ' filter and disables the picker. The grid is reloaded in both cases.
        If RadioButton1.Checked = True Then
            DT_year.Enabled = True
            ' For example, a DT_year value in 2024 gives "  and year(Monthly_water.DT_Month) =
            ' '2024' ".
            YY = "  and year(Monthly_water.DT_Month) = '" & DateAndTime.Year(DT_year.Value) & "' "
            LoadData()
        Else
            YY = ""
            LoadData()
            DT_year.Enabled = False
        End If
    End Sub

    Private Sub txtQty_lit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty_lit.KeyDown
        ' Enter moves focus to the next actual-figure box and recalculates the plan waste and the
        ' difference boxes.
        Select Case e.KeyCode
            Case Keys.Enter
                txtAmt_lit.Focus()
                calcilate()
        End Select
    End Sub
    Private Sub txtQty_lit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty_lit.TextChanged

    End Sub
    Private Sub txtAmt_lit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAmt_lit.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtQty_Pay.Focus()
                calcilate()
        End Select
    End Sub
    Private Sub txtAmt_lit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmt_lit.TextChanged

    End Sub
    Private Sub txtQty_Pay_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty_Pay.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtAmt_pay.Focus()
                calcilate()
        End Select
    End Sub
    Private Sub txtQty_Pay_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty_Pay.TextChanged

    End Sub

    Private Sub txtAmt_pay_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAmt_pay.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' txtAmt_pay ends the chain of actual figures, so Enter only recalculates here.
                calcilate()
        End Select
    End Sub
    Private Sub txtAmt_pay_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmt_pay.TextChanged

    End Sub

    ''' <summary>
    ''' First rewrites the six plan boxes with thousands separators and two decimals; CDbl accepts
    ''' the separators, so running this again gives the same text. The actual boxes are read below
    ''' but never reformatted, and their waste figures are not derived.
    ''' </summary>
    Private Sub calcilate()
        txtQty_lit_plan.Text = Format(CDbl(txtQty_lit_plan.Text), "##,##0.00")
        txtAmt_lit_plan.Text = Format(CDbl(txtAmt_lit_plan.Text), "##,##0.00")
        txtQty_Pay_plan.Text = Format(CDbl(txtQty_Pay_plan.Text), "##,##0.00")
        txtAmt_pay_plan.Text = Format(CDbl(txtAmt_pay_plan.Text), "##,##0.00")
        txtQty_Waste_plan.Text = Format(CDbl(txtQty_Waste_plan.Text), "##,##0.00")
        txtpercen_Waste_plan.Text = Format(CDbl(txtpercen_Waste_plan.Text), "##,##0.00")

        ' Plan waste quantity is plan production minus plan sales. For example, 1,000 produced and
        ' 800 sold gives 200.00.
        txtQty_Waste_plan.Text = Format((CDbl(txtQty_lit_plan.Text) - CDbl(txtQty_Pay_plan.Text)), "##,##0.00")
        ' A zero plan production would divide by zero, so the plan waste percentage is forced to
        ' 0.00. Otherwise 200 of 1,000 gives 20.00.
        If CDbl(txtQty_lit_plan.Text) <> 0 Then
            txtpercen_Waste_plan.Text = Format((CDbl(txtQty_Waste_plan.Text) * 100) / CDbl(txtQty_lit_plan.Text), "##,##0.00")
        Else
            txtpercen_Waste_plan.Text = Format(0.0, "##,##0.00")
        End If

        ' Each difference is plan minus actual, so a plan of 1,000 against an actual of 950 gives
        ' 50.00. The value goes negative when the actual figure exceeds the plan.
        txtQty_lit_Dift.Text = Format((CDbl(txtQty_lit_plan.Text) - CDbl(txtQty_lit.Text)), "##,##0.00")
        txtAmt_lit_Dift.Text = Format((CDbl(txtAmt_lit_plan.Text) - CDbl(txtAmt_lit.Text)), "##,##0.00")
        txtQty_Pay_Dift.Text = Format((CDbl(txtQty_Pay_plan.Text) - CDbl(txtQty_Pay.Text)), "##,##0.00")
        txtAmt_pay_Dift.Text = Format((CDbl(txtAmt_pay_plan.Text) - CDbl(txtAmt_pay.Text)), "##,##0.00")
        txtQty_Waste_Dift.Text = Format((CDbl(txtQty_Waste_plan.Text) - CDbl(txtQty_Waste.Text)), "##,##0.00")
        txtpercen_Waste_Dift.Text = Format((CDbl(txtpercen_Waste_plan.Text) - CDbl(txtpercen_Waste.Text)), "##,##0.00")

    End Sub

    Private Sub Cmb_Component_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Component.SelectedIndexChanged
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        ' Resolves the displayed office name to off_id, doubling apostrophes in the name. If
        ' nothing matches, txt_Component_id keeps its previous id, and the grid reloads for that
        ' id.
        LoadRs("Select * From AP_Office Where off_nm=N'" & Replace(Trim(Cmb_Component.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then txt_Component_id.Text = Trim(rs("off_id").Value)
        LoadData()

    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        ' Selecting RadioButton2 drops the year filter so the grid shows every month for the
        ' component.
        If RadioButton2.Checked = True Then
            YY = ""
            LoadData()

        End If
    End Sub
    Private Sub DT_year_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year.ValueChanged
        ' DT_year is disabled while RadioButton1 is unchecked, so changes made by the user only
        ' arrive in year mode. The fragment is rebuilt from the new year each time.
        YY = "  and year(Monthly_water.DT_Month) = '" & DateAndTime.Year(DT_year.Value) & "' "
        LoadData()
    End Sub

    ''' <summary>
    ''' Fires for picker edits and also for the assignments in BtnAddNew_Click and fg_ClickEvent. It
    ''' refreshes the grid and then the input boxes for the newly selected month.
    ''' </summary>
    Private Sub DT_Month_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_Month.ValueChanged
        LoadData()
        Call load_tex()
    End Sub

    Private Sub txtQty_lit_plan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty_lit_plan.KeyDown
        ' The plan boxes are filled in this order: production quantity, production amount, sales
        ' quantity, sales amount, waste quantity, waste percentage. Whatever is typed into the two
        ' plan waste boxes is overwritten the next time calcilate runs.
        Select Case e.KeyCode
            Case Keys.Enter
                txtAmt_lit_plan.Focus()
                calcilate()
        End Select
    End Sub

    Private Sub txtQty_lit_plan_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty_lit_plan.TextChanged

    End Sub

    Private Sub txtAmt_lit_plan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAmt_lit_plan.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtQty_Pay_plan.Focus()
                calcilate()
        End Select
    End Sub

    Private Sub txtAmt_lit_plan_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmt_lit_plan.TextChanged

    End Sub

    Private Sub txtQty_Pay_plan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty_Pay_plan.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtAmt_pay_plan.Focus()
                calcilate()
        End Select
    End Sub

    Private Sub txtQty_Pay_plan_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty_Pay_plan.TextChanged

    End Sub

    Private Sub txtAmt_pay_plan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAmt_pay_plan.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtQty_Waste_plan.Focus()
                calcilate()
        End Select
    End Sub

    Private Sub txtAmt_pay_plan_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmt_pay_plan.TextChanged

    End Sub

    Private Sub txtQty_Waste_plan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty_Waste_plan.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtpercen_Waste_plan.Focus()
                calcilate()
        End Select
    End Sub

    Private Sub txtQty_Waste_plan_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty_Waste_plan.TextChanged

    End Sub

    Private Sub txtpercen_Waste_plan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtpercen_Waste_plan.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' txtpercen_Waste_plan ends the chain of plan figures, so Enter only recalculates.
                calcilate()
        End Select

    End Sub

    Private Sub txtpercen_Waste_plan_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtpercen_Waste_plan.TextChanged

    End Sub
End Class
