Imports ADODB
''' <summary>
''' The office and supplier ticks (FG1, FG2, FG_SEARCH) and the period pickers this form lacked, as its sibling FrmRpt_BLS has them.
''' </summary>
Partial Public Class FrmRpt_flows_aom
    Inherits System.Windows.Forms.Form

    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Call Enable_Search_Data()
        ' Setting SelectedIndex raises Cmbgrp_SelectedIndexChanged, which computes the same dates
        ' again.
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        DateTimePicker1.Value = MWorkSetting

        ' Indexes 0 to 3 are quarters starting January, April, July and October. The end is start
        ' plus 3 months minus a day, e.g. 01/04/2024 to 30/06/2024. Any other index leaves the
        ' dates unchanged.
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value)))))
        Else
            If Cmbgrp.SelectedIndex = 1 Then
                dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
                dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value)))))
            Else
                If Cmbgrp.SelectedIndex = 2 Then
                    dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
                    dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value)))))
                Else
                    If Cmbgrp.SelectedIndex = 3 Then
                        dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
                        dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value)))))
                    End If
                End If
            End If
        End If
        Me.txtNo_id.Text = " ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")

    End Sub

    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Call Enable_Search_Data()
        Me.DT6month.Value = MWorkSetting
        ' Setting SelectedIndex here also raises Cmb6month_SelectedIndexChanged.
        If Cmb6month.Text = "" Then Cmb6month.SelectedIndex = 0
        ' Index 0 is January to June. Any other index is July to December, e.g. 01/07/2024 to
        ' 31/12/2024.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value)))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(Me.DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value)))))
        End If
        Me.txtNo_id.Text = " 6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")

    End Sub

    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Call Enable_Search_Data()
        Me.DT_year1.Value = MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        ' 01/01/2024 plus 12 months minus one day gives 31/12/2024.
        dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value)))))
        Me.txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)

    End Sub

    Private Sub Enable_Search_Data()
        If OptDuring.Checked = True Then
            dpFromDate.Enabled = True
            dpToDate.Enabled = True
            dpMonth.Enabled = False
            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = False
            DT_year2.Enabled = False

        ElseIf OptMonth.Checked = True Then
            dpMonth.Enabled = True
            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = False
            DT_year2.Enabled = False
            dpFromDate.Enabled = False
            dpToDate.Enabled = False

        ElseIf OptGrp.Checked = True Then
            dpMonth.Enabled = False
            Cmbgrp.Enabled = True
            DateTimePicker1.Enabled = True
            DateTimePicker2.Enabled = True
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = False
            DT_year2.Enabled = False
            dpFromDate.Enabled = False
            dpToDate.Enabled = False

        ElseIf Opt6month.Checked = True Then
            dpMonth.Enabled = False
            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = True
            DT6month.Enabled = True
            DT6month2.Enabled = True
            DT_year1.Enabled = False
            DT_year2.Enabled = False
            dpFromDate.Enabled = False
            dpToDate.Enabled = False

        ElseIf OptYear.Checked = True Then
            dpMonth.Enabled = False
            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = True
            DT_year2.Enabled = True
            dpFromDate.Enabled = False
            dpToDate.Enabled = False
        End If

    End Sub

    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Call Enable_Search_Data()
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        ' The year always comes from MWorkSetting, because the picker is reset on every change.
        DateTimePicker1.Value = MWorkSetting

        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value)))))
        Else
            If Cmbgrp.SelectedIndex = 1 Then
                dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
                dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value)))))
            Else
                If Cmbgrp.SelectedIndex = 2 Then
                    dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
                    dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value)))))
                Else
                    If Cmbgrp.SelectedIndex = 3 Then
                        dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
                        dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value)))))
                    End If
                End If
            End If
        End If
        Me.txtNo_id.Text = " ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub

    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value)))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value)))))
        End If
        Me.txtNo_id.Text = " 6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub cmbhistory_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        Dim i As Integer
        Dim j As Integer
        If Me.rdo_All_Cus.Checked = True Then
            ' Ticking "all" writes 1 into column 0 of every row and locks Panel2. Unticking writes
            ' 0 into every row and unlocks it.
            For i = 0 To Me.FG1.Rows - 1
                Me.FG1.set_TextMatrix(i, 0, 1)
            Next
            Me.Panel2.Enabled = False
        Else
            For j = 0 To Me.FG1.Rows - 1
                Me.FG1.set_TextMatrix(j, 0, 0)
            Next
            Me.Panel2.Enabled = True
        End If
    End Sub

    Private Sub Load_Main_CUS()
        ' Single quotes are doubled so the id can sit inside a SQL string literal.
        Dim Off_Id_Sql As String = Replace(Off_Id, "'", "''")
        ' Office "00" lists every office with a two-character id except itself.
        If Off_Id = "00" Then
            Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & Off_Id_Sql & "'  "
        Else
            ' For ids of length 6, 8 or 10, the >= and <= on the same prefix act as an equality.
            ' Every office whose id starts with Off_Id matches, at any depth, including the user's
            ' own office. Example: "123456" matches "123456" and "12345601".
            If Len(Off_Id) = 6 Or Len(Off_Id) = 8 Or Len(Off_Id) = 10 Then
                Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Off_Id_Sql & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id_Sql & "'       "
            Else
                ' For other lengths the match also drops the user's own office and keeps only ids
                ' exactly two characters longer, one level down. Example: "1234" matches "123401"
                ' but not "12340101".
                Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Off_Id_Sql & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id_Sql & "'" & "  and  AP_Office.off_id <>'" & Off_Id_Sql & "' " & "  and  len(AP_Office.off_id)='" & Len(Off_Id) + 2 & "'  "
            End If
        End If
        Call ConnectDB()
        Dim rsOffice As ADODB.Recordset
        rs = New ADODB.RecordsetClass
        ' Column 0 is boolean so the grid shows it as a checkbox.
        Me.FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        Me.FG1.FormatString = "    |<" & "              " & "|<" & "                          "
        ' Rows is cleared before AddItem, so a reload never keeps old offices.
        Me.FG1.Rows = 0
        rsOffice = rs
        Call LoadRs("SELECT   off_id,off_nm  FROM   AP_Office where 1=1  " & Office_code & "  ORDER BY off_id", rs)
        If rsOffice.RecordCount > 0 Then
            Do While Not rsOffice.EOF
                ' Every office starts unticked. The columns are tick, id and name.
                Me.FG1.AddItem("0" & vbTab & rsOffice.Fields("off_id").Value.ToString & vbTab & rsOffice.Fields("off_nm").Value.ToString)
                rsOffice.MoveNext()
            Loop
        Else
            ' An empty result leaves one blank row rather than none.
            Me.FG1.Rows = 1
        End If

        rsOffice = Nothing
    End Sub

    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim i As Integer
        i = 0
        Me.FG_SEARCH.Rows = 0
        Do While i <> Me.FG1.Rows
            ' Any value other than "0" counts as ticked. FG_SEARCH gets the grid row index and the
            ' office id.
            If Me.FG1.get_TextMatrix(i, 0) <> "0" Then
                Me.FG_SEARCH.AddItem(i & vbTab & Me.FG1.get_TextMatrix(i, 1))
            ElseIf Me.FG1.get_TextMatrix(i, 0) = "0" Then
                ' One unticked row is enough to clear the "all" checkbox. ch_cmb is set first, so
                ' it already holds 1 when that checkbox raises CheckedChanged.
                ch_cmb = 1
                Me.cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        Loop
        ' These run only after FG_SEARCH has been rebuilt from the current ticks.
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim i As Integer
        i = 0
        Me.FG_SEARCH.Rows = 0
        Do While i <> Me.FG1.Rows
            If Me.FG1.get_TextMatrix(i, 0) <> "0" Then
                Me.FG_SEARCH.AddItem(i & vbTab & Me.FG1.get_TextMatrix(i, 1))

            ElseIf Me.FG1.get_TextMatrix(i, 0) = "0" Then
                ch_cmb = 1
                Me.cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        Loop

        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If Me.FG1.Col = 0 Then
            Me.FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            If Me.FG1.Col <> 0 Then
                Me.FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
            End If
        End If
    End Sub

    Private Sub cmbMain_Cus_all_CheckedChanged(sender As Object, e As EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            Do While Not i = FG1.Rows
                FG1.TextMatrix(i, 0) = "1"
                ' The cell was just set to "1", so every FG1 row is copied. FG_SEARCH holds the
                ' FG1 row index in column 0 and the name in column 1.
                If FG1.TextMatrix(i, 0) <> "0" Then
                    FG_SEARCH.AddItem(CStr(i) & vbTab & FG1.TextMatrix(i, 1))
                End If
                i = i + 1
            Loop
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            If ch_cmb = 0 Then
                i = 0
                FG_SEARCH.Rows = 0
                Do While Not i = FG1.Rows
                    FG1.TextMatrix(i, 0) = "0"
                    ' The cell was just set to "0", so nothing is copied and FG_SEARCH stays
                    ' empty.
                    If FG1.TextMatrix(i, 0) <> "0" Then
                        FG_SEARCH.AddItem(CStr(i) & vbTab & FG1.TextMatrix(i, 1))
                    End If
                    i = i + 1
                Loop
            Else
                ch_cmb = 1
            End If
        End If
        Load_SUB_CUS()
    End Sub

    Private Sub Load_SUB_CUS()

        Dim i As Integer
        rs = New ADODB.Recordset
        FG2.Rows = 0
        For i = 0 To FG_SEARCH.Rows - 1
            ' Quotes are doubled so a name such as O'Neil stays inside the N'...' Unicode literal
            ' as O''Neil.
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(i, 1), "'", "''") & "'"
            Call LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
            If rs.RecordCount > 0 Then
                Do Until rs.EOF

                    FG2.AddItem("0" & vbTab & rs.Fields("Supp_nmL").Value.ToString)

                    rs.MoveNext()
                Loop
            Else
                FG2.Rows = 1
            End If
        Next
    End Sub

    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim i As Integer
        Dim Number_row As Integer = 1
        i = 0
        txtSearch_cus_name.Text = ""

        ' The first ticked row opens with WHERE and later ones add OR. Ticking A and B gives
        ' "WHERE ...=N'A' OR ...=N'B'". With no ticks the text stays empty.
        Do While Not i = FG2.Rows
            If FG2.TextMatrix(i, 0) <> "0" Then
                If Number_row = 0 Then

                    txtSearch_cus_name.Text &= "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "'   "
                ElseIf Number_row = 1 Then
                    txtSearch_cus_name.Text &= "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "' "
                    Number_row = 0
                End If
            Else
                ' After a tick-all, unticking one row clears CheckBox1. Because ch_cmb is already
                ' 1, Check_ALL_CUS then leaves the remaining ticks in place.
                If ch_cmb = 1 Then
                    CheckBox1.Checked = False
                End If
            End If
            i = i + 1
        Loop
    End Sub

    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        Dim i, Number_row As Integer
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Number_row = 1
        For i = 0 To FG2.Rows - 1
            If FG2.TextMatrix(i, 0) <> "0" Then
                ' The query text does not depend on i, so it runs once for each ticked row and
                ' appends the same IDs each time.
                LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Customers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Customers.Cust_id  " & txtSearch_cus_name.Text & "  ", rs)
                If rs.RecordCount > 0 Then
                    Do Until rs.EOF
                        ' txtcus_ID opens with AND because it is appended after a date condition.
                        ' TextBox1 opens with WHERE because it stands alone. If the ticked
                        ' suppliers have no bills, both stay empty.
                        If Number_row = 0 Then
                            txtcus_ID.Text &= "  OR   Cus_ID=N'" & Replace(rs.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                            TextBox1.Text &= " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(rs.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                        ElseIf Number_row = 1 Then
                            txtcus_ID.Text &= "   AND    Cus_ID=N'" & Replace(rs.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                            TextBox1.Text &= " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(rs.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                            Number_row = 0
                        End If
                        rs.MoveNext()
                    Loop
                End If
            End If
        Next
    End Sub

    Private Sub FG2_KeyUpEvent(sender As Object, e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ' Must be set before the rebuild, because SET_SQL_SEARCH_CUS_NAME may untick CheckBox1,
        ' and its handler reads this flag.
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_MouseUpEvent(sender As Object, e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_SelChange(sender As Object, e As EventArgs) Handles FG2.SelChange
        ' Only the tick column can be edited, so names cannot be changed from the grid.
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' Ticks are applied first so the filter strings below are built from the new state.
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub Check_ALL_CUS()
        Dim i As Integer = 0
        If CheckBox1.Checked = True Then

            Do While Not i = FG2.Rows
                FG2.TextMatrix(i, 0) = "1"

                i = i + 1
            Loop
            ch_cmb = 0
        ElseIf CheckBox1.Checked = False Then
            If ch_cmb = 0 Then
                i = 0
                Do While Not i = FG2.Rows
                    FG2.TextMatrix(i, 0) = "0"
                    i = i + 1
                Loop
            Else
                ch_cmb = 1
            End If
        End If

    End Sub

    Private Sub FG_SEARCH_SelChange(sender As Object, e As EventArgs) Handles FG_SEARCH.SelChange

    End Sub

    Private Sub rdo_By_Cus_CheckedChanged(sender As Object, e As EventArgs) Handles rdo_By_Cus.CheckedChanged
        Dim l_search As Integer
        Dim search_2 As Integer
        ' All suppliers: every FG1 row is ticked and the supplier panel is locked. By supplier:
        ' every tick is cleared and the panel is opened.
        If rdo_All_Cus.Checked = True Then
            For search_2 = 0 To FG1.Rows - 1 Step 1
                FG1.TextMatrix(search_2, 0) = 1
            Next
            Panel2.Enabled = False
        Else
            For l_search = 0 To FG1.Rows - 1 Step 1
                FG1.TextMatrix(l_search, 0) = 0

            Next
            Panel2.Enabled = True
        End If
    End Sub
End Class
