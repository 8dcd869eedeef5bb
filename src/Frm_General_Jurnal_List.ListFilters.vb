' Provides the paging, period, date-range, text-search and department/section/donor filters for a
' journal list shown in grid Fg1. Each filter handler first writes a SQL fragment into shared
' state: the form's Sql or sql2, or one of the global AllUser.shr_cuntry, shr_Department and
' shr_section strings. It then resets P to 1, reloads through PageCnt and rewrites lblpage_total
' from Last_page. The paging buttons only move P between 1 and Last_page before reloading.
' PageCnt2 builds its own query from Sql and fills Fg1 from the shared AllUser.RSC recordset, one
' page at a time.
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Data.OleDb

Partial Public Class Frm_General_Jurnal_List
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DateTimePicker1 follows txtFdate, and TextBox1 receives the year of DateTimePicker1 as four
    ''' digits for the yearly heading.
    ''' </summary>
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' cmb_Houang lists AP_K names, and txtHouang_id holds the K_id of the selected name, which
    ''' feeds AllUser.shr_section.
    ''' </summary>
    Friend WithEvents cmb_Houang As System.Windows.Forms.ComboBox
    Friend WithEvents txtHouang_id As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Fills Fg1 with one page of rows by opening the whole result and moving the cursor to the
    ''' start of the requested page.
    ''' </summary>
    Public Sub PageCnt2(ByVal StrSQL As String, ByVal ConStr As String, ByVal PageNum As Long, ByVal RowPerPage As Integer)
        Fg1.Rows = 1
        ' The page number becomes zero-based, so page 3 with 500 rows per page skips 1000 records.
        PageNum -= 1
        Dim j As Integer

        With AllUser.RSC
            Dim QG As String
            ' The only filter added is the form-level Sql after "where 1=1", so every Sql fragment
            ' has to begin with AND.
            QG = "SELECT dbo.AP_Gen_Account.Bill_ID, dbo.AP_Gen_Account.date_work,dbo.AP_Gen_Account.RF, dbo.AP_Gen_Account.date_to, dbo.AP_Gen_Account.date_m, dbo.AP_Gen_Account.Supp," & _
                " dbo.AP_Suppliers.Supp_nmL, dbo.AP_Gen_Account.Stff, dbo.AP_Staffs.Stff_nmL, dbo.AP_Gen_Account.EO, dbo.AP_Gen_Account.RO, dbo.AP_Gen_Account.PO, dbo.AP_Suppliers.Chk1 " & _
                " FROM dbo.AP_Gen_Account LEFT OUTER JOIN  dbo.AP_Suppliers ON dbo.AP_Gen_Account.Supp = dbo.AP_Suppliers.Supp_id LEFT OUTER JOIN " & _
                " dbo.AP_Staffs ON dbo.AP_Gen_Account.Stff = dbo.AP_Staffs.Stff_Id where 1=1 " & Sql & "  ORDER BY dbo.AP_Gen_Account.date_work "

            ' The result replaces the contents of the shared AllUser.RSC recordset.
            MDConnection.LoadRs(QG, AllUser.RSC)
            If .RecordCount <> 0 Then
                .MoveFirst()
                .Move(RowPerPage * CLng(PageNum)) 'หน้าปัจจุบัน
                ' With 1234 records, 1234 Mod 500 = 234, so Last_page = Int(2.468) + 1 = 3; with
                ' exactly 1000 records the remainder is 0 and Last_page = 2.
                If Int(.RecordCount Mod RowPerPage) = 0 Then
                    Last_page = Int(.RecordCount / 500)   'หน้าสุดท้าย
                Else
                    Last_page = Int(.RecordCount / 500) + 1 'หน้าสุดท้าย 
                    ' The check compares the form's P, not PageNum, so the caller has to pass P.
                    ' On the last page RowPerPage shrinks to the remainder (234 in the example) so
                    ' the loop stops at the final record.
                    If P = Last_page Then
                        RowPerPage = .RecordCount Mod RowPerPage
                    End If
                End If
                ' Grid repainting is switched off while rows are added.
                Fg1.Redraw = VSFlex8U.RedrawSettings.flexRDNone
                Fg1.Rows = 1
                For j = 0 To RowPerPage - 1
                    ' Column order is position, Bill_ID, PO, RO, EO, RF, date_work and Date_to as
                    ' dd/MM/yyyy, then date_m, supplier name and staff name.
                    Fg1.AddItem(.AbsolutePosition & vbTab & Trim(AllUser.RSC.Fields("Bill_ID").Value) & vbTab & Trim(AllUser.RSC.Fields("PO").Value.ToString) & vbTab & Trim(AllUser.RSC.Fields("RO").Value.ToString) & vbTab & Trim(AllUser.RSC.Fields("EO").Value.ToString) & vbTab & Trim(AllUser.RSC.Fields("RF").Value.ToString) & vbTab & Format(CDate(AllUser.RSC.Fields("date_work").Value), "dd/MM/yyyy") & vbTab & Format(CDate(AllUser.RSC.Fields("Date_to").Value), "dd/MM/yyyy") & vbTab & Format(AllUser.RSC.Fields("date_m").Value.ToString + vbTab & AllUser.RSC.Fields("Supp_nmL").Value & vbTab & AllUser.RSC.Fields("Stff_nmL").Value.ToString, ""))
                    .MoveNext()
                    Fg1.Redraw = True
                    LbTotal.Text = " ທັງໝົດ" & Fg1.Rows - 1 & " ລາຍການ"
                Next
                ' The cursor is placed on the last row added.
                Fg1.Row = Fg1.Rows - 1
                lblpage_total.Text = CStr(P) & "/" & CStr(Int(Last_page))
            Else
                ' Setting Rows to 1 and then to 2 leaves the header plus one blank row, so column
                ' 1 reads as empty and BtnDel stops there.
                Fg1.Rows = 1
                Fg1.Rows = 2
                lblpage_total.Text = "0/0"
                LbTotal.Text = " ທັງໝົດ" & Fg1.Rows - 1 & " ລາຍການ"
            End If
        End With

    End Sub


    ''' <summary>
    ''' Jumps to page 1. Last_page shown in the label is the value the reload has just computed.
    ''' </summary>
    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
    End Sub


    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' P never drops below 1; on page 1 nothing is reloaded.
        If P <> 1 Then
            P = P - 1
            Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
            lblpage_total.Text = CStr(P) & "/" & CStr(Last_page)
        Else
            Exit Sub
        End If
    End Sub
    Private Sub Button7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' P never goes past Last_page; on the last page nothing is reloaded.
        If P >= Last_page Then
            Exit Sub
        Else
            P = P + 1
            PageCnt(Me.StrSQL, Me.ConString, P, 500)
            lblpage_total.Text = CStr(P) & "/" & CStr(Last_page)
        End If
    End Sub

    Private Sub Button8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' Jumps to the page count found by the previous load; the reload may recompute Last_page.
        P = Last_page
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = CStr(Last_page) & "/" & CStr(Last_page)
    End Sub


    ''' <summary>
    ''' Each month button sets the heading and an Sql fragment for that month of the current
    ''' calendar year (Date.Today), then reloads from page 1. CheckedChanged also fires when a
    ''' button is unchecked, so switching months causes a reload for the deselected month as well.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 1"
        ' The month and year are compared as quoted strings, for example '01' and '2024' for
        ' January of the current year.
        Sql = "AND MONTH (AP_Gen_Account.date_work)='01' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        ' The form is left enabled once the reload returns.
        Me.Enabled = True

    End Sub
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 2"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='02' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 3"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='03' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub
    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 4"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='04' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub
    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 5"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='05' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub
    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 6"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='06' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub
    Private Sub RadioButton7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 7"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='07' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub
    Private Sub RadioButton8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton8.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 8"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='08' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub
    Private Sub RadioButton9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton9.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 9"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='09' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"

        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub
    Private Sub RadioButton10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton10.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 10"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='10' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub
    Private Sub RadioButton11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton11.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 11"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='11' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub
    Private Sub RadioButton12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton12.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 12"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='12' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub
    ''' <summary>
    ''' The heading shows the year in TextBox1, but the filter on the next line always takes the
    ''' year from Date.Today.
    ''' </summary>
    Private Sub RadioButton13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton13.CheckedChanged
        txt_Hder.Text = "ປະຈໍາປີ " & TextBox1.Text & ""
        Sql = " AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub
    ''' <summary>
    ''' Copying the from-date into DateTimePicker1 triggers its ValueChanged, which puts the year
    ''' into TextBox1.
    ''' </summary>
    Private Sub txtFdate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFdate.ValueChanged
        DateTimePicker1.Value = txtFdate.Value
    End Sub


    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        TextBox1.Text = Format(DateTimePicker1.Value, "yyyy")
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Asks for confirmation and then deletes the AP_Gen_Account row whose Bill_ID is in column
        ' 1 of the selected grid row. LoadData refreshes the list afterwards.
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການໃບຮຽກເກັບເງິນ : " & Trim(Fg1.get_TextMatrix(Fg1.Row, 1)) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Dim Str As String
            ' Single quotes are doubled, so a value like AB'1 is sent as 'AB''1'.
            Str = "Delete From AP_Gen_Account Where  Bill_ID='" & Trim(Replace(Fg1.get_TextMatrix(Fg1.Row, 1), "'", "''") & "'")
            MDConnection.Conn.Execute(Str)
            LoadData()
        End If

    End Sub

    Private Sub Button12_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        ' Stops when the selected row has no key in column 1 or the grid holds only the header.
        If Fg1.get_TextMatrix(Fg1.Row, 1) = "" Or Fg1.Rows = 1 Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການ : " & Trim(Fg1.get_TextMatrix(Fg1.Row, 1)) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Dim Str As String
            ' The certify value in column 1 is deleted from AP_Gen_Account, gen_jn_INE and gen_jn,
            ' in that order, as three separate Execute calls. If one throws, the deletes before it
            ' have already run.
            Str = "Delete From AP_Gen_Account Where  certify='" & Trim(Replace(Fg1.get_TextMatrix(Fg1.Row, 1), "'", "''") & "'")
            MDConnection.Conn.Execute(Str)
            Dim Str2 As String
            Str2 = "Delete From gen_jn_INE Where  certify='" & Trim(Replace(Fg1.get_TextMatrix(Fg1.Row, 1), "'", "''") & "'")
            MDConnection.Conn.Execute(Str2)
            Dim Str3 As String
            Str3 = "Delete From gen_jn Where  certify='" & Trim(Replace(Fg1.get_TextMatrix(Fg1.Row, 1), "'", "''") & "'")
            MDConnection.Conn.Execute(Str3)

            ' After a deletion, the filter becomes the txtFdate–txtTdate range in MM/dd/yyyy form,
            ' and the list reloads from page 1.
            Sql = " AND AP_Gen_Account.date_work between '" & Format(txtFdate.Value, "MM/dd/yyyy") & "'AND " & "'" & Format(txtTdate.Value, "MM/dd/yyyy") & "'   "
            P = 1
            Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
            lblpage_total.Text = "1/" & Last_page
            Me.Enabled = True
        End If
        ' These steps run whether or not the deletion was confirmed: Fg1 goes back to row 1, Fg2
        ' is reset to the header plus a blank row, and the current page reloads.
        Fg1.Row = 1
        Fg2.Rows = 1
        Fg2.Rows = 2
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' Replaces Sql with a date range on gen_jn.date_work, with dates written as yyyy-MM-dd.
        Sql = " AND gen_jn.date_work between '" & Format(txtFdate.Value, "yyyy-MM-dd") & "'AND " & "'" & Format(txtTdate.Value, "yyyy-MM-dd") & "'   "
        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

    End Sub

    Private Sub Button11_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' Writes to sql2, not Sql, so the text search is kept apart from the date or month filter.
        ' Any % or _ typed into txtIn_no still acts as a LIKE wildcard, because only quotes are
        ' escaped.
        sql2 = " AND (gen_jn.certify LIKE N'%" & Replace(txtIn_no.Text, "'", "''") & "%' or " & " gen_jn.Referno LIKE N'%" & Replace(txtIn_no.Text, "'", "''") & "%') "

        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        ' Turning the box on reloads department names (excluding Depart_id 00). Selecting the
        ' first name raises Cmb_Depart_SelectedIndexChanged, which sets txtdepart_ID and reloads
        ' before this handler reloads again.
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            Functions.load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                Cmb_Depart.SelectedIndex = 0
                ' The department filter is set only when at least one department was loaded.
                AllUser.shr_cuntry = " AND Depart.Depart_id = N'" & Replace(txtdepart_ID.Text, "'", "''") & "' "
            End If
        Else
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
            ' Turning the box off clears the department filter in the shared AllUser.shr_cuntry.
            AllUser.shr_cuntry = ""
        End If
        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim RS_Depart_id As New Recordset
        ' Looks up the department id by the displayed name. If there is no match, the previous id
        ' and filter stay as they were, but the list still reloads.
        MDConnection.LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", RS_Depart_id)
        If RS_Depart_id.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(RS_Depart_id.Fields("Depart_id").Value)
            ' AllUser.shr_cuntry is also written by Cmb_donner_SelectedIndexChanged, so the
            ' handler that ran last decides the filter.
            AllUser.shr_cuntry = " AND Depart.Depart_id = N'" & Replace(txtdepart_ID.Text, "'", "''") & "' "
            ' When the sub-department option is on, the sub-department list is refilled for the
            ' new department. Selecting its first entry raises
            ' Cmb_Depart_sub_SelectedIndexChanged, which reloads as well.
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Functions.load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                ' The colons put every statement after Else into the Else branch, so an empty list
                ' also clears txt_Depart_sub_id and the sub-department filter.
                If Cmb_Depart_sub.Items.Count > 0 Then Cmb_Depart_sub.SelectedIndex = 0 Else Cmb_Depart_sub.Text = "" : txt_Depart_sub_id.Text = "" : AllUser.shr_Department = ""
            End If
        End If
        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Does nothing unless the department filter is on.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Functions.load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                ' Because of the colon, an empty list clears both the combo text and
                ' txt_Depart_sub_id.
                If Cmb_Depart_sub.Items.Count > 0 Then Cmb_Depart_sub.SelectedIndex = 0 Else Cmb_Depart_sub.Text = "" : txt_Depart_sub_id.Text = ""
                ' The filter is rebuilt from whatever txt_Depart_sub_id holds after the list
                ' reload. This handler reloads the grid only through the combo's own change
                ' handler.
                AllUser.shr_Department = " AND Depart_sub.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            Else
                ' Turning the option off clears the sub-department filter without reloading.
                Cmb_Depart_sub.Items.Clear()
                Cmb_Depart_sub.Text = ""
                AllUser.shr_Department = ""
            End If

        End If

    End Sub

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim RS_Depart_id As New Recordset
        ' The sub-department filter changes, and the grid reloads, only when the name matches a
        ' row.
        MDConnection.LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", RS_Depart_id)
        If RS_Depart_id.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(RS_Depart_id.Fields("Depart_sub_id").Value)
            AllUser.shr_Department = " AND Depart_sub.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            P = 1
            Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
            lblpage_total.Text = "1/" & Last_page
            Me.Enabled = True
        End If
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        ' Works like the department checkbox, but for AP_K names and AllUser.shr_section.
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            Functions.load_Cmb("select K_Nm from AP_K   ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then cmb_Houang.SelectedIndex = 0
            ' This filter is set even when no names were loaded; it then uses the current contents
            ' of txtHouang_id.
            AllUser.shr_section = " AND AP_K.K_id = N'" & Replace(txtHouang_id.Text, "'", "''") & "' "

        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
            AllUser.shr_section = ""
        End If
        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim RS_Depart_id As New Recordset
        ' Looks up K_id by the displayed AP_K name. The list reloads even when no row matches.
        MDConnection.LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'   ", RS_Depart_id)
        If RS_Depart_id.RecordCount > 0 Then
            txtHouang_id.Text = Trim(RS_Depart_id.Fields("K_id").Value)
            AllUser.shr_section = " AND AP_K.K_id = N'" & Replace(txtHouang_id.Text, "'", "''") & "' "
        End If
        P = 1
        Me.PageCnt(Me.StrSQL, Me.ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub Fg2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fg2.SelChange

    End Sub

    Private Sub Label15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label15.Click

    End Sub

    Private Sub txtHouang_id_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHouang_id.TextChanged

    End Sub

    Private Sub txtdepart_ID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtdepart_ID.TextChanged

    End Sub

    Private Sub txt_Depart_sub_id_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Depart_sub_id.TextChanged

    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim RS_donner As New Recordset
        ' AllUser.Lang selects which column the donor name is matched against: Don_NM_E when True,
        ' Don_NM_L otherwise.
        If AllUser.Lang = True Then
            MDConnection.LoadRs("Select * From AP_Donnor Where Don_NM_E=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", RS_donner)
            If RS_donner.RecordCount > 0 Then
                txtdonner_ID.Text = Trim(RS_donner.Fields("Don_ID").Value)
            End If
        Else
            MDConnection.LoadRs("Select * From AP_Donnor Where Don_NM_L=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", RS_donner)
            If RS_donner.RecordCount > 0 Then
                txtdonner_ID.Text = Trim(RS_donner.Fields("Don_ID").Value)
            End If
        End If

        ' Index 0 clears AllUser.shr_cuntry. Any other index sets the donor filter from
        ' txtdonner_ID, which keeps its old value if the lookup found nothing. This handler does
        ' not reload the list.
        If Cmb_donner.SelectedIndex = 0 Then
            AllUser.shr_cuntry = ""
        Else
            AllUser.shr_cuntry = " AND AP_Donnor.Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
        End If

    End Sub

    Private Sub txtTdate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTdate.ValueChanged

    End Sub

End Class
