' Drives the filter and data-entry controls of a water-installation report form. Date pickers turn
' a chosen calendar year, fiscal year (1 October to 30 September), quarter or half-year into the
' dpFromDate to dpToDate range, and most then call LoadData_WT. Assigning dpToDate also runs
' dpToDate_ValueChanged, which rewrites the txtNo_id title. Cascading combo boxes (stock,
' department, sub-department, AP_K, donor) look up the selected name's ID with LoadRs and keep SQL
' filter fragments, with single quotes doubled, in shared variables such as Sql, Sql2, shr_cuntry,
' shr_Department and Shr_Donnor. A parent must be chosen before its child, because each child list
' is loaded from the parent's ID text box, and saving FG_AC_Book replaces the whole water_Install
' table.
Imports ADODB
Partial Public Class FrmRpt_water_install
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes a date-range title into txtNo_id. Only when OptDuring is checked, it then sets
    ''' DT_date1 and DT_date2 to a span that starts on the 1 October on or before the month of
    ''' dpFromDate. It also runs whenever another handler assigns dpToDate, so a handler that wants
    ''' a different title must set txtNo_id after that assignment.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາ" & "ວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim vMonth As Integer
        Dim vMonth1 As Integer
        Dim vYear As Integer
        Dim vYear2 As Integer
        Dim vDay As Integer
        Dim vToDate As Date
        Dim vFromDate As Date

        If OptDuring.Checked = True Then
            vYear = Today.Year
            ' vMonth receives the year of dpFromDate, not a month, and vMonth1 receives its month
            ' number.
            vMonth = Format(Me.dpFromDate.Value, "yyyy")

            vMonth1 = Format(Me.dpFromDate.Value, "MM")

            ' MdStartDate is the first day of the from-month in dd-MM-yyyy form, and MdToDate is
            ' 31 July of the to-year. The date literals in this handler are written day-first.
            MdStartDate = Format(CDate("01/" & vMonth1 & "/" & Year(Me.dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07" & "/" & Year(Me.dpToDate.Value)), "dd-MM-yyyy")
            ' The Integer is compared with the string as a number, so months 1 to 9 take this
            ' branch. A from-date of 15/03/2024 gives DT_date1 = 01/10/2023 and DT_date2 =
            ' dpToDate.
            If vMonth1 < "10" Then
                Me.DT_date1.Value = Format(CDate("1/10/" & vMonth - 1), "dd/MM/yyyy")
                vToDate = MdStartDate
                vToDate = DateAdd("d", -1, MdStartDate)
                Me.DT_date2.Value = Me.dpToDate.Value
            ElseIf vMonth1 = "10" Then
                Me.DT_date1.Value = "1/10/" & vMonth
                Me.DT_date2.Value = "30/09/" & vMonth
            Else
                ' November and December fall here: the span began this 1 October, and DT_date2 is
                ' the day before the from-month starts. For example, a from-date of 05/12/2024
                ' gives 01/10/2024 to 30/11/2024.
                Me.DT_date1.Value = "1/10/" & vMonth
                vFromDate = MdStartDate
                vFromDate = DateAdd("d", -1, MdStartDate)
                Me.DT_date2.Value = vFromDate
            End If
        End If
    End Sub
    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the key's character has reached Text, so the supplier filter uses the
        ' text with this key.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(Me.TextBox3.Text), "'", "''") & "%'"
        ' Sql2 holds a contains-match on Supp_ID and is set before Load_Main_CUS is called.
        Load_Main_CUS()
    End Sub
    ''' <summary>
    ''' This handles the same TextChanged event as the handler above but has an empty body, so the
    ''' supplier filter is built only there.
    ''' </summary>
    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub
    ''' <summary>
    ''' Turns the stock filter on or off. Turning it on lists the stock names of group 01 ordered by
    ''' ST_id and selects the first one. That selection runs txtST_nm_SelectedIndexChanged, which
    ''' fills txtST_id before the filter below reads it. Turning it off empties Sql, so queries get
    ''' no stock condition.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            Call load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & Replace(Me.txtST_id.Text, "'", "''") & "' "
            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If
        Else
            Sql = ""
            txtST_nm.Items.Clear()
            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Finds the stock by its exact trimmed name through the shared rs and copies its ST_id. When
    ''' no row matches, txtST_id and Sql keep their earlier values.
    ''' </summary>
    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged

        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(Me.txtST_id.Text, "'", "''") & "' "
        End If
    End Sub
    ''' <summary>
    ''' Loads every department except Depart_id 00 and selects the first, which runs
    ''' Cmb_Depart_SelectedIndexChanged. Unchecking clears only the list and its text; txtdepart_ID
    ''' and the sub-department fragments stay as they were.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            Call load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                Cmb_Depart.SelectedIndex = 0
            End If
        Else
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Resolves the chosen department name to txtdepart_ID. With chk_department checked, it reloads
    ''' that department's sub-departments and selects the first one, which sets the sub-department
    ''' fragments through Cmb_Depart_sub_SelectedIndexChanged.
    ''' </summary>
    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs1 As ADODB.Recordset
        rs1 = New ADODB.Recordset
        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs1)
        If rs1.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs1.Fields("Depart_id").Value)
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    ' A department with no sub-departments clears the sub ID and both fragments,
                    ' so no earlier sub-department condition remains.
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    shr_cuntry = ""
                    shr_Department = ""
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Acts only while the department filter is on, and it needs txtdepart_ID to already hold the
    ''' chosen department.
    ''' </summary>
    Private Sub chk_department_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        If CheckBox3.Checked = True Then

            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' The list was just cleared, so setting SelectedIndex to 0 runs
                    ' Cmb_Depart_sub_SelectedIndexChanged and txt_Depart_sub_id then holds that
                    ' entry's ID. The same ID filters both the gen_jn rows and the Opening rows.
                    shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                    shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    shr_cuntry = ""
                    shr_Department = ""
                End If
            Else
                ' Unchecking drops both sub-department conditions, but txt_Depart_sub_id keeps its
                ' text.
                Cmb_Depart_sub.Items.Clear()
                shr_cuntry = ""
                shr_Department = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resolves the sub-department name to its ID and builds the two filter fragments. When
    ''' CheckBox4 is on, it then reloads the AP_K list for that ID. If the name matches no row, the
    ''' earlier ID and fragments stay, and the AP_K list is loaded for that earlier ID.
    ''' </summary>
    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rs1 As ADODB.Recordset
        rs1 = New ADODB.Recordset
        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs1)
        If rs1.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs1.Fields("Depart_sub_id").Value)
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0

            Else
                cmb_Houang.Items.Clear()
                cmb_Houang.Text = ""
            End If

        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Loads the AP_K names for whatever is in txt_Depart_sub_id, so a sub-department should be
    ''' chosen first.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged

        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0
            End If
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Copies the K_id of the AP_K row that matches both the chosen name and the sub-department
    ''' combo's text. With no match, txtHouang_id keeps its previous value.
    ''' </summary>
    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rsHouang As ADODB.Recordset
        rsHouang = New ADODB.Recordset
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rsHouang)
        If rsHouang.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rsHouang.Fields("K_id").Value)
        End If
    End Sub

    ''' <summary>
    ''' Sets a calendar year: from 1 January to the day before 1 January of the next year. For 2024
    ''' that gives 01/01/2024 to 31/12/2024.
    ''' </summary>
    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        dpFromDate.Text = CDate("01/01/" & Year(Me.DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(Me.DT_year1.Value))))
        ' This is set after dpToDate, whose handler has just written a date-range title, so the
        ' year title replaces it.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
        LoadData_WT()
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim vYear As Integer
        vYear = DT_year2.Value.Year

        ' Set first: its handler sets the calendar year and its totals, which the fiscal year
        ' below replaces and loads again.
        DT_year1.Value = Format(CDate("1/10/" & vYear - 1), "dd/MM/yyyy")
        ' Sets the fiscal year that ends in the chosen year: for 2025 the range is 01/10/2024 to
        ' 30/09/2025. When its value changes, assigning dpToDate runs dpToDate_ValueChanged, which
        ' leaves a date-range title in txtNo_id.
        dpFromDate.Value = Format(CDate("1/10/" & vYear - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & vYear)
        LoadData_WT()

    End Sub
    ''' <summary>
    ''' Picks a quarter of DateTimePicker1's year from Cmbgrp. Indexes 0 to 3 start on 1 January,
    ''' April, July and October, and each quarter ends the day before three months later. Index 1
    ''' with 2024 gives 01/04/2024 to 30/06/2024. Any other index keeps the current range, but
    ''' LoadData_WT still runs.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If
        LoadData_WT()
    End Sub
    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
    End Sub

    ''' <summary>
    ''' Resolves the donor symbol to txtdonner_ID. The first entry means no donor filter, and any
    ''' other entry filters on Don_ID. If the symbol matched no row, that filter uses the previous
    ''' ID.
    ''' </summary>
    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rs1 As ADODB.Recordset
        rs1 = New ADODB.Recordset
        LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", rs1)
        If rs1.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(rs1.Fields("Don_ID").Value)

        End If
        rs1.Close()
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
        End If

    End Sub

    Private Sub DT6month2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim vTime As Date

        vTime = Now
        ' This keeps today's day and month but uses the year before DT6month2. For example, 15
        ' March with DT6month2 at 2025 gives 15/03/2024.
        vTime = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        ' DT6month holds the start year of the half-year pair, one year below DT6month2.
        DT6month.Value = vTime
        ' Index 0 covers October to March: DT6month2 at 2025 gives 01/10/2024 to 31/03/2025. Any
        ' other index covers April to September of DT6month2's year, here 01/04/2025 to
        ' 30/09/2025. Unlike the year and quarter pickers, this handler does not call LoadData_WT.
        If Me.Cmb6month.SelectedIndex = 0 Then

            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))

        Else


            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        ' This is set last, so it replaces the range title written by dpToDate_ValueChanged. It
        ' shows the Cmb6month text and both years, such as 2024 - 2025.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub


    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Columns 1 to 5 can be edited with keyboard and mouse, and every other column is read-only.
    ''' Column 1 of the clicked row is copied to txtSF_id before LoadData2 runs.
    ''' </summary>
    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Or FG_AC_Book.Col = 5 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        LoadData2()

    End Sub

    ''' <summary>
    ''' Asks for confirmation with columns 1 and 2 of the row joined, then removes the row from the
    ''' grid only. water_Install changes only when BtnSave is clicked.
    ''' </summary>
    Private Sub FG_AC_Book_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            FG_AC_Book.RemoveItem()
        End If

    End Sub

    ''' <summary>
    ''' Does the same as the click handler, so moving the selection with the keyboard also updates
    ''' the editable state, txtSF_id and LoadData2.
    ''' </summary>
    Private Sub FG_AC_Book_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Or FG_AC_Book.Col = 5 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        LoadData2()

    End Sub
    ''' <summary>
    ''' Appends a blank row for a new entry, which is stored only when saved.
    ''' </summary>
    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub


    ''' <summary>
    ''' Replaces the whole water_Install table with the grid inside one transaction: every existing
    ''' row is deleted, then each grid row is inserted. On any error, the transaction is rolled back
    ''' and the exception is rethrown, so the table keeps its old contents and no message is shown.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        MDConnection.Conn.BeginTrans()
        Try
        MDConnection.Conn.Execute("DELETE FROM water_Install  ")
        Dim RStudent As New ADODB.Recordset
        Dim i As Integer
        Dim sqlSelect As String

        Dim sqlST As String
        sqlSelect = "Select * FROM water_Install  "
        ' RecordCount is read once here, before the loop, so rows inserted inside the loop do not
        ' change the check below.
        LoadRs(sqlSelect, RStudent)

        ' Row 0 is the grid's heading, so data starts at row 1. Blank rows are inserted too, as
        ' empty strings.
        For i = 1 To FG_AC_Book.Rows - 1


            If RStudent.RecordCount = 0 Then

                ' Columns 1 to 5 map to SF_id, SF_nm, SF_nm_E, Unit and grp, each passed through
                ' Apostrophe. The server's GETDATE() stamps last_update, and MDServerName is
                ' stored as pc_nm.
                sqlST = "INSERT INTO water_Install (SF_id,SF_nm, SF_nm_E,Unit,grp,office_id,last_update, last_user,pc_nm)  " & _
                        "VALUES ( N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 1)) & "', N'" & _
                         Apostrophe(FG_AC_Book.TextMatrix(i, 2)) & "', N'" & _
                         Apostrophe(FG_AC_Book.TextMatrix(i, 3)) & "', N'" & _
                         Apostrophe(FG_AC_Book.TextMatrix(i, 4)) & "', N'" & _
                         Apostrophe(FG_AC_Book.TextMatrix(i, 5)) & "', " & _
                        " N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & _
                        Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                MDConnection.Conn.Execute(sqlST)

            End If


        Next
        RStudent.Close()
        RStudent = Nothing
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")


    End Sub


    ''' <summary>
    ''' Columns 1 to 7 are editable. The search button appears only over column 2, and cmb_chek and
    ''' cmb_list appear only over columns 4 and 7 on data rows; each is hidden elsewhere.
    ''' </summary>
    Private Sub FG_AC_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent

        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        BtnSearch.Visible = False
        If Me.FG_AC.Col = 2 Then
            Me.BtnSearch.Visible = True
            ' Cell positions come in twips and are divided by 15 to give pixels at 96 DPI, then
            ' added to the grid's own position. For example, a CellLeft of 1500 twips places the
            ' button 100 pixels right of the grid's left edge, plus a share of the cell width.
            Me.BtnSearch.Left = CInt(Me.FG_AC.Left + (Me.FG_AC.CellLeft / 15) + (Me.FG_AC.CellWidth / 21))
            Me.BtnSearch.Top = CInt((Me.FG_AC.CellTop / 15) + Me.FG_AC.Top)
        End If
        If Me.FG_AC.Col = 4 And Me.FG_AC.Row > 0 Then

            Me.cmb_chek.Visible = True
            Me.cmb_chek.Width = FG_AC.CellWidth / 15
            Me.cmb_chek.Left = CInt(Me.FG_AC.Left + (Me.FG_AC.CellLeft / 15))
            Me.cmb_chek.Top = CInt((Me.FG_AC.CellTop / 14.5) + Me.FG_AC.Top)
        Else
            Me.cmb_chek.Visible = False
        End If
        If Me.FG_AC.Col = 7 And Me.FG_AC.Row > 0 Then
            Me.cmb_list.Visible = True
            Me.cmb_list.Width = FG_AC.CellWidth / 15
            Me.cmb_list.Left = CInt(Me.FG_AC.Left + (Me.FG_AC.CellLeft / 15))
            Me.cmb_list.Top = CInt((Me.FG_AC.CellTop / 14.5) + Me.FG_AC.Top)
        Else
            Me.cmb_list.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Works like the FG_AC_Book double-click: it confirms, then removes the row from the grid, and
    ''' nothing is written to the database here.
    ''' </summary>
    Private Sub FG_AC_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC.RemoveItem()
        End If

    End Sub

    ''' <summary>
    ''' Updates only which columns are editable; the overlay controls are moved only by a click.
    ''' </summary>
    Private Sub FG_AC_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub
    ''' <summary>
    ''' Appends a blank row at the end of FG_AC.
    ''' </summary>
    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub

End Class
