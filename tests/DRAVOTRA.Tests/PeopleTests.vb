Imports DRAVOTRA

''' <summary>
''' The lists of the system menu: sections, suppliers, users with their menu items, and staff.
''' Each form is opened inside the main window as its menu opens it.
''' </summary>
Public Class PeopleTests
    ''' <summary>
    ''' Listed compares cell text exactly, starting at row 1, so row 0 is never compared; a grid
    ''' with one row or none yields False.
    ''' </summary>
    Private Shared Function Listed(ByVal g As AxVSFlex8U.AxVSFlexGrid, ByVal col As Integer, ByVal text As String) As Boolean
        For r As Integer = 1 To g.Rows - 1
            If g.TextMatrix(r, col) = text Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Adds, edits and deletes section S91 through the form's buttons, checking AP_Sections after
    ''' each step; all three steps act on one record, so their order matters.
    ''' </summary>
    <Fact>
    Public Sub ASectionIsAddedEditedAndDeleted()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.FrmSectors)
                   f.txtSecID.Text = "S91"
                   f.txtSecNm.Text = "ພາກສ່ວນ ກ"
                   f.BtnSave.PerformClick()
                   Assert.Equal("ພາກສ່ວນ ກ", Q("SELECT Sec_nmL FROM AP_Sections WHERE Sec_id = ?", "S91")!Sec_nmL.Value)
                   ' An empty ID box after the save shows the form cleared its fields for the next
                   ' entry.
                   Assert.Equal("", f.txtSecID.Text)

                   ' After ClickRow on S91 the name box must hold the saved name; the edit and
                   ' delete below act on this selected record.
                   ClickRow(f.Fg, 1, "S91")
                   Assert.Equal("ພາກສ່ວນ ກ", f.txtSecNm.Text)
                   f.txtSecNm.Text = "ພາກສ່ວນ ຂ"
                   f.BtnEdit.PerformClick()
                   Assert.Equal("ພາກສ່ວນ ຂ", Q("SELECT Sec_nmL FROM AP_Sections WHERE Sec_id = ?", "S91")!Sec_nmL.Value)
                   ' Column 2 of the grid holds the name and column 1 the ID, as the Listed checks
                   ' here and below read them.
                   Assert.True(Listed(f.Fg, 2, "ພາກສ່ວນ ຂ"))

                   ' No new ClickRow comes before the delete, so it acts on the record still
                   ' selected from the edit.
                   f.BtnDelete.PerformClick()
                   Assert.Equal(0, Q("SELECT Sec_id FROM AP_Sections WHERE Sec_id = ?", "S91").RecordCount)
                   Assert.False(Listed(f.Fg, 1, "S91"))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Two suppliers are saved so the edit and delete can be shown to touch only the selected one:
    ''' SP92 is renamed while SP91 keeps its name, then SP91 is deleted while SP92 stays listed.
    ''' </summary>
    <Fact>
    Public Sub ASupplierIsAddedEditedAndDeleted()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.FrmSuppliers)
                   f.txtSuppID.Text = "SP91"
                   f.txtSuppNm.Text = "ຮ້ານ ກ"
                   f.BtnSave.PerformClick()
                   f.txtSuppID.Text = "SP92"
                   f.txtSuppNm.Text = "ຮ້ານ ຂ"
                   f.BtnSave.PerformClick()
                   ' The IN query with two parameters counts both new rows at once; 2 means
                   ' neither save was lost.
                   Assert.Equal(2, Q("SELECT Supp_ID FROM AP_Suppliers WHERE Supp_ID IN (?, ?)", "SP91", "SP92").RecordCount)

                   ClickRow(f.Fg, 1, "SP92")
                   f.txtSuppNm.Text = "ຮ້ານ ຄ"
                   f.BtnEdit.PerformClick()
                   Assert.Equal("ຮ້ານ ຄ", Q("SELECT Supp_nmL FROM AP_Suppliers WHERE Supp_ID = ?", "SP92")!Supp_nmL.Value)
                   ' Reading SP91 back after editing SP92 shows the edit changed only the selected
                   ' ID.
                   Assert.Equal("ຮ້ານ ກ", Q("SELECT Supp_nmL FROM AP_Suppliers WHERE Supp_ID = ?", "SP91")!Supp_nmL.Value)

                   ' SP91 must be selected again before the delete, because the last selection was
                   ' SP92.
                   ClickRow(f.Fg, 1, "SP91")
                   f.BtnDelete.PerformClick()
                   Assert.Equal(0, Q("SELECT Supp_ID FROM AP_Suppliers WHERE Supp_ID = ?", "SP91").RecordCount)
                   Assert.True(Listed(f.Fg, 1, "SP92"))
                   Assert.False(Listed(f.Fg, 1, "SP91"))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>A user added with one menu item unticked gets that item's row with Ints 0, which
    ''' the sign-in hides; edited, the new password is the one that signs in; deleted, the user
    ''' and their items are gone.</summary>
    <Fact>
    Public Sub AUserIsAddedWithTheirMenuItemsEditedAndDeleted()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.FrmUser)
                   f.txtUsrID.Text = "u91"
                   f.txtUsrNm.Text = "ນາງ ກ"
                   f.txtPwd.Text = "pw1"
                   f.cmbStatus.Text = "User"
                   f.txtPermiss.Text = "ບັນຊີ"
                   ' The asserts below expect these combo choices and the company box to store
                   ' Off_id "01" and Depart_id "1".
                   f.cmbOffice.SelectedIndex = 0
                   f.cmbDepart.SelectedIndex = 0
                   f.txtCompany.Text = "01"
                   f.chkWrite.Checked = True
                   ' In FgMenu, column 2 holds the menu item's name and column 0 its tick; only
                   ' the row of ToolStripMenuItem14 is set to "0", and the other rows keep what
                   ' the form put there.
                   For r As Integer = 1 To f.FgMenu.Rows - 1
                       If f.FgMenu.TextMatrix(r, 2) = "ToolStripMenuItem14" Then f.FgMenu.TextMatrix(r, 0) = "0"
                   Next
                   f.BtnSave.PerformClick()
                   Dim rs = Q("SELECT * FROM AP_Users WHERE Usr_id = ?", "u91")
                   Assert.Equal("ນາງ ກ", rs!Usr_nm.Value)
                   Assert.Equal("User", rs!Usr_status.Value)
                   Assert.Equal("01", rs!Off_id.Value)
                   Assert.Equal("1", rs!Depart_id.Value)
                   ' Only chkWrite was ticked, so Usr_write is 1 and Usr_edit 0.
                   Assert.Equal(1, CInt(rs!Usr_write.Value))
                   Assert.Equal(0, CInt(rs!Usr_edit.Value))
                   ' Exactly one Ints 0 row, for ToolStripMenuItem14, matches the single unticked
                   ' grid row.
                   rs = Q("SELECT Menu_Nm FROM Ap_Section_Item WHERE Usr_Id = ? AND Ints = 0", "u91")
                   Assert.Equal(1, rs.RecordCount)
                   Assert.Equal("ToolStripMenuItem14", rs!Menu_Nm.Value)
                   ' Every data row of FgMenu, ticked or not, yields one Ap_Section_Item row, so
                   ' the count equals Rows - 1.
                   Assert.Equal(f.FgMenu.Rows - 1, Q("SELECT Menu_Nm FROM Ap_Section_Item WHERE Usr_Id = ?", "u91").RecordCount)

                   ClickRow(f.Fg, 1, "u91")
                   Assert.Equal("ນາງ ກ", f.txtUsrNm.Text)
                   ' When the user is loaded back, the combo shows the department by its name, not
                   ' by the stored Depart_id.
                   Assert.Equal("ພະແນກບັນຊີ", f.cmbDepart.Text)
                   f.txtPwd.Text = "pw2"
                   f.BtnEdit.PerformClick()
                   ' Signing in as u91 with pw2, and then finding u91 as the current user, proves
                   ' the edit wrote the new password.
                   SignIn("u91", "pw2")
                   Assert.Equal("u91", AllUser.MUserID)

                   ' Admin signs back in before the delete; form f is still open with u91 loaded,
                   ' and BtnDelete acts on that user.
                   SignIn("admin", "admin")
                   f.BtnDelete.PerformClick()
                   Assert.Equal(0, Q("SELECT Usr_id FROM AP_Users WHERE Usr_id = ?", "u91").RecordCount)
                   ' The second count shows that deleting the user also removed their
                   ' Ap_Section_Item rows.
                   Assert.Equal(0, Q("SELECT Menu_Nm FROM Ap_Section_Item WHERE Usr_Id = ?", "u91").RecordCount)
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>An empty ID or one already kept is refused with a message, and nothing is written.</summary>
    <Fact>
    Public Sub AnEmptyOrTakenIdIsRefused()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   ' The user count is taken before either save, so the equality further down
                   ' shows neither refused save added a row.
                   Dim users = Q("SELECT Usr_id FROM AP_Users").RecordCount
                   Dim u = Open(DRAVOTRA.My.MyProject.Forms.FrmUser)
                   ' Only a name is typed, so the ID stays empty for the first refusal.
                   u.txtUsrNm.Text = "ບໍ່ມີລະຫັດ"
                   Ui.Shown.Clear()
                   u.BtnSave.PerformClick()
                   ' The second save uses the existing ID admin; the admin's name is checked
                   ' afterwards to show that row was not overwritten.
                   u.txtUsrID.Text = "admin"
                   u.BtnSave.PerformClick()
                   ' Shown must hold two entries, one for each refused save.
                   Assert.Equal(2, Ui.Shown.Count)
                   Assert.Equal(users, Q("SELECT Usr_id FROM AP_Users").RecordCount)
                   Assert.Equal("ຜູ້ບໍລິຫານລະບົບ", Q("SELECT Usr_nm FROM AP_Users WHERE Usr_id = ?", "admin")!Usr_nm.Value)
                   u.Close()

                   Dim s = Open(DRAVOTRA.My.MyProject.Forms.FrmSuppliers)
                   s.txtSuppNm.Text = "ຮ້ານ ບໍ່ມີລະຫັດ"
                   Ui.Shown.Clear()
                   ' Save and Edit are both pressed with no supplier ID; each adds one entry, and
                   ' no row with the typed name may exist afterwards.
                   s.BtnSave.PerformClick()
                   s.BtnEdit.PerformClick()
                   Assert.Equal(2, Ui.Shown.Count)
                   Assert.Equal(0, Q("SELECT Supp_ID FROM AP_Suppliers WHERE Supp_nmL = ?", "ຮ້ານ ບໍ່ມີລະຫັດ").RecordCount)
                   s.Close()
               End Sub)
    End Sub

    ''' <summary>The staff list's AddNew opens the staff form, whose save writes the staff member.</summary>
    <Fact>
    Public Sub AStaffMemberIsAddedFromTheStaffList()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Dim list = DRAVOTRA.My.MyProject.Forms.FrmStaff_item
                   list.Show()
                   ' Button2 is pressed, and the lambda fills and saves the FrmStaff that the
                   ' press opens.
                   InDialog(Of FrmStaff)(AddressOf list.Button2.PerformClick, Sub(d)
                                                                                  d.txtStaffID.Text = "ST91"
                                                                                  d.txtStaffNm.Text = "ທ້າວ ກ"
                                                                                  d.BtnSave.PerformClick()
                                                                              End Sub)
                   list.Close()
                   ' The staff row is read after the list is closed, so the save must already have
                   ' reached AP_Staffs.
                   Assert.Equal("ທ້າວ ກ", Q("SELECT Stff_nmL FROM AP_Staffs WHERE Stff_Id = ?", "ST91")!Stff_nmL.Value)
               End Sub)
    End Sub
End Class
