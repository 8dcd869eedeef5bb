' Handles the period options and the supplier choice for this flow report. Picking a quarter,
' half-year or whole year fills dpFromDate and dpToDate within the year of AllUser.MWorkSetting,
' and Enable_Search_Data leaves only the chosen option's inputs usable. Supplier choice runs
' through three grids: FG1's ticks feed FG_SEARCH, FG_SEARCH feeds FG2 through Load_SUB_CUS, and
' FG2's ticks become a name clause and then customer-ID filters. ch_cmb, shared by the handlers,
' records whether an all box lost its tick because of one row.
Imports ADODB
''' <summary>
''' The office or supplier ticks (FG1, FG2, FG_SEARCH) and period handlers, written as its sibling
''' FrmRpt_flows_kong has them.
''' </summary>
Partial Public Class FrmRpt_flows_aom
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses a quarter of DateTimePicker1's year, which is first reset to AllUser.MWorkSetting.
    ''' Cmbgrp index 0, 1, 2 or 3 starts it on 1 January, April, July or October, and it ends three
    ''' months on, less a day. Index 3 in 2024 gives 01/10/2024 to 31/12/2024. Other indexes change
    ''' neither picker.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Enable_Search_Data()
        ' Defaulting an empty combo to index 0 raises Cmbgrp_SelectedIndexChanged. That runs this
        ' handler through once before the current call resumes.
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        DateTimePicker1.Value = AllUser.MWorkSetting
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
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Index 0 of Cmb6month gives 1 January to 30 June of DT6month's year, reset to
    ''' AllUser.MWorkSetting. Every other index gives 1 July to 31 December.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Enable_Search_Data()
        DT6month.Value = AllUser.MWorkSetting
        If Cmb6month.Text = "" Then Cmb6month.SelectedIndex = 0
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, (CDate("01/07/" & Year(DT6month.Value)))))
        End If

        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")

    End Sub

    ''' <summary>
    ''' The range covers DT_year1's calendar year after it is reset to AllUser.MWorkSetting. The
    ''' caption reads the year back from dpFromDate.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Enable_Search_Data()
        DT_year1.Value = AllUser.MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    ''' <summary>
    ''' Options are tested in the order free range, month, quarter, half-year, year, and the first
    ''' checked one sets all eleven inputs, enabling only its own. dpFromDate and dpToDate are typed
    ''' in only under the free range; otherwise code fills them. When no option is checked, no input
    ''' changes.
    ''' </summary>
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

    ''' <summary>
    ''' Delegates to the OptGrp handler, which also resets DateTimePicker1 to AllUser.MWorkSetting,
    ''' so each combo change recomputes the quarter in that year.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        OptGrp_CheckedChanged(sender, e)
    End Sub

    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        DT6month_ValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' GroupBox2 and GroupBox3 are disabled for all suppliers and enabled for a choice by supplier.
    ''' rdo_By_Cus_CheckedChanged calls this too, so both buttons share one rule.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        If rdo_All_Cus.Checked = True Then
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
        ElseIf rdo_By_Cus.Checked = True Then
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Fills FG1 from AP_Suppliers, ordered by Supp_id, with every tick cell starting at "0". Since
    ''' sa and Sql2 come after where 1=1, each is either empty or opens with a joining keyword such
    ''' as AND. FG2 is cleared here. An empty result leaves one blank FG1 row.
    ''' </summary>
    Private Sub Load_Main_CUS()
        rs = New ADODB.Recordset
        FG1.ColDataType(0) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG2.ColDataType(0) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG2.Rows = 0
        FG2.FormatString = "    |<                          "
        FG1.FormatString = "    |<                          "

        FG1.Rows = 0
        With rs
            MDConnection.LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers where 1=1 " & sa & " " & Sql2 & " ORDER BY Supp_id", rs)
            If .RecordCount > 0 Then
                While Not .EOF
                    FG1.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString())

                    .MoveNext()
                End While
            Else
                FG1.Rows = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds FG_SEARCH from the ticked FG1 rows as index and name. An unticked row sets ch_cmb
    ''' to 1 and clears cmbMain_Cus_all. If that box had a tick, its handler fires at that point,
    ''' seeing only part of FG_SEARCH, and leaves the other ticks alone. Once the loop ends,
    ''' Load_SUB_CUS rebuilds FG2 from the full list, Check_ALL_CUS reapplies CheckBox1 and the name
    ''' clause is rebuilt.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim RowIndex As Integer = 0
        FG_SEARCH.Rows = 0
        While RowIndex <> FG1.Rows
            If FG1.TextMatrix(RowIndex, 0) <> "0" Then
                FG_SEARCH.AddItem(RowIndex & vbTab & FG1.TextMatrix(RowIndex, 1))
            ElseIf FG1.TextMatrix(RowIndex, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            RowIndex = RowIndex + 1
        End While
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Mouse counterpart of FG1_KeyUpEvent, with identical steps.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim RowIndex As Integer = 0
        FG_SEARCH.Rows = 0
        While RowIndex <> FG1.Rows
            If FG1.TextMatrix(RowIndex, 0) <> "0" Then
                FG_SEARCH.AddItem(RowIndex & vbTab & FG1.TextMatrix(RowIndex, 1))
            ElseIf FG1.TextMatrix(RowIndex, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            RowIndex = RowIndex + 1
        End While
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Editing is allowed in the tick column only.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub

    ''' <summary>
    ''' A tick on the box marks every FG1 row, copies them all into FG_SEARCH and sets ch_cmb to 0.
    ''' Losing the tick with ch_cmb 0 clears every FG1 tick and empties FG_SEARCH, since the copy
    ''' test never passes after a 0 is written. With ch_cmb 1, ticks and FG_SEARCH stay.
    ''' Load_SUB_CUS runs in all cases.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim RowIndex As Integer = 0
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            While RowIndex <> FG1.Rows
                FG1.TextMatrix(RowIndex, 0) = "1"
                If FG1.TextMatrix(RowIndex, 0) <> "0" Then FG_SEARCH.AddItem(RowIndex & vbTab & FG1.TextMatrix(RowIndex, 1))
                RowIndex = RowIndex + 1
            End While
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            If ch_cmb = 0 Then
                RowIndex = 0
                FG_SEARCH.Rows = 0
                While RowIndex <> FG1.Rows
                    FG1.TextMatrix(RowIndex, 0) = "0"
                    If FG1.TextMatrix(RowIndex, 0) <> "0" Then FG_SEARCH.AddItem(RowIndex & vbTab & FG1.TextMatrix(RowIndex, 1))
                    RowIndex = RowIndex + 1
                End While
            Else
                ch_cmb = 1
            End If
        End If
        Load_SUB_CUS()
    End Sub

    ''' <summary>
    ''' Every name in FG_SEARCH is queried again by exact match, with quotes doubled, and each
    ''' matching supplier row is added to FG2 with tick "0". A name with no match adds one blank row
    ''' only while FG2 has none. No FG_SEARCH rows means FG2 ends with no rows.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        FG2.Rows = 0
        Dim RowIndex1 As Integer = 0
        While RowIndex1 <> FG_SEARCH.Rows
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(RowIndex1, 1), "'", "''") & "'"
            With rs
                MDConnection.LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    While Not .EOF
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString())
                        .MoveNext()
                    End While
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1
                End If
            End With

            RowIndex1 = RowIndex1 + 1
        End While
    End Sub

    ''' <summary>
    ''' Rebuilds txtSearch_cus_name from the ticked FG2 rows: the first opens with WHERE and each
    ''' later one adds OR. Ticked A then B gives WHERE AP_Suppliers.Supp_nmL=N'A' OR
    ''' AP_Suppliers.Supp_nmL=N'B'. With nothing ticked, the clause is empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim RowIndex As Integer = 0
        Dim Cunt As Integer = 1
        txtSearch_cus_name.Text = ""
        While RowIndex <> FG2.Rows
            If FG2.TextMatrix(RowIndex, 0) <> "0" Then
                If Cunt = 0 Then
                    txtSearch_cus_name.Text &= "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(RowIndex, 1), "'", "''") & "'   "
                ElseIf Cunt = 1 Then
                    txtSearch_cus_name.Text &= "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(RowIndex, 1), "'", "''") & "' "
                    Cunt = 0
                End If
            Else
                ' After a single-row edit, an unticked row clears CheckBox1. Its CheckedChanged
                ' handler keeps the ticks, rebuilds this clause in full and runs the ID search.
                ' This call then leaves so it adds nothing to that text.
                If ch_cmb = 1 And CheckBox1.Checked Then CheckBox1.Checked = False : Exit Sub
            End If
            RowIndex = RowIndex + 1
        End While

    End Sub

    ''' <summary>
    ''' For each ticked FG2 row, runs the join of AP_Airline_Bill to AP_Suppliers filtered by the
    ''' name clause, and appends every Cus_ID to txtcus_ID and TextBox1. The first ID opens them
    ''' with AND and with WHERE dbo.AP_Airline_plaid.Cus_ID, and later IDs add OR. IDs A then B give
    ''' WHERE dbo.AP_Airline_plaid.Cus_ID=N'A' OR dbo.AP_Airline_plaid.Cus_ID=N'B'. If no row is
    ''' ticked, both stay empty.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Dim Cunt As Integer = 1
        Dim RowIndex As Integer = 0
        While RowIndex <> FG2.Rows
            If FG2.TextMatrix(RowIndex, 0) <> "0" Then
                With rs
                    MDConnection.LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN " & _
                        " dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        While Not .EOF
                            If Cunt = 0 Then
                                txtcus_ID.Text &= "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "

                                TextBox1.Text &= " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "

                            ElseIf Cunt = 1 Then
                                txtcus_ID.Text &= "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "

                                TextBox1.Text &= " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                                Cunt = 0
                            End If
                            .MoveNext()
                        End While
                    End If
                End With

            End If
            RowIndex = RowIndex + 1
        End While
    End Sub

    ''' <summary>
    ''' A single-row edit sets ch_cmb to 1, so a resulting CheckBox1 uncheck keeps the other ticks.
    ''' The name clause is built before the ID search that reads it.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' A tick on CheckBox1 sets every FG2 tick to 1 and ch_cmb to 0. Losing the tick clears them
    ''' only when ch_cmb is 0, which is the user's own uncheck. With ch_cmb 1, a single row caused
    ''' it and the ticks remain.
    ''' </summary>
    Private Sub Check_ALL_CUS()
        Dim RowIndex1 As Integer = 0
        If CheckBox1.Checked = True Then
            While RowIndex1 <> FG2.Rows
                FG2.TextMatrix(RowIndex1, 0) = "1"
                RowIndex1 = RowIndex1 + 1
            End While
            ch_cmb = 0
        ElseIf CheckBox1.Checked = False Then
            If ch_cmb = 0 Then
                RowIndex1 = 0
                While RowIndex1 <> FG2.Rows
                    FG2.TextMatrix(RowIndex1, 0) = "0"
                    RowIndex1 = RowIndex1 + 1
                End While
            Else
                ch_cmb = 1
            End If

        End If
    End Sub

    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange
    End Sub

    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        rdo_All_Cus_CheckedChanged(sender, e)
    End Sub
End Class
