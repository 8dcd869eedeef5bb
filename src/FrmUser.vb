''' <summary>
''' The users who sign in (AP_Users) and the main window's menu items each of them may use
''' (Ap_Section_Item: a row per item, Ints 0 hides it, as MuHideMenu reads them). The security
''' menu opens it; the main window sets its language through LangLao and LoadLang. A user
''' clicked in the grid comes into the boxes, with the items kept from them unticked, to be
''' edited or deleted.
''' </summary>
Public Class FrmUser
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub FrmUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The status values the program compares: "Admin" sees the admin items, "Visitor" may not edit.
        cmbStatus.Items.Clear()
        cmbStatus.Items.AddRange(New Object() {"Admin", "User", "Visitor"})
        cmbOffice.Items.Clear()
        ' load_Cmb fills the combos with names only. Values and Fg_ClickEvent turn those names
        ' back into ids through Lookup.
        load_Cmb("select off_nm from AP_Office order by off_id", "off_nm", cmbOffice)
        cmbDepart.Items.Clear()
        load_Cmb("select Depart_nm from Depart order by Depart_id", "Depart_nm", cmbDepart)
        ' A blank section lets the user see every section of the company.
        cmbSection.Items.Clear()
        cmbSection.Items.Add("")
        load_Cmb("select Sec_nmL from AP_Sections order by Sec_id", "Sec_nmL", cmbSection)
        If AllUser.MDLanguage = 0 Then
            LangLao()
        Else
            LoadLang()
        End If
        ' Must run before a user is clicked. Fg_ClickEvent and SaveMenus walk the FgMenu rows, and
        ' an empty grid would save no menu rows at all.
        LoadMenus()
        LoadData()
    End Sub

    Sub LoadLang()
        Label1.Text = "User ID:"
        Label2.Text = "User name:"
        Label3.Text = "Password:"
        Label4.Text = "Status:"
        Label5.Text = "Acting as:"
        Label6.Text = "Office:"
        Label7.Text = "Department:"
        Label8.Text = "Company:"
        Label9.Text = "Section:"
        chkWrite.Text = "Write"
        chkEdit.Text = "Edit"
        chkDelete.Text = "Delete"
        BtnSave.Text = "Save"
        BtnEdit.Text = "Edit"
        BtnDelete.Text = "Delete"
        Fg.FormatString = "NO|<User ID     |<User name                |<Status   |<Acting as          "
        FgMenu.FormatString = "Use|<Menu                                                        |Name"
    End Sub

    Sub LangLao()
        Label1.Text = "ລະຫັດຜູ້ໃຊ້:"
        Label2.Text = "ຊື່ຜູ້ໃຊ້:"
        Label3.Text = "ລະຫັດຜ່ານ:"
        Label4.Text = "ສະຖານະ:"
        Label5.Text = "ໃຊ້ໃນນາມ:"
        Label6.Text = "ສຳນັກງານ:"
        Label7.Text = "ພະແນກ:"
        Label8.Text = "ບໍລິສັດ:"
        Label9.Text = "ພາກສ່ວນ:"
        chkWrite.Text = "ບັນທຶກ"
        chkEdit.Text = "ແກ້ໄຂ"
        chkDelete.Text = "ລຶບ"
        BtnSave.Text = "ບັນທຶກ"
        BtnEdit.Text = "ແກ້ໄຂ"
        BtnDelete.Text = "ລຶບ"
        Fg.FormatString = "ລ/ດ|<ລະຫັດຜູ້ໃຊ້  |<ຊື່ຜູ້ໃຊ້                  |<ສະຖານະ  |<ໃຊ້ໃນນາມ            "
        FgMenu.FormatString = "ໃຊ້|<ເມນູ                                                          |Name"
    End Sub

    Private Sub LoadData()
        ' Permiss fills the "Acting as" column.
        Dim rs As ADODB.Recordset = MDConnection.Query("SELECT Usr_id, Usr_nm, Usr_status, Permiss FROM AP_Users ORDER BY Usr_id")
        Fg.Rows = 1
        Do While Not rs.EOF
            Fg.AddItem(CType(rs.AbsolutePosition, String) + Chr(9) + rs.Fields("Usr_id").Value.ToString + Chr(9) + rs.Fields("Usr_nm").Value.ToString + _
                       Chr(9) + rs.Fields("Usr_status").Value.ToString + Chr(9) + rs.Fields("Permiss").Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    ' One row per item of the main window's menus, ticked; column 2 keeps the item's Name.
    Private Sub LoadMenus()
        FgMenu.Rows = 1
        ' Column 0 shows as a checkbox. A value of -1 (True) ticks it and 0 unticks it.
        FgMenu.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        ' The hidden column 2 holds the menu item's Name, which is the value stored as Menu_Nm in
        ' Ap_Section_Item.
        FgMenu.set_ColHidden(2, True)
        FgMenu.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ' Items from both strips go into one list, MenuStrip1's first.
        AddMenus(FrmAP_Main.MenuStrip1.Items, "")
        AddMenus(FrmAP_Main.MenuStrip2.Items, "")
    End Sub

    Private Sub AddMenus(ByVal items As ToolStripItemCollection, ByVal indent As String)
        For Each item As ToolStripItem In items
            ' Entries that are not menu items, such as separators, get no row, and nothing below
            ' them is walked.
            If TypeOf item Is ToolStripMenuItem Then
                ' Each level adds four spaces of indent. For example, an item two levels down
                ' shows as "        Text".
                FgMenu.AddItem("-1" + Chr(9) + indent + item.Text + Chr(9) + item.Name)
                ' The walk is depth-first, so each submenu's rows follow directly under its
                ' parent's row.
                AddMenus(CType(item, ToolStripMenuItem).DropDownItems, indent + "    ")
            End If
        Next
    End Sub

    ' The first column of the row sql finds for value, or "" when none.
    Private Function Lookup(ByVal sql As String, ByVal value As String) As String
        ' An empty name skips the query. For example, the blank section gives "" as the Sec_id
        ' that is saved.
        If value = "" Then Return ""
        Dim rs As ADODB.Recordset = MDConnection.Query(sql, value)
        If rs.RecordCount = 0 Then Return ""
        ' Only the first column of the first matching row is returned.
        Return rs.Fields(0).Value.ToString
    End Function

    Private Sub Choose(ByVal cmb As ComboBox, ByVal text As String)
        ' IndexOf gives -1 for text not in the list, which clears the selection. cmbSection holds
        ' a blank item, so a "" from Lookup selects that item instead.
        cmb.SelectedIndex = cmb.Items.IndexOf(text)
    End Sub

    Private Sub Fg_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg.ClickEvent
        If Fg.Row < 1 Then Exit Sub
        ' The user is read again by the grid's ID column, because the password, office and rights
        ' are not shown in the grid.
        Dim rs As ADODB.Recordset = MDConnection.Query("SELECT * FROM AP_Users WHERE Usr_id = ?", Fg.TextMatrix(Fg.Row, 1))
        ' A user deleted since the last reload leaves the boxes unchanged.
        If rs.RecordCount = 0 Then Exit Sub
        txtUsrID.Text = rs.Fields("Usr_id").Value.ToString
        txtUsrNm.Text = rs.Fields("Usr_nm").Value.ToString
        txtPwd.Text = rs.Fields("Usr_pwd").Value.ToString
        Choose(cmbStatus, rs.Fields("Usr_status").Value.ToString)
        txtPermiss.Text = rs.Fields("Permiss").Value.ToString
        Choose(cmbOffice, Lookup("SELECT off_nm FROM AP_Office WHERE off_id = ?", rs.Fields("Off_id").Value.ToString))
        Choose(cmbDepart, Lookup("SELECT Depart_nm FROM Depart WHERE Depart_id = ?", rs.Fields("Depart_id").Value.ToString))
        txtCompany.Text = rs.Fields("Company").Value.ToString
        Choose(cmbSection, Lookup("SELECT Sec_nmL FROM AP_Sections WHERE Sec_id = ?", rs.Fields("Section").Value.ToString))
        ' Val of the text ticks the box for any nonzero number. Empty text gives 0 and leaves it
        ' unticked.
        chkWrite.Checked = Val(rs.Fields("Usr_write").Value.ToString) <> 0
        chkEdit.Checked = Val(rs.Fields("Usr_edit").Value.ToString) <> 0
        chkDelete.Checked = Val(rs.Fields("Usr_delete").Value.ToString) <> 0
        ' Only rows with Ints 0 untick an item. An item with no row for this user stays ticked.
        Dim hidden As ADODB.Recordset = MDConnection.Query("SELECT Menu_Nm FROM Ap_Section_Item WHERE Ints = 0 AND Usr_Id = ?", txtUsrID.Text)
        Dim names As New Collections.Generic.List(Of String)
        Do While Not hidden.EOF
            names.Add(hidden.Fields("Menu_Nm").Value.ToString)
            hidden.MoveNext()
        Loop
        For r As Integer = 1 To FgMenu.Rows - 1
            ' For example, if names holds "mnuReports", the row whose column 2 is "mnuReports"
            ' gets "0" and every other row gets "-1".
            FgMenu.TextMatrix(r, 0) = If(names.Contains(FgMenu.TextMatrix(r, 2)), "0", "-1")
        Next
    End Sub

    ' The boxes in the order of the column lists below; the user ID comes last.
    Private Function Values() As String()
        ' Office, department and section are saved as ids found by name, and a name with no match
        ' is saved as "". The three checkboxes become "1" or "0".
        Return New String() {Trim(txtUsrNm.Text), txtPwd.Text, cmbStatus.Text, Trim(txtPermiss.Text), _
                             Lookup("SELECT off_id FROM AP_Office WHERE off_nm = ?", cmbOffice.Text), _
                             Lookup("SELECT Depart_id FROM Depart WHERE Depart_nm = ?", cmbDepart.Text), _
                             Trim(txtCompany.Text), Lookup("SELECT Sec_id FROM AP_Sections WHERE Sec_nmL = ?", cmbSection.Text), _
                             If(chkWrite.Checked, "1", "0"), If(chkEdit.Checked, "1", "0"), If(chkDelete.Checked, "1", "0"), Trim(txtUsrID.Text)}
    End Function

    ' Writes the user's rows anew: Ints 1 for a ticked item, 0 for one kept from them.
    Private Sub SaveMenus()
        Dim marks As New Collections.Generic.List(Of String)
        Dim values As New Collections.Generic.List(Of String)
        ' The user's old rows are removed first, so saving twice never leaves duplicate rows for
        ' one item.
        MDConnection.Query("DELETE FROM Ap_Section_Item WHERE Usr_Id = ?", Trim(txtUsrID.Text))
        For r As Integer = 1 To FgMenu.Rows - 1
            ' Each menu row adds one group of three parameters. For example, 40 items give one
            ' INSERT with 40 groups and 120 values.
            marks.Add("(?, ?, ?)")
            ' ValueMatrix reads the tick as a number: -1 when ticked becomes "1", and 0 becomes
            ' "0".
            values.AddRange(New String() {Trim(txtUsrID.Text), FgMenu.TextMatrix(r, 2), If(FgMenu.ValueMatrix(r, 0) <> 0, "1", "0")})
        Next
        ' With no menu rows, no INSERT is sent, since a VALUES clause with nothing after it would
        ' not be valid SQL.
        If marks.Count > 0 Then MDConnection.Query("INSERT INTO Ap_Section_Item (Usr_Id, Menu_Nm, Ints) VALUES " & Join(marks.ToArray(), ", "), values.ToArray())
    End Sub

    Private Sub ClearBoxes()
        txtUsrID.Text = ""
        txtUsrNm.Text = ""
        txtPwd.Text = ""
        txtPermiss.Text = ""
        txtCompany.Text = ""
        cmbStatus.SelectedIndex = -1
        cmbOffice.SelectedIndex = -1
        cmbDepart.SelectedIndex = -1
        ' -1 clears every combo's selection, including cmbSection's blank item.
        cmbSection.SelectedIndex = -1
        chkWrite.Checked = False
        chkEdit.Checked = False
        chkDelete.Checked = False
        For r As Integer = 1 To FgMenu.Rows - 1
            ' Every item is ticked again, so a new user starts with the whole menu.
            FgMenu.TextMatrix(r, 0) = "-1"
        Next
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        If Trim(txtUsrID.Text) = "" Then
            MsgBox("ກະລຸນາໃສ່ ລະຫັດຜູ້ໃຊ້ ກ່ອນ!")
            txtUsrID.Focus()
            Exit Sub
        End If
        ' The check applies only to Save. Changes to an existing user go through BtnEdit.
        If MDConnection.Query("SELECT Usr_id FROM AP_Users WHERE Usr_id = ?", Trim(txtUsrID.Text)).RecordCount > 0 Then
            MsgBox("ລະຫັດ : " & Trim(txtUsrID.Text) & " ນີ້ມີຢູ່ໃນຖານຂໍ້ມູນແລ້ວ ກະລຸນາເລືອກລະຫັດໃໝ່!")
            txtUsrID.Focus()
            Exit Sub
        End If
        MDConnection.Query("INSERT INTO AP_Users (Usr_nm, Usr_pwd, Usr_status, Permiss, Off_id, Depart_id, Company, Section, Usr_write, Usr_edit, Usr_delete, Usr_id) " & _
                           "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", Values())
        ' Runs after the user row is inserted, so the menu rows are written under the new ID.
        SaveMenus()
        MsgBox("ບັນທຶກສຳເລັດ")
        ' The boxes and the menu ticks are reset for the next user.
        ClearBoxes()
        LoadData()
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        If Trim(txtUsrID.Text) = "" Then
            MsgBox("ກະລຸນາເລືອກ ຜູ້ໃຊ້ ກ່ອນ!")
            Exit Sub
        End If
        MDConnection.Query("UPDATE AP_Users SET Usr_nm = ?, Usr_pwd = ?, Usr_status = ?, Permiss = ?, Off_id = ?, Depart_id = ?, Company = ?, Section = ?, " & _
                           "Usr_write = ?, Usr_edit = ?, Usr_delete = ? WHERE Usr_id = ?", Values())
        ' The user's menu rows are rewritten from the current ticks. The boxes are kept for
        ' further edits.
        SaveMenus()
        MsgBox("ແກ້ໄຂສຳເລັດ")
        LoadData()
    End Sub

    Private Sub BtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        If Trim(txtUsrID.Text) = "" Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບ ຜູ້ໃຊ້ : " & Trim(txtUsrID.Text) & " ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            MDConnection.Query("DELETE FROM AP_Users WHERE Usr_id = ?", Trim(txtUsrID.Text))
            ' The user's menu rows are removed along with the user, so none remain under a deleted
            ' ID.
            MDConnection.Query("DELETE FROM Ap_Section_Item WHERE Usr_Id = ?", Trim(txtUsrID.Text))
            ClearBoxes()
        End If
        ' Runs whether or not the user confirmed, so the list is refreshed either way.
        LoadData()
    End Sub
End Class
