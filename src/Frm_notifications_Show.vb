' Edits and shows one notice from the Notifications table: its number, reference, date range and
' text, plus the branches (AP_Office rows ticked in FG1) it goes to, which are stored in
' Notifications_Item. On load, the form picks its layout from MD_FROM. It then either fills the
' fields for SaleID or clears them for a new notice, and Button9 numbers, saves and logs the
' result. A second panel (Panel4) edits the BLS statements in FG_AC_Book and the lines of the
' selected statement in FG_AC; each save button deletes the stored rows and inserts the grid rows
' again. Tick events on FG1 and FG2 build SQL filter text in hidden text boxes through a fixed
' chain: FG_SEARCH, then FG2, then txtSearch_cus_name, then txtcus_ID and TextBox1.
Imports CrystalDecisions.CrystalReports.Engine
Imports Excel = Microsoft.Office.Interop.Excel
Public Class Frm_notifications_Show
    Public RSC As ADODB.Recordset = New ADODB.Recordset
    Dim itemfgacc As Boolean
    ''' <summary>
    ''' Form-wide recordset that most loaders pass to LoadRs; several methods assign a new Recordset
    ''' to it before querying, so a caller reading it must finish before calling another loader.
    ''' </summary>
    Dim rs As ADODB.Recordset = New ADODB.Recordset
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa As String
    Dim sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    ''' <summary>
    ''' Shared by the FG1/FG2 tick handlers and the two select-all boxes. A value of 1 means a
    ''' single row was just unticked, so clearing a select-all box must keep the other ticks. A
    ''' value of 0 means a select-all box set the state, so unchecking it clears every row.
    ''' </summary>
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    Dim MdStartDate As Date
    Dim MdToDate As Date

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' CloseFrom runs before the form closes, while its controls still exist.
        Call CloseFrom()
        Me.Close()
    End Sub
    Private Sub ADD_Header()

        Call UPDATE_Edit_Header()
    End Sub
    Private Sub loaddate()

    End Sub
    Private Sub Inst()

    End Sub
    ''' <summary>
    ''' The Ck flag on every office is reset to 0 first, so marks from an earlier run do not
    ''' survive; only then are offices under each ticked FG1 row marked with 1.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call ADD_Header()
        Call RateSetting()
        Conn.Execute("UPDATE AP_Office Set Ck=0")

        For k = 0 To FG1.Rows - 1
            If FG1.get_TextMatrix(k, 0) <> "0" Then

                ' The left() of off_id, cut to the length of the ticked code, must equal that
                ' code. The id must also be 6 or 8 characters long. Example: ticked code "01"
                ' marks "010203" and "01020304" but not "01" itself, whose length is 2.
                Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.get_TextMatrix(k, 1)) & "')>='" & Apostrophe(FG1.get_TextMatrix(k, 1)) & "' and  left(AP_Office.off_id,'" & Len(FG1.get_TextMatrix(k, 1)) & "')<='" & Apostrophe(FG1.get_TextMatrix(k, 1)) & "' and  (len(AP_Office.off_id)=6 or len(AP_Office.off_id)=8)   "

                Dim B As String = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " & Office_code & ""
                Conn.Execute(B)
            End If
        Next

        ' Afterwards Sql holds a filter that matches only the offices marked by the loop above.
        Sql = "and AP_Office.ck='1'   "

        S_code = ""
        Open_code = ""
    End Sub
    Private Sub Load_insert_Cmbgrp()

    End Sub
    Private Sub Load_insert_year()

    End Sub
    Private Sub Barrance()

    End Sub
    Private Sub SUM_OPENSUPP()

    End Sub
    Private Sub Load_BILL_ID()

        ' A fresh recordset is assigned before the loader, which fills FG_AC_Book from it.
        rs = New ADODB.Recordset
        Call Load_BILL_Plaid_date_Plaid()
    End Sub
    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Rows = 1 keeps only the header row, so each call rebuilds the list instead of appending
        ' to it.
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
            "  FROM         dbo.AP_Airline_plaid INNER JOIN " & _
            "   dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' Column 0 takes the record's AbsolutePosition as a running number, starting
                    ' at 1. Date_plaid is passed to CDate, so it must hold a date value.
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same query and grid layout as Load_BILL_Plaid_date_Plaid, but rs is not replaced first, so
    ''' LoadRs gets whatever Recordset object rs already holds.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
            "  FROM         dbo.AP_Airline_plaid INNER JOIN " & _
            "   dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub
    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub

    Private Sub FrmRpt_Budget_Load( _
     ByVal sender As System.Object, _
     ByVal e As System.EventArgs) _
     Handles MyBase.Load
        ' Language and control texts are applied before any data is loaded into the controls.
        Call Loadlang()
        Call SetControlText(Me)
        Call ChgChildForm()

        ' A Visitor account loses BtnEdit (the statement editor) and Button9 (saving the notice),
        ' so it can only read.
        If MD_STUSER = "Visitor" Then
            BtnEdit.Enabled = False
            Button9.Enabled = False
        End If
        ' Opened from the notices list (MD_FROM), the notice is written here: its text (moved
        ' beside its label, off the rows above and the branches), dates, reference, branches
        ' (FG1) and save show on top. Opened at sign-in, it stays a read-only view.
        If MD_FROM = "Frm_notifications_List" Then
            ' Cleared at once so the writable layout applies only to this opening; the next
            ' opening shows the read-only view unless a caller sets MD_FROM again.
            MD_FROM = ""
            txt_descrip.ReadOnly = False
            ' Left edge at 153 and top at 142; the width stops 7 pixels short of Panel2, and the
            ' bottom edge stays where it was. Example: Panel2.Left = 600 and an old Bottom of 400
            ' give a width of 440 and a height of 258.
            txt_descrip.SetBounds(153, 142, Panel2.Left - 160, txt_descrip.Bottom - 142)
            txt_descrip.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
            For Each c As Control In New Control() {Label19, Txt_Referno, Label21, txtFdate, txtTdate, Label3, Label5, Panel2, Button9}
                c.Visible = True
                c.BringToFront()
            Next
            ' The branch list must exist before LoadData_item, which ticks FG1 rows by matching
            ' off_id. Load_Main_CUS empties and refills FG1 with every tick at "0", so running it
            ' afterwards would wipe the stored selection.
            Call Load_Main_CUS()
            If EditActive = True Then Call LoadData_item()
        End If
        ' EditActive decides between filling the fields for SaleID and clearing them for a new
        ' entry.
        If EditActive = True Then
            Call LoadData()
        Else
            Call Addnew()
        End If
    End Sub
    ''' <summary>
    ''' Only the number, reference and text are cleared; the date pickers and FG1 ticks keep their
    ''' current values.
    ''' </summary>
    Private Sub Addnew()
        txtBill_no.Text = ""
        Txt_Referno.Text = ""
        txt_descrip.Text = ""

        ' With EditActive False, Button9 treats the next save as new and may generate a number
        ' through AutoNumber.
        EditActive = False
        Txt_Referno.Focus()
    End Sub
    Private Sub Load_Header()

    End Sub
    ''' <summary>
    ''' Looks up the notice whose certify equals the trimmed SaleID. With no match, the fields keep
    ''' whatever they held.
    ''' </summary>
    Public Sub LoadData()

        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT   certify,Referno,from_date,to_date,descrip from Notifications where  certify = N'" & Apostrophe(Trim(SaleID)) & "'   ", rs)

            If .RecordCount > 0 Then

                txtBill_no.Text = .Fields("certify").Value.ToString
                Txt_Referno.Text = .Fields("Referno").Value.ToString
                ' The date goes through ToString and then CDate, so it is read back using the
                ' current culture's date format.
                txtFdate.Value = CDate(.Fields("from_date").Value.ToString)
                txtTdate.Value = CDate(.Fields("to_date").Value.ToString)
                txt_descrip.Text = .Fields("descrip").Value.ToString

            End If
        End With

    End Sub
    ''' <summary>
    ''' Ticks the FG1 rows whose off_id appears in Notifications_Item for SaleID. Each stored item
    ''' scans every FG1 row, so the work is rows times items.
    ''' </summary>
    Public Sub LoadData_item()
        ' If this changes the radio's state, rdo_By_Cus_CheckedChanged runs; with rdo_All_Cus off
        ' it clears every FG1 tick and enables Panel2, so only the stored branches end up ticked.
        rdo_By_Cus.Checked = True
        With rs
            Call LoadRs("SELECT  *  from   Notifications_Item   where  certify = '" & Apostrophe(Trim(SaleID)) & "'   order by  off_id ", rs)
            If .RecordCount > 0 Then

                Do While Not .EOF


                    For k = 0 To FG1.Rows - 1
                        If FG1.get_TextMatrix(k, 1) = .Fields("off_id").Value.ToString Then
                            ' Any value other than "0" in column 0 counts as ticked for Save_item
                            ' and Button3_Click.
                            FG1.set_TextMatrix(k, 0, 1)
                        Else

                        End If
                    Next
                    .MoveNext()
                Loop
            Else
                ' This branch sets FG_AC_Book, not FG1, so with no stored items FG1 stays as the
                ' radio handler left it.
                FG_AC_Book.Rows = 2
            End If
        End With

    End Sub
    ''' <summary>
    ''' Fills FG_AC with the lines of the statement in txtSF_id, ordered by SF_Iten_id. Columns 1 to
    ''' 8 are the same ones Button6_Click writes back, with kong and phk in 5 and 6.
    ''' </summary>
    Public Sub LoadData2()

        FG_AC.Rows = 1
        With rs
            Call LoadRs("SELECT  SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   BLS_Item where SF_id=N'" & Apostrophe(txtSF_id.Text) & "'  order by  SF_Iten_id ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_Iten_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString & vbTab & .Fields("SF_Iten_nm").Value.ToString & vbTab & .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString & vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' With no lines, Rows = 2 leaves one blank row below the header to type into.
                FG_AC.Rows = 2
            End If
        End With
    End Sub

    Private Sub UPDATE_Edit_Header()

    End Sub

    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub Enable_Search_Data()

    End Sub

    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub rdoCus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        If rdo_All_Cus.Checked = True Then

            For k = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(k, 0, 1)
            Next
            ' Every branch is ticked and Panel2 is disabled, so single branches cannot be changed
            ' while "all" is chosen; the else branch does the reverse.
            Panel2.Enabled = False
        Else
            For k = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(k, 0, 0)
            Next
            Panel2.Enabled = True
        End If

    End Sub

    Private Sub Load_Main_CUS()
        If AllUser.Off_Id = "00" Then
            ' Office_code ends up empty on both paths, so the query lists every AP_Office row.
            Office_code = ""
        Else
            Office_code = ""
        End If

        rs = New ADODB.Recordset

        ' Column 0 is a boolean tick column. Rows = 0 leaves FG1 without a header row, so its row
        ' 0 is data, which is why every FG1 loop starts at 0.
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG1.FormatString = "    |<              |<                          "
        FG1.Rows = 0

        With rs
            LoadRs("SELECT   off_id ,off_nm FROM   AP_Office where 1=1  " & Office_code & "  ORDER BY off_id", rs)

            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' Each office starts unticked ("0"), so any earlier ticks are lost when this
                    ' runs.
                    FG1.AddItem("0" & vbTab & .Fields("off_id").Value.ToString & vbTab & .Fields("off_nm").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' An empty office table still leaves one blank row.
                FG1.Rows = 1
            End If
        End With
    End Sub
    Private Sub FG1_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG1.ClickEvent

        ' Only the tick column can be edited; the office code and name stay read-only.
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub


    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        ' Rebuilds FG_SEARCH from scratch, one row (FG1 row index, off_id) per ticked office.
        Dim row As Integer = 0
        FG_SEARCH.Rows = 0
        Do While row <> FG1.Rows
            If FG1.get_TextMatrix(row, 0) <> "0" Then
                FG_SEARCH.AddItem(row & vbTab & FG1.get_TextMatrix(row, 1))
            ElseIf FG1.get_TextMatrix(row, 0) = "0" Then
                ' ch_cmb is set before the select-all box is cleared, so its CheckedChanged
                ' handler sees 1 and keeps the remaining ticks.
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False

            End If
            row = row + 1
        Loop
        ' The order matters: FG2 is rebuilt from FG_SEARCH, then ticked or left as is, and only
        ' then is the WHERE text built from its ticks.
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub


    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        ' Same as FG1_KeyUpEvent, so a mouse tick and a keyboard tick give the same grids and
        ' filter.
        Dim row As Integer = 0
        FG_SEARCH.Rows = 0
        Do While row <> FG1.Rows
            If FG1.get_TextMatrix(row, 0) <> "0" Then
                FG_SEARCH.AddItem(row & vbTab & FG1.get_TextMatrix(row, 1))
            ElseIf FG1.get_TextMatrix(row, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            row = row + 1
        Loop
        Call Load_SUB_CUS()
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG1_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        ' Checked: every FG1 row is ticked and copied into FG_SEARCH. Unchecked with ch_cmb 0:
        ' every row is cleared, and the copy test that follows never passes, so FG_SEARCH ends
        ' empty. Unchecked with ch_cmb 1: the ticks stay as they are.
        Dim i As Integer = 0
        If cmbMain_Cus_all.Checked = True Then

            FG_SEARCH.Rows = 0
            Do While i <> FG1.Rows
                FG1.set_TextMatrix(i, 0, "1")
                If FG1.get_TextMatrix(i, 0) <> "0" Then
                    FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                End If
                i = i + 1
            Loop
            ch_cmb = 0

        ElseIf cmbMain_Cus_all.Checked = False Then

            If ch_cmb = 0 Then
                i = 0
                FG_SEARCH.Rows = 0
                Do While i <> FG1.Rows
                    FG1.set_TextMatrix(i, 0, "0")
                    If FG1.get_TextMatrix(i, 0) <> "0" Then
                        FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                    End If
                    i = i + 1
                Loop

            Else
                ch_cmb = 1
            End If
        End If

        ' FG2 is rebuilt from whatever FG_SEARCH now holds.
        Call Load_SUB_CUS()

    End Sub
    ''' <summary>
    ''' For each FG_SEARCH row, adds an unticked FG2 row for every AP_Suppliers record whose
    ''' Supp_nmL equals that row's column 1.
    ''' </summary>
    Private Sub Load_SUB_CUS()

        rs = New ADODB.Recordset

        FG2.Rows = 0

        Dim row As Integer = 0
        Do While row <> FG_SEARCH.Rows
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Apostrophe(FG_SEARCH.get_TextMatrix(row, 1)) & "'"

            With rs
                LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    Do While Not .EOF
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    Loop
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1
                End If
            End With

            row = row + 1
        Loop
    End Sub

    ''' <summary>
    ''' Builds a WHERE clause in txtSearch_cus_name from the ticked FG2 rows: the first one opens
    ''' with WHERE and each later one adds OR. Example: ticked names A and C give "WHERE
    ''' AP_Suppliers.Supp_nmL=N'A' OR AP_Suppliers.Supp_nmL=N'C'". With none ticked, the text stays
    ''' empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim i As Integer = 0
        Dim row1 As Integer = 1
        txtSearch_cus_name.Text = ""
        Do While i <> FG2.Rows
            If FG2.get_TextMatrix(i, 0) <> "0" Then
                If row1 = 0 Then

                    txtSearch_cus_name.Text &= "    OR  AP_Suppliers.Supp_nmL=N'" & Apostrophe(FG2.get_TextMatrix(i, 1)) & "'   "

                ElseIf row1 = 1 Then

                    txtSearch_cus_name.Text &= "    WHERE   AP_Suppliers.Supp_nmL=N'" & Apostrophe(FG2.get_TextMatrix(i, 1)) & "' "
                    row1 = 0
                End If
            Else
                If ch_cmb = 1 And CheckBox1.Checked Then
                    ' Unchecking CheckBox1 here raises CheckBox1_CheckedChanged. Because ch_cmb is
                    ' 1, that handler keeps the ticks and rebuilds the clause in full, so this
                    ' outer call exits at once instead of finishing the loop.
                    CheckBox1.Checked = False : Exit Sub
                End If
            End If
            i = i + 1
        Loop

    End Sub
    ''' <summary>
    ''' Runs the supplier-to-bill join with the clause from SET_SQL_SEARCH_CUS_NAME for each ticked
    ''' FG2 row, then builds two ID filters. The first Cus_ID opens txtcus_ID with AND and TextBox1
    ''' with WHERE, and each later one adds OR. Example: IDs S1 and S2 give " AND Cus_ID=N'S1' OR
    ''' Cus_ID=N'S2'".
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()

        rs = New ADODB.Recordset
        ' Both filters are emptied first, so they always reflect only the current ticks.
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Dim rowcus_id As Integer = 1
        Dim row As Integer = 0
        Do While row <> FG2.Rows

            If FG2.get_TextMatrix(row, 0) <> "0" Then

                With rs
                    LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN " & _
                           " dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)

                    If .RecordCount > 0 Then
                        Do While Not .EOF
                            If rowcus_id = 0 Then
                                txtcus_ID.Text &= "  OR   Cus_ID=N'" & Apostrophe(.Fields("Cus_ID").Value.ToString) & "'  "
                                TextBox1.Text &= " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Apostrophe(.Fields("Cus_ID").Value.ToString) & "'  "
                            ElseIf rowcus_id = 1 Then
                                txtcus_ID.Text &= "   AND    Cus_ID=N'" & Apostrophe(.Fields("Cus_ID").Value.ToString) & "'  "
                                TextBox1.Text &= " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Apostrophe(.Fields("Cus_ID").Value.ToString) & "'  "
                                rowcus_id = 0
                            End If

                            .MoveNext()
                        Loop
                    End If
                End With


            End If
            row = row + 1
        Loop

    End Sub

    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent

        ' Set before rebuilding, so an unticked supplier while CheckBox1 is on turns CheckBox1 off
        ' without clearing the other ticks.
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent


        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()

    End Sub

    Private Sub FG2_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' The order matters: ticks are set first, the name clause is built from them, and the IDs
        ' are looked up with that clause.
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Does for FG2 what cmbMain_Cus_all_CheckedChanged does for FG1. Checked ticks every row and
    ''' resets ch_cmb; unchecked clears them only when ch_cmb is 0.
    ''' </summary>
    Private Sub Check_ALL_CUS()

        Dim i As Integer = 0
        If CheckBox1.Checked = True Then

            Do While i <> FG2.Rows
                FG2.set_TextMatrix(i, 0, "1")

                i = i + 1
            Loop
            ch_cmb = 0

        ElseIf CheckBox1.Checked = False Then
            If ch_cmb = 0 Then
                i = 0
                Do While i <> FG2.Rows
                    FG2.set_TextMatrix(i, 0, "0")
                    i = i + 1
                Loop

            Else
                ch_cmb = 1
            End If

        End If
    End Sub

    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange


    End Sub

    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged

        ' This also runs when the radio is unchecked, and clearing and re-enabling here mirrors
        ' rdo_All_Cus_CheckedChanged.
        If rdo_All_Cus.Checked = True Then
            For k = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(k, 0, 1)
            Next
            Panel2.Enabled = False
        Else
            For k = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(k, 0, 0)
            Next
            Panel2.Enabled = True
        End If

    End Sub

#Region " Report Show with  Year "
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SQLQUERY = "  "
        Call Inst()
        Call ADD_Header()

    End Sub
    ''' <summary>
    ''' Cross-joins every owing row with the info and header tables, so each owing row carries the
    ''' company details and signature fields.
    ''' </summary>
    Private Sub load_data_to_print_report()
        Dim sqlFilter As String = ""

        If rdo_All_Cus.Checked = True Then
            sqlFilter = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sqlFilter = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If

        rs = New ADODB.Recordset
        With rs
            ' The Real_ totals sum over the whole owing table by Plaid_Num. Real_Price adds
            ' Total_Price for Plaid_Num 0 or 1 to Last_Unplaid for Plaid_Num 5, and ISNULL turns a
            ' part with no rows into 0. Example: 100 and 40 give 140; with no Plaid_Num 5 rows,
            ' the result is 100. The other three totals have no ISNULL, so they come back NULL
            ' when no row matches.
            Call LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U, " & _
                "  dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U, " & _
                "  dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec, " & _
                "  dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K," & _
                "  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid," & _
               "  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no, " & _
                "  dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4," & _
                "Locate_Bill, " & _
                "   ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price," & _
                "(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid, " & _
                "  (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U " & _
                "  FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN " & _
                " dbo.AP_Airline_info  CROSS JOIN   " & _
                " dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Else
            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs the same query as load_data_to_print_report and gives the same message when it returns
    ''' nothing.
    ''' </summary>
    Private Sub load_data_to_Export_report()
        Dim sqlFilter As String = ""

        If rdo_All_Cus.Checked = True Then
            sqlFilter = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sqlFilter = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If

        rs = New ADODB.Recordset
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U, " & _
                "  dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U, " & _
                "  dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec, " & _
                "  dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K," & _
                "  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid," & _
               "  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no, " & _
                "  dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4," & _
                "Locate_Bill, " & _
                "   ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price," & _
                "(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid, " & _
                "  (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U " & _
                "  FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN " & _
                " dbo.AP_Airline_info  CROSS JOIN   " & _
                " dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Else
            End If
        End With
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)



    End Sub
#End Region

    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For k = 0 To FG1.Rows - 1
            ' -1 is the checked value of a boolean grid cell, so every FG1 row becomes ticked.
            FG1.set_TextMatrix(k, 0, -1)
        Next
    End Sub


    ''' <summary>
    ''' Runs on a mouse click in addition to rdo_All_Cus_CheckedChanged and ticks every FG1 row with
    ''' -1.
    ''' </summary>
    Private Sub rdo_All_Cus_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rdo_All_Cus.MouseClick

        For k = 0 To FG1.Rows - 1
            FG1.set_TextMatrix(k, 0, -1)
        Next

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DTgrpYR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub DT6month_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SQLQUERY = ""
        Call Inst()
        Call ADD_Header()
        Call Load_data_To_Report_ENG()
    End Sub


    Private Sub Load_data_To_Report_ENG()

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub dpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub


    Private Sub FG_AC_Book_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent

        ' Columns 1 to 4 (id, number, two names) are typed in directly; column 5 is filled through
        ' Cmb_Status.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

        ' Column 1 holds the statement id. LoadData2 reads it from txtSF_id and Button6_Click
        ' saves the lines under it.
        txtSF_id.Text = FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 1)

        ' Row 0 is the header, so the overlay appears only on data rows. Grid metrics are in
        ' twips, and dividing by 15 turns them into pixels. Example: a CellLeft of 1500 places the
        ' combo 100 pixels right of the grid's left edge.
        If (FG_AC_Book.Col = 5) And (FG_AC_Book.Row > 0) Then
            Cmb_Status.Visible = True
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = Me.FG_AC_Book.Left + FG_AC_Book.CellLeft / 15
            Cmb_Status.Top = FG_AC_Book.CellTop / 14.5 + Me.FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If
        Call LoadData2()

    End Sub
    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' The confirmation shows columns 1 and 2 joined. Yes removes the row from the grid only;
        ' the stored table changes on the next BtnSave, which rewrites BLS from the grid.
        AccCD = FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 2)
        Dim all As DialogResult
        all = MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If all = Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        Else
            Exit Sub
        End If
    End Sub

    Private Sub FG_AC_Book_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

        txtSF_id.Text = FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 1)

        ' Reloads FG_AC on every selection change, so moving between statements shows each one's
        ' lines.
        Call LoadData2()
    End Sub
    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Adds a blank row at the end for a new statement.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click

        ' Every BLS row is deleted first, so the SELECT below finds an empty table and each grid
        ' row from 1 onward is inserted; BLS_Item rows are not touched.
        Conn.Execute("DELETE FROM BLS  ")

        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim s1 As String
        Dim s As String
        With rs

            s1 = "Select * FROM BLS  "
            Call LoadRs(s1, rs)


            For row = 1 To FG_AC_Book.Rows - 1


                If .RecordCount = 0 Then
                    ' Grid columns 1 to 5 become SF_id, No, SF_nm, SF_nm_E and grp. Office, time,
                    ' user and machine name are filled from outside the grid.
                    s = "INSERT INTO BLS (SF_id,No,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm) " & _
                    " VALUES ( N'" & Apostrophe(FG_AC_Book.get_TextMatrix(row, 1)) & "', N'" & Apostrophe(FG_AC_Book.get_TextMatrix(row, 2)) & "', N'" & Apostrophe(FG_AC_Book.get_TextMatrix(row, 3)) & "', N'" & Apostrophe(FG_AC_Book.get_TextMatrix(row, 4)) & "', N'" & Apostrophe(FG_AC_Book.get_TextMatrix(row, 5)) & "', " & _
                    " N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                    Conn.Execute(s)

                Else

                End If
            Next
            rs.Close()
        End With
        MsgBox("Save complete!")
    End Sub
    Private Sub FG_AC_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        ' Columns 1 to 7 are editable; columns 2, 4 and 7 also get a helper control placed over
        ' the cell below.
        If (FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4) Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

        ' Hidden first, so the search button appears only while column 2 is the current column.
        BtnSearch.Visible = False

        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            BtnSearch.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15 + FG_AC.CellWidth / 21
            BtnSearch.Top = FG_AC.CellTop / 15 + Me.FG_AC.Top
        End If
        If (FG_AC.Col = 4) And (FG_AC.Row > 0) Then
            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / 15
            cmb_chek.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15
            cmb_chek.Top = FG_AC.CellTop / 14.5 + Me.FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If
        If (FG_AC.Col = 7) And (FG_AC.Row > 0) Then
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = Me.FG_AC.Left + FG_AC.CellLeft / 15
            cmb_list.Top = FG_AC.CellTop / 14.5 + Me.FG_AC.Top
        Else
            cmb_list.Visible = False
        End If
    End Sub
    Private Sub FG_AC_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        ' Yes removes the line from FG_AC only; the table changes when Button6_Click saves the
        ' statement's lines.
        AccCD = FG_AC.get_TextMatrix(FG_AC.Row, 1) & FG_AC.get_TextMatrix(FG_AC.Row, 2)
        Dim all As DialogResult
        all = MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If all = Windows.Forms.DialogResult.Yes Then
            FG_AC.RemoveItem()
        Else
            Exit Sub
        End If
    End Sub
    Private Sub FG_AC_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub
    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Adds a blank line for the current statement.
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub
    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Only the lines of the statement in txtSF_id are deleted, so the SELECT below finds none
        ' and every grid row from 1 onward is inserted under that SF_id.
        Conn.Execute("DELETE FROM BLS_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   ")
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim s1 As String
        Dim s As String
        With rs

            s1 = "Select * FROM BLS_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'   "
            Call LoadRs(s1, rs)


            For row = 1 To FG_AC.Rows - 1

                If .RecordCount = 0 Then
                    ' SF_id comes from txtSF_id, not from the grid. Column 8 (List_id) is the 0 or
                    ' 1 that cmb_list_SelectedIndexChanged stored.
                    s = "INSERT INTO BLS_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) " & _
                     " VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.get_TextMatrix(row, 1)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(row, 2)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(row, 3)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(row, 4)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(row, 7)) & "', N'" & Apostrophe(FG_AC.get_TextMatrix(row, 8)) & "', " & _
                     " N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                    Conn.Execute(s)

                    ' -1 is the checked value of a boolean grid cell. kong and phk are written by
                    ' separate updates keyed on SF_id, AC_code and a flag still empty, so each
                    ' reaches only the row just inserted, and rows sharing an AC_code keep their own
                    ' flags.
                    If FG_AC.get_ValueMatrix(row, 5) = -1 Then
                        Conn.Execute("UPDATE BLS_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(row, 2)) & "'   ")
                    Else
                        Conn.Execute("UPDATE BLS_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(row, 2)) & "'   ")
                    End If

                    If FG_AC.get_ValueMatrix(row, 6) = -1 Then
                        Conn.Execute("UPDATE BLS_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(row, 2)) & "'   ")
                    Else
                        Conn.Execute("UPDATE BLS_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.get_TextMatrix(row, 2)) & "'   ")
                    End If
                Else

                End If
            Next
            rs.Close()
        End With
        MsgBox("Save complete!")
    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        ' The picker is modal, so Acc_Code and Acc_NmL are read only after it closes. An empty
        ' Acc_Code means nothing was chosen, and the row stays unchanged.
        Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then
            Exit Sub
        End If
        ' Column 1 of the line takes the statement id, and columns 2 and 3 take the chosen code
        ' and name.
        FG_AC.set_TextMatrix(FG_AC.Row, 1, txtSF_id.Text)
        FG_AC.set_TextMatrix(FG_AC.Row, 2, Acc_Code)
        FG_AC.set_TextMatrix(FG_AC.Row, 3, Acc_NmL)
    End Sub
    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        ' BtnSave replaces the whole BLS table with the grid rows, so the stored statements are
        ' loaded into the grid before it is shown.
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT  SF_id ,No, SF_nm,SF_nm_E,grp from   BLS  order by  SF_id ", rs)
            ' No RecordCount guard is needed: on an empty table EOF is already true and the loop
            ' does not run.
            Do While Not .EOF
                FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("No").Value.ToString & vbTab & .Fields("SF_nm").Value.ToString & vbTab & .Fields("SF_nm_E").Value.ToString & vbTab & .Fields("grp").Value.ToString)
                .MoveNext()
            Loop
        End With
        Panel4.Visible = True
    End Sub

    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Hides the statement editor; the grids keep their contents until the next BtnEdit.
        Panel4.Visible = False
    End Sub

    Private Sub cmb_chek_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_chek.SelectedIndexChanged
        ' The chosen text goes into column 4, which Button6_Click saves as chk.
        FG_AC.set_TextMatrix(FG_AC.Row, 4, cmb_chek.Text)
    End Sub

    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.set_TextMatrix(FG_AC.Row, 7, cmb_list.Text)
        ' Column 8 gets 0 for the first list entry and 1 for any other; this is the List_id that
        ' is saved.
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.set_TextMatrix(FG_AC.Row, 8, 0)
        Else
            FG_AC.set_TextMatrix(FG_AC.Row, 8, 1)
        End If


    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Call Enable_Search_Data()
        ' Sets Hyy to the working setting. The checks below keep the month range from running
        ' backward.
        Hyy.Value = MWorkSetting
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
    End Sub
    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Raising M2 keeps the range forward. Example: M1 index 5 with M2 index 3 sets M2 to 5.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        Call LoadHalfYear()
    End Sub
    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        ' Lowering M1 to M2 does the same when the end month is moved before the start.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
        Call LoadHalfYear()
    End Sub

    Private Sub LoadHalfYear()

    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' Column 5 is saved by BtnSave_Click as grp.
        FG_AC_Book.set_TextMatrix(FG_AC_Book.Row, 5, Cmb_Status.Text)
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        ' A notice with no text is not saved at all.
        If txt_descrip.Text = "" Then
            MsgBox("ໃສ່ເນື້ອໃນ ກ່ອນ!")
            Exit Sub

        End If
        ' For a new notice, a number is generated only when no Notifications row already has the
        ' number in txtBill_no. EditActive stays False after saving, so a second click finds the
        ' row just written and updates it instead of numbering again.
        If EditActive = False Then


            Dim rs As ADODB.Recordset = New ADODB.Recordset
            Dim s1 As String
            Dim s As String
            With rs

                s1 = "Select * FROM Notifications  WHERE certify=N'" & Apostrophe(txtBill_no.Text) & "'   "
                Call LoadRs(s1, rs)

                If .RecordCount = 0 Then
                    Call AutoNumber()
                End If
            End With
        End If
        ' An empty reference defaults to the notice number.
        If Txt_Referno.Text = "" Then
            Txt_Referno.Text = txtBill_no.Text
        End If

        ' save writes the header and Save_item replaces the branch list; both are keyed on
        ' txtBill_no, so the number must be final before either runs.
        Call save()
        Call Save_item()

        Dim s11 As String
        ' Each save adds one AP_History row with the number, the time and the login form's user,
        ' office and department fields.
        s11 = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to,LastUser, pcName) " & _
              " VALUES(N'" & Apostrophe(Trim(txtBill_no.Text)) & "', Getdate(),  N'ບັນທຶກ ແຈ້ງການ' , N'" & Apostrophe(FrmLogin.txtUserID.Text) & "', N'" & Apostrophe(FrmLogin.txtdp.Text) & "', N'" & Apostrophe(FrmLogin.Cmb_Depart.Text) & "', N'" & Apostrophe(AllUser.MUserName) & "', '" & Apostrophe(COMPUTER_NM) & "')"
        Conn.Execute(s11)
        MsgBox("ບັນທຶກສຳເລັດ")

    End Sub
    Private Sub save()

        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim s As String
        With rs
            ' An existing row is looked up by number alone, as the update below finds it, so a
            ' notice whose from-date moves to another year is updated, not inserted again.
            Call LoadRs("SELECT certify FROM Notifications WHERE certify = '" & Apostrophe(Trim(txtBill_no.Text)) & "'   ", rs)

            If .RecordCount = 0 Then
                ' The dates are written as yyyy-MM-dd text. The UPDATE below writes the same
                ' columns except Create_user, which keeps the first saver.
                s = "INSERT INTO Notifications (certify,Referno,from_date,to_date, descrip,  last_update,   Create_user,last_user, pc_nm)  VALUES('" & Apostrophe(Trim(txtBill_no.Text)) & "', N'" & Apostrophe(Txt_Referno.Text) & "', '" & Format(txtFdate.Value, "yyyy-MM-dd") & "', '" & Format(txtTdate.Value, "yyyy-MM-dd") & "', N'" & Apostrophe(txt_descrip.Text) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MUserName) & "', '" & Apostrophe(COMPUTER_NM) & "')"
                Conn.Execute(s)

            Else

                Conn.Execute("UPDATE Notifications SET  Referno=N'" & Apostrophe(Txt_Referno.Text) & "', from_date='" & Format(txtFdate.Value, "yyyy-MM-dd") & "', to_date='" & Format(txtTdate.Value, "yyyy-MM-dd") & "', descrip=N'" & Apostrophe(txt_descrip.Text) & "', last_update=Getdate(), last_user=N'" & Apostrophe(MUserName) & "', pc_nm='" & Apostrophe(COMPUTER_NM) & "' WHERE certify= '" & Apostrophe(Trim(txtBill_no.Text)) & "' ")


            End If
        End With
    End Sub
    Private Sub Save_item()
        ' All branch rows of the notice are deleted first, so the ticks now in FG1 fully replace
        ' the stored list.
        Conn.Execute(" delete Notifications_Item where certify= N'" & Apostrophe(Trim(txtBill_no.Text)) & "'  ")

        ' FG1 has no header row, so the loop starts at 0. Example: 3 ticked of 5 rows store 3
        ' items.
        For row = 0 To FG1.Rows - 1

            If FG1.get_TextMatrix(row, 0) <> "0" Then
                Dim s11 As String
                s11 = " insert into  Notifications_Item (certify,off_id)  VALUES (N'" & Apostrophe(txtBill_no.Text) & "', N'" & Apostrophe(FG1.get_TextMatrix(row, 1)) & "')"
                Conn.Execute(s11)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Takes the last six characters of the highest certify among notices whose from-date falls in
    ''' the same year as txtFdate, adds 1 and pads to six digits; with none it starts at 000001.
    ''' Example: a highest suffix of 000041 gives 000042. CDbl requires those six characters to be
    ''' numeric.
    ''' </summary>
    Private Sub AutoNumber()
        Dim Bill As String
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim s As String
        s = "SELECT top 1 right(certify,6) As Bill_no from Notifications WHERE 1=1 and year(from_date)='" & Year(txtFdate.Value) & "'  Order by certify DESC"
        Call LoadRs(s, rs)
        If rs.RecordCount = 0 Then
            txtBill_no.Text = Format(1, "000000")
        Else
            If rs.RecordCount <> 0 Then
                txtBill_no.Text = Format(CDbl(rs.Fields("Bill_no").Value) + 1, "000000")
            End If
        End If
        Bill = txtFdate.Text
        ' Keeps the displayed date text from its ninth character onward as a prefix. With a
        ' dd/MM/yyyy display, that is the two-digit year, giving a number such as YY-000042.
        Bill = Mid(Bill, 9, Len(Bill))
        txtBill_no.Text = Bill & "-" & txtBill_no.Text
    End Sub
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Call Addnew()
    End Sub

    Private Sub Txt_Referno_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Txt_Referno.KeyPress
        ' Enter (character 13) in the reference box moves the cursor to the notice text.
        If e.KeyChar = Chr(13) Then
            txt_descrip.Focus()
        End If
    End Sub

    Private Sub Txt_Referno_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_Referno.TextChanged

    End Sub
End Class
