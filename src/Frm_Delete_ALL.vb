''' <summary>
''' A dialog that bulk-deletes accounting rows in a chosen date range, optionally for one office,
''' and then logs the action to AP_History. Loading fills the office list and sets every date picker
''' from MWorkSetting. The During, Month and Year options, through Emable_Date, choose which pickers
''' can be edited. The month and year handlers rewrite dpFromDate and dpToDate to that period's
''' bounds. BtnDel reads those two dates, the selected data option and txt_Component_id, which the
''' office combo's handler fills.
''' </summary>
Public Class Frm_Delete_ALL

    Private Sub Frm_Delete_ALL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dpFromDate.Value = MWorkSetting
        dpToDate.Value = MWorkSetting
        dpMonth.Value = MWorkSetting
        DT_year1.Value = MWorkSetting
        ' The range pickers are set before this line because a change to dpMonth rewrites both
        ' range dates to its month bounds; checking During afterwards lets its handler reset them
        ' to MWorkSetting.
        OptDuring.Checked = True
        OptGL.Checked = True

        Dim sql As String
        Dim rs As New ADODB.Recordset
        sql = "select off_id,off_nm from AP_Office  where 1=1    order by off_id "
        LoadRs(sql, rs)
        If rs.RecordCount > 0 Then
            Cmb_Component.Items.Clear()
            Cmb_Component.Items.Add("ທັງໝົດ")
            While Not rs.EOF
                ' Each entry pads the id to 11 characters before the name, so later lookups can
                ' cut the id from the front. The entry added before the loop sits at index 0 and
                ' means no office filter.
                Cmb_Component.Items.Add(Trim(rs.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(rs.Fields("off_id").Value.ToString))) & " " & Trim(rs.Fields("off_nm").Value.ToString))
                rs.MoveNext()
            End While
            Cmb_Component.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Exactly one group of pickers is enabled for whichever period option is checked; if none of
    ''' the three is checked, the enabled states stay as they were.
    ''' </summary>
    Private Sub Emable_Date()
        If OptDuring.Checked Then
            dpFromDate.Enabled = True
            dpToDate.Enabled = True
            dpMonth.Enabled = False
            DT_year1.Enabled = False
        ElseIf OptMonth.Checked Then
            dpFromDate.Enabled = False
            dpToDate.Enabled = False
            dpMonth.Enabled = True
            DT_year1.Enabled = False

        ElseIf OptYear.Checked Then
            dpFromDate.Enabled = False
            dpToDate.Enabled = False
            dpMonth.Enabled = False
            DT_year1.Enabled = True

        End If
    End Sub

    Private Sub OptDuring_CheckedChanged(sender As Object, e As EventArgs) Handles OptDuring.CheckedChanged
        Emable_Date()
        dpFromDate.Value = MWorkSetting
        dpToDate.Value = MWorkSetting

    End Sub

    Private Sub OptMonth_CheckedChanged(sender As Object, e As EventArgs) Handles OptMonth.CheckedChanged
        Emable_Date()
        dpMonth.Value = CDate("01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
        ' DateDiff of a value with itself is 0, so one month is added to the first of the month
        ' and one day is taken off, giving the month's last day; for example, 15 March gives From
        ' 1 March and To 31 March.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", dpMonth.Value, dpMonth.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(dpMonth.Value) & "/" & Year(dpMonth.Value))))
    End Sub

    Private Sub OptYear_CheckedChanged(sender As Object, e As EventArgs) Handles OptYear.CheckedChanged
        Emable_Date()
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        ' 1 January plus 12 months, minus one day, gives 31 December of the picked year.
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))

    End Sub

    Private Sub dpMonth_ValueChanged(sender As Object, e As EventArgs) Handles dpMonth.ValueChanged
        dpMonth.Value = CDate("01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", dpMonth.Value, dpMonth.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(dpMonth.Value) & "/" & Year(dpMonth.Value))))
    End Sub

    Private Sub DT_year1_ValueChanged(sender As Object, e As EventArgs) Handles DT_year1.ValueChanged
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
    End Sub

    Private Sub BtnDel_Click(sender As Object, e As EventArgs) Handles BtnDel.Click
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບທັງໝົດແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim strSQL As String
            Dim strComp As String
            ' At index 0 the filter stays empty, so rows for every office in the range are
            ' deleted.
            If Cmb_Component.SelectedIndex = 0 Then
                strComp = ""
            Else
                ' Taking as many leading characters of com_id as the id has and bounding them
                ' above and below by the id is a prefix match; for example, id 01 selects com_id
                ' 0105.
                strComp = "  and  left(com_id,'" & Len(txt_Component_id.Text) & "')>='" & Replace(txt_Component_id.Text, "'", "''") & "' and  left(com_id,'" & Len(txt_Component_id.Text) & "')<='" & Replace(txt_Component_id.Text, "'", "''") & "'    "
            End If

            If OptGL.Checked Then
                ' General-ledger deletion clears three tables with the same range and office
                ' filter, and nothing groups them into one transaction.
                Conn.Execute("Delete From AP_ACC_Gen Where date_work between '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & strComp & "  ")
                Conn.Execute("Delete From AP_ACC_Gen_Item Where date_work between '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & strComp & "  ")
                Conn.Execute("Delete From gen_jn Where   date_work between '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & strComp & " ")
            ElseIf OptAj.Checked Then
                Conn.Execute("Delete From AP_ACC_Adjust Where date_work between '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'   " & strComp & "  ")
                Conn.Execute("Delete From AP_ACC_Adjust_Item Where date_work between '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & strComp & "  ")
            ElseIf Optopen.Checked Then
                Conn.Execute("Delete From Opening Where date_work between '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & strComp & " ")
            Else
                ' Any option other than GL, adjustment or opening falls to budget data, which is
                ' filtered on its DT_Year1 column rather than date_work.
                Conn.Execute("Delete From AP_Budget Where DT_Year1 between '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & strComp & "  ")
            End If

            ' One history row is written whichever data option was deleted, taking the user and
            ' department from the login form's fields.
            strSQL = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to,LastUser, pcName)  " & _
                "VALUES(N'', Getdate(),  N'ລຶບຂໍ້ມູນທັງໝົດ' , N'" & Replace(FrmLogin.txtUserID.Text, "'", "''") & "', N'" & Replace(FrmLogin.txtdp.Text, "'", "''") & "', N'" & Replace(FrmLogin.Cmb_Depart.Text, "'", "''") & "', N'" & Replace(MUserName, "'", "''") & "', '" & Replace(COMPUTER_NM, "'", "''") & "')"

            Conn.Execute(strSQL)
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Cmb_Component_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Component.SelectedIndexChanged
        ' Only a real office entry looks the office up again and copies its trimmed id into
        ' txt_Component_id, which BtnDel uses as the filter; picking index 0 clears the id.
        If Cmb_Component.SelectedIndex > 0 Then
            Dim Str As String
            Dim strSQL As String


            Str = Trim(Cmb_Component.Text)
            ' The first 11 columns hold the id and its padding, as built at load, so the office
            ' is found by its id.
            strSQL = "Select * From AP_Office Where off_id=N'" & Replace(Trim(Strings.Left(Str, 11)), "'", "''") & "'   "
            LoadRs(strSQL, RSC)
            If RSC.RecordCount > 0 Then
                txt_Component_id.Text = Trim(RSC.Fields("off_id").Value)
            End If
        Else
            txt_Component_id.Text = ""
        End If
    End Sub


End Class
