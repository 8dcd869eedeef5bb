Imports DRAVOTRA

''' <summary>
''' The list forms the main window's menus open: banks, bank accounts, books, units, account
''' groups, the chart of accounts, payments, receipts and notices. Each is opened inside the main
''' window as its menu opens it, driven by its buttons, and read back from the database.
''' </summary>
Public Class ListFormTests
    ' Adds one row through a list form's own new and save buttons.
    Private Shared Sub Add(ByVal addNew As Button, ByVal save As Button, ByVal ParamArray boxes() As Object)
        ' The boxes are read in pairs of control and text, so their count must be even. For
        ' (txtID, "B901", txtName, "x") the loop runs with i = 0 and then i = 2, filling txtID and
        ' then txtName. The new button is clicked before any box is filled, and save is clicked
        ' only after all of them are.
        addNew.PerformClick()
        For i As Integer = 0 To boxes.Length - 1 Step 2
            ' Each value arrives as Object and is converted to the box's String Text when
            ' assigned. Any item at an even index that is not a TextBox makes the CType fail.
            CType(boxes(i), TextBox).Text = boxes(i + 1)
        Next
        save.PerformClick()
    End Sub

    <Fact>
    Public Sub BanksAreAddedRenamedAndDeleted()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_BANK)
                   Add(f.BtnAddNew, f.BtnSave, f.txtID, "B901", f.txtName, "ທະນາຄານ ການຄ້າ")
                   Add(f.BtnAddNew, f.BtnSave, f.txtID, "B902", f.txtName, "ທະນາຄານ ພັດທະນາ")
                   ' Contains with the joined string "B901;B902;" needs both ids next to each
                   ' other, in that order, in column 1 of the grid. Other rows may still come
                   ' before or after them.
                   Assert.Contains("B901;B902;", Column(f.Fg, 1))
                   ' Selecting the existing row before editing makes the next save a rename of
                   ' B902, not a new row. The query at the end confirms this by finding only the
                   ' new name.
                   ClickRow(f.Fg, 1, "B902")
                   f.txtName.Text = "ທະນາຄານ ຮ່ວມພັດທະນາ"
                   f.BtnSave.PerformClick()
                   ClickRow(f.Fg, 1, "B901")
                   f.BtnDel.PerformClick()
                   f.Close()
                   ' LIKE 'B90%' matches both ids used here. After B901 is deleted and B902 is
                   ' renamed, exactly one row, carrying the new name, must be left.
                   Dim rs = Q("SELECT Bank_id, Bank_nm FROM AP_Bank WHERE Bank_id LIKE 'B90%'")
                   Assert.Equal(1, rs.RecordCount)
                   Assert.Equal("ທະນາຄານ ຮ່ວມພັດທະນາ", rs!Bank_nm.Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub ATakenIdOrAnEmptyFieldIsRefusedAndNothingIsWritten()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_BANK)
                   Add(f.BtnAddNew, f.BtnSave, f.txtID, "B911", f.txtName, "ທະນາຄານ ກ")
                   ' The messages are cleared so that Shown(0) is the message raised by the second
                   ' save, which reuses the id B911.
                   Ui.Shown.Clear()
                   Add(f.BtnAddNew, f.BtnSave, f.txtID, "B911", f.txtName, "ທະນາຄານ ຂ")
                   Assert.Contains("ມີໃນຖານຂໍ້ມູນແລ້ວ", Ui.Shown(0))
                   ' The first name is still stored, so the refused save wrote nothing over the
                   ' existing row.
                   Assert.Equal("ທະນາຄານ ກ", Q("SELECT Bank_nm FROM AP_Bank WHERE Bank_id = ?", "B911")!Bank_nm.Value)
                   f.Close()
                   Dim u = Open(DRAVOTRA.My.MyProject.Forms.Frm_UnitS)
                   Ui.Shown.Clear()
                   ' The unit is saved with an empty txtK_id. Exactly one message must come back,
                   ' and no AP_Unit row for U911 may exist afterwards.
                   Add(u.BtnAddNew, u.BtnSave, u.txtID, "U911", u.txtName, "ໜ່ວຍ ກ", u.txtK_id, "")
                   Assert.Equal(1, Ui.Shown.Count)
                   u.Close()
                   Assert.Equal(0, Q("SELECT Unit_id FROM AP_Unit WHERE Unit_id = ?", "U911").RecordCount)
               End Sub)
    End Sub

    <Fact>
    Public Sub BankAccountsAndBooksAreAddedAndRenamed()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Dim a = Open(DRAVOTRA.My.MyProject.Forms.Frm_Bank_Account)
                   Add(a.BtnAddNew, a.BtnSave, a.txtID, "A921", a.txtName, "ບັນຊີ ກີບ")
                   Add(a.BtnAddNew, a.BtnSave, a.txtID, "A922", a.txtName, "ບັນຊີ ໂດລາ")
                   ClickRow(a.Fg, 1, "A922")
                   a.txtName.Text = "ບັນຊີ ໂດລາ ສະຫະລັດ"
                   a.BtnSave.PerformClick()
                   a.Close()
                   ' ORDER BY Account_id puts A921 first, so a single MoveNext lands on A922, the
                   ' renamed account.
                   Dim rs = Q("SELECT Account_id, Account_nm FROM AP_Bank_Account WHERE Account_id LIKE 'A92%' ORDER BY Account_id")
                   Assert.Equal(2, rs.RecordCount)
                   rs.MoveNext()
                   Assert.Equal("ບັນຊີ ໂດລາ ສະຫະລັດ", rs!Account_nm.Value)

                   Dim b = Open(DRAVOTRA.My.MyProject.Forms.Frm_Book)
                   Add(b.BtnAddNew, b.BtnSave, b.txtID, "K921", b.txtName, "ປຶ້ມເງິນສົດ")
                   Add(b.BtnAddNew, b.BtnSave, b.txtID, "K922", b.txtName, "ປຶ້ມທະນາຄານ")
                   ClickRow(b.Fg, 1, "K921")
                   b.BtnDel.PerformClick()
                   ' After the delete, the grid no longer lists K921, and among the K92 ids the
                   ' books table keeps only K922's name.
                   Assert.DoesNotContain("K921;", Column(b.Fg, 1))
                   b.Close()
                   Assert.Equal("ປຶ້ມທະນາຄານ", Q("SELECT bookname FROM books WHERE bookid LIKE 'K92%'")!bookname.Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub UnitsAreSavedWithTheirProjectAndListedByName()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   ' Deleting before inserting lets the test run again against a database where
                   ' P931 is already stored.
                   Q("DELETE FROM AP_K WHERE K_id = ?", "P931")
                   Q("INSERT INTO AP_K (K_id, K_Nm) VALUES (?, ?)", "P931", "ໂຄງການ ນ້ຳ")
                   Dim u = Open(DRAVOTRA.My.MyProject.Forms.Frm_UnitS)
                   Add(u.BtnAddNew, u.BtnSave, u.txtID, "U931", u.txtName, "ໜ່ວຍ ກ", u.txtK_id, "P931")
                   Add(u.BtnAddNew, u.BtnSave, u.txtID, "U932", u.txtName, "ໜ່ວຍ ຂ", u.txtK_id, "P931")
                   ClickRow(u.Fg, 1, "U932")
                   ' Column 4 of the selected row shows the project's name from AP_K, not its id.
                   ' The grid therefore looks the project up through the unit's K_id.
                   Assert.Equal("ໂຄງການ ນ້ຳ", u.Fg.TextMatrix(u.Fg.Row, 4))
                   u.txtName.Text = "ໜ່ວຍ ຄ"
                   u.BtnSave.PerformClick()
                   u.Close()
                   ' Both units are found through their project id. Ordered by Unit_id, the second
                   ' row is U932, which must carry the name given in the edit.
                   Dim rs = Q("SELECT U_name FROM AP_Unit WHERE K_id = ? ORDER BY Unit_id", "P931")
                   Assert.Equal(2, rs.RecordCount)
                   rs.MoveNext()
                   Assert.Equal("ໜ່ວຍ ຄ", rs!U_name.Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub AccountGroupsGetTheNextIdAndChangeItThroughTheChangeIdForm()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   ' Emptying the group table makes the form's next id start again at "01", as the
                   ' assertion after Show checks.
                   Q("DELETE FROM AP_Group_Accc")
                   ' Counts the change rows from "02" to "20". The count is taken before and
                   ' after, so rows left by earlier runs don't matter; exactly one new row must
                   ' appear.
                   Dim changes = Function() Q("SELECT * FROM AP_Group_ACC_Change_ID WHERE Grp_Ac_ID_Old = ? AND Grp_Ac_ID_New = ?", "02", "20").RecordCount
                   Dim before = changes()
                   ' The form is shown directly rather than through Open, so its first id is read
                   ' before any button has been used.
                   Dim g = DRAVOTRA.My.MyProject.Forms.Frm_Group_accode
                   g.Show()
                   Assert.Equal("01", g.txtID.Text)
                   g.txtName.Text = "ກຸ່ມ ຊັບສິນ"
                   g.BtnSave.PerformClick()
                   ' Only the name is typed here. The id "02" comes from the form itself, as the
                   ' grid check on the next line shows.
                   Add(g.BtnAddNew, g.BtnSave, g.txtName, "ກຸ່ມ ໜີ້ສິນ")
                   Assert.Equal("01;02;", Column(g.Fg, 1))
                   ClickRow(g.Fg, 1, "02")
                   ' Button1 opens the change-id dialog, and the handler runs while it is open.
                   ' The dialog must show the selected id "02", and its own Button1 applies the
                   ' new id "20".
                   InDialog(Of Frm_Group_ACC_ChangID)(AddressOf g.Button1.PerformClick, Sub(c)
                                                                                           Assert.Equal("02", c.txtCat_id_Old.Text)
                                                                                           c.txtCat_id_New.Text = "20"
                                                                                           c.Button1.PerformClick()
                                                                                       End Sub)
                   ' The grid now lists the changed id, and in the table the row's name has moved
                   ' with it to "20".
                   Assert.Equal("01;20;", Column(g.Fg, 1))
                   g.Close()
                   Assert.Equal("ກຸ່ມ ໜີ້ສິນ", Q("SELECT Grp_Ac_nm FROM AP_Group_Accc WHERE Grp_Ac_ID = ?", "20")!Grp_Ac_nm.Value)
                   Assert.Equal(before + 1, changes())
               End Sub)
    End Sub

    ' A bill of AP_Payment or AP_Rein dated d, with the staff, bank account, project and unit its
    ' entry form joins.
    Private Shared Sub Bill(ByVal table As String, ByVal id As String, ByVal d As Date, ByVal amt As String)
        ' The shared project, unit, bank account and staff rows are created once, keyed on P941.
        ' Later calls only replace the bill itself.
        If Q("SELECT K_id FROM AP_K WHERE K_id = ?", "P941").RecordCount = 0 Then
            Q("INSERT INTO AP_K (K_id, K_Nm) VALUES (?, ?)", "P941", "ໂຄງການ ກ")
            Q("INSERT INTO AP_Unit (Unit_id, U_name, K_id) VALUES (?, ?, ?)", "U941", "ໜ່ວຍ ກ", "P941")
            Q("INSERT INTO AP_Bank_Account (Account_id, Account_nm) VALUES (?, ?)", "A941", "ບັນຊີ ກ")
            Q("INSERT INTO AP_Staffs (Stff_Id, Stff_nmL) VALUES (?, ?)", "S941", "ພະນັກງານ ກ")
        End If
        ' Deleting the bill first lets a rerun insert the same Bill_ID again.
        Q("DELETE FROM " & table & " WHERE Bill_ID = ?", id)
        ' The rate is 1 and the currency LAK, so Bill_Amt and Bill_Amt_LAK get the same amount.
        ' The date is stored as yyyy-MM-dd text, for example 2026-03-15.
        Q("INSERT INTO " & table & " (Bill_ID, Referno, Bill_Dt, Stff_Id, Account_id, K_id, Unit_id, ST, Curr, Rate, Bill_Amt, Bill_Amt_LAK, Remark) " &
          "VALUES (?, ?, ?, 'S941', 'A941', 'P941', 'U941', 0, 'LAK', 1, ?, ?, '')", id, "R-" & id, Format(d, "yyyy-MM-dd"), amt, amt)
    End Sub

    ' A payment or receipt list: lists the bills of its dates, opens the chosen one in its entry
    ' form, opens that form blank for a new one, and deletes the chosen one.
    Private Shared Sub BillList(ByVal list As Form, ByVal table As String, ByVal entry As Func(Of Form), ByVal billNo As Func(Of TextBox), ByVal prefix As String)
        ' Bills 1 and 2 fall on 10 and 15 March 2026, and bill 3 on 10 April. The search from 1 to
        ' 31 March therefore lists only the first two.
        Dim d = New Date(2026, 3, 10)
        Bill(table, prefix & "1", d, "1500")
        Bill(table, prefix & "2", d.AddDays(5), "2500")
        Bill(table, prefix & "3", d.AddMonths(1), "99")
        Open(list)
        ' The list is typed as a plain Form, so its grid and controls are looked up by name. Both
        ' list forms must carry these control names.
        Dim fg = CType(list.Controls("Fg1"), AxVSFlex8U.AxVSFlexGrid)
        CType(list.Controls("txtFdate"), DateTimePicker).Value = New Date(2026, 3, 1)
        CType(list.Controls("txtTdate"), DateTimePicker).Value = New Date(2026, 3, 31)
        CType(list.Controls("BtnSearch"), Button).PerformClick()
        Assert.Equal(prefix & "1;" & prefix & "2;", Column(fg, 1))
        ' Row 2 holds bill 2. Its amount "2500" shows in column 7 with a thousands separator and
        ' two decimals, as "2,500.00".
        Assert.Equal("2,500.00", fg.TextMatrix(2, 7))
        ' The True argument is used where the chosen bill is to be opened in its entry form. That
        ' form must show the bill's number with the number box disabled.
        ClickRow(fg, 1, prefix & "2", True)
        Assert.Equal(prefix & "2", billNo().Text)
        Assert.False(billNo().Enabled)
        ' The list's new button uses the same entry form and blanks its bill number.
        CType(list.Controls("BtnAddNew"), Button).PerformClick()
        Assert.Equal("", billNo().Text)
        ' The entry form is closed before the delete, so the delete is done from the list alone.
        entry().Close()
        ClickRow(fg, 1, prefix & "1")
        CType(list.Controls("BtnDel"), Button).PerformClick()
        ' After bill 1 is deleted, only bill 2 is listed, and bill 1's row is gone from the table.
        Assert.Equal(prefix & "2;", Column(fg, 1))
        list.Close()
        Assert.Equal(0, Q("SELECT Bill_ID FROM " & table & " WHERE Bill_ID = ?", prefix & "1").RecordCount)
    End Sub

    <Fact>
    Public Sub PaymentAndReceiptListsOpenTheChosenBillAndDeleteIt()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   ' Payments use the prefix "PL94" and receipts "RL94", giving bills PL941 to
                   ' PL943 and RL941 to RL943.
                   BillList(DRAVOTRA.My.MyProject.Forms.Frm_InList_PAYMENT, "AP_Payment", Function() DRAVOTRA.My.MyProject.Forms.Frm_Payment, Function() DRAVOTRA.My.MyProject.Forms.Frm_Payment.txtIn_no, "PL94")
                   BillList(DRAVOTRA.My.MyProject.Forms.Frm_InList_InRe, "AP_Rein", Function() DRAVOTRA.My.MyProject.Forms.Frm_RecIn, Function() DRAVOTRA.My.MyProject.Forms.Frm_RecIn.txtIn_no, "RL94")
                   ' The flag is set back to False after entry forms were opened. The statements
                   ' test below also sets it to False before it opens the notice screen.
                   AllUser.EditActive = False
               End Sub)
    End Sub

    <Fact>
    Public Sub NoticesAreListedOpenedAndDeletedWithTheirBranches()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Q("DELETE FROM Notifications WHERE certify LIKE '25-95%'")
                   ' Each string holds an id, a date and a description, split on "|". The 2024
                   ' notice falls outside the 2025 search and must not be listed.
                   For Each n In {"25-951|2025-06-02|ປະຊຸມປະຈຳເດືອນ", "25-952|2025-07-01|ກວດສອບບັນຊີ", "24-953|2024-07-01|ປີກາຍ"}
                       Dim v = n.Split("|"c)
                       Q("INSERT INTO Notifications (certify, Referno, from_date, to_date, descrip) VALUES (?, ?, ?, ?, ?)", v(0), "N-" & v(0), v(1), v(1), v(2))
                       ' Each notice gets one branch row, so the delete can be checked through
                       ' Notifications_Item.
                       Q("INSERT INTO Notifications_Item (certify, off_id) VALUES (?, ?)", v(0), "00")
                   Next
                   Dim l = Open(DRAVOTRA.My.MyProject.Forms.Frm_notifications_List)
                   l.txtFdate.Value = New Date(2025, 1, 1)
                   l.txtTdate.Value = New Date(2025, 12, 31)
                   l.BtnSearch.PerformClick()
                   Assert.Equal("25-951;25-952;", Column(l.Fg1, 1))
                   ' The from date 2025-06-02 is shown day first, as "02/06/2025".
                   Assert.Equal("02/06/2025", l.Fg1.TextMatrix(1, 3))
                   ' Opening 25-952 fills the notice screen with its description. The new button
                   ' then leaves the description empty.
                   ClickRow(l.Fg1, 1, "25-952", True)
                   Assert.Equal("ກວດສອບບັນຊີ", DRAVOTRA.My.MyProject.Forms.Frm_notifications_Show.txt_descrip.Text)
                   l.BtnAddNew.PerformClick()
                   Assert.Equal("", DRAVOTRA.My.MyProject.Forms.Frm_notifications_Show.txt_descrip.Text)
                   DRAVOTRA.My.MyProject.Forms.Frm_notifications_Show.Close()
                   ClickRow(l.Fg1, 1, "25-951")
                   l.BtnDel.PerformClick()
                   Assert.Equal("25-952;", Column(l.Fg1, 1))
                   l.Close()
                   ' Deleting a notice from the list also removes its branch rows.
                   Assert.Equal(0, Q("SELECT certify FROM Notifications_Item WHERE certify = ?", "25-951").RecordCount)
                   AllUser.EditActive = False
               End Sub)
    End Sub

    <Fact>
    Public Sub ANoticeIsAddedAndEditedFromTheListWithItsBranches()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   ' Adds a second branch, 0102, for the edit to mark beside "01".
                   Q("INSERT INTO AP_Office (off_id, off_nm) VALUES ('0102', 'ສາຂາ ໄຊທານີ')")
                   Dim l = Open(DRAVOTRA.My.MyProject.Forms.Frm_notifications_List)
                   ' Fills the open notice screen in order: the description, then a to-date two
                   ' days ahead. It then marks every grid row whose column 1 equals the office by
                   ' writing "-1" into column 0, saves with Button9 and closes the screen.
                   Dim write = Sub(text As String, office As String)
                                   Dim s = DRAVOTRA.My.MyProject.Forms.Frm_notifications_Show
                                   s.txt_descrip.Text = text
                                   s.txtTdate.Value = Today.AddDays(2)
                                   For r As Integer = 0 To s.FG1.Rows - 1
                                       If s.FG1.TextMatrix(r, 1) = office Then s.FG1.TextMatrix(r, 0) = "-1"
                                   Next
                                   s.Button9.PerformClick()
                                   s.Close()
                               End Sub
                   l.BtnAddNew.PerformClick()
                   write("ປະຊຸມ", "01")
                   ' The form makes the id itself, so the id is found again by its description.
                   Dim id = CStr(Scalar("SELECT certify FROM Notifications WHERE descrip = ?", "ປະຊຸມ"))
                   l.BtnSearch.PerformClick()
                   ClickRow(l.Fg1, 1, id)
                   ' Edit reopens the chosen notice in the notice screen. Its from date is moved
                   ' back to 1 June 2023 before the second write.
                   l.BtnEdit.PerformClick()
                   DRAVOTRA.My.MyProject.Forms.Frm_notifications_Show.txtFdate.Value = New Date(2023, 6, 1)
                   write("ປະຊຸມ ວັນສຸກ", "0102")
                   l.Close()
                   ' The edit must change the one notice in place rather than add another. It must
                   ' also leave the notice with exactly two branches, 01 and 0102, one from each
                   ' write.
                   Assert.Equal("1", CStr(Scalar("SELECT count(*) FROM Notifications WHERE certify = ?", id)))
                   Assert.Equal("ປະຊຸມ ວັນສຸກ", Scalar("SELECT descrip FROM Notifications WHERE certify = ?", id))
                   Assert.Equal("2", CStr(Scalar("SELECT count(*) FROM Notifications_Item WHERE certify = ?", id)))
                   Assert.Equal("2", CStr(Scalar("SELECT count(*) FROM Notifications_Item WHERE certify = ? AND off_id IN ('01', '0102')", id)))
                   AllUser.EditActive = False
               End Sub)
    End Sub

    ' The notice screen's statement editor saves the whole BLS table from its grid, so the
    ' stored statements must be in the grid when it opens. Its button's panel is hidden in the
    ' design, so the test shows it.
    <Fact>
    Public Sub SavingTheNoticeScreensStatementsKeepsTheStoredOnes()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Q("INSERT INTO BLS (SF_id, No, SF_nm, grp) VALUES (?, ?, ?, ?)", "B1", "1", "ຊັບສົມບັດ", "Grp")
                   AllUser.EditActive = False
                   Dim s = Open(DRAVOTRA.My.MyProject.Forms.Frm_notifications_Show)
                   s.Panel1.Visible = True
                   ' Edit followed by save writes the grid back to BLS. The seeded B1 row must
                   ' still be there afterwards, with its name unchanged.
                   s.BtnEdit.PerformClick()
                   s.BtnSave.PerformClick()
                   s.Close()
                   Assert.Equal(1, Q("SELECT SF_id FROM BLS WHERE SF_id = ? AND SF_nm = ?", "B1", "ຊັບສົມບັດ").RecordCount)
               End Sub)
    End Sub

    <Fact>
    Public Sub AccountsAreAddedFromTheChartEditedThroughItAndDeleted()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   ' Removes any 961 accounts left by earlier runs.
                   Q("DELETE FROM ACC_CODE WHERE AC_CODE LIKE '961%'")
                   Dim c = Open(DRAVOTRA.My.MyProject.Forms.FrmAcc_Code)
                   For Each a In {"9611|ເງິນສົດ", "9612|ເງິນຝາກ"}
                       ' Each click of the new button opens Frm_NewAcc. Its default instance is
                       ' filled with the code, the Lao name and an English name built from the
                       ' code, then saved.
                       c.BtnAddNew.PerformClick()
                       Dim f = DRAVOTRA.My.MyProject.Forms.Frm_NewAcc
                       f.txtAc_code.Text = a.Split("|"c)(0)
                       f.txtAc_NmL.Text = a.Split("|"c)(1)
                       f.txtAc_NmE.Text = "Account " & a.Split("|"c)(0)
                       f.BtnSave.PerformClick()
                   Next
                   DRAVOTRA.My.MyProject.Forms.Frm_NewAcc.Close()
                   ' Searching "961" matches the codes, so both new accounts are listed.
                   c.txtSearch.Text = "961"
                   c.BtnSearch.PerformClick()
                   Assert.Equal("9611;9612;", Column(c.Fg1, 1))
                   ' Opening 9612 for editing disables the code box, so only its names can change.
                   ClickRow(c.Fg1, 1, "9612", True)
                   Dim e = DRAVOTRA.My.MyProject.Forms.Frm_NewAcc
                   Assert.False(e.txtAc_code.Enabled)
                   Assert.Equal("ເງິນຝາກ", e.txtAc_NmL.Text)
                   e.txtAc_NmL.Text = "ເງິນຝາກທະນາຄານ"
                   e.BtnSave.PerformClick()
                   e.Close()
                   ClickRow(c.Fg1, 1, "9611")
                   c.BtnDel.PerformClick()
                   ' "ທະນາຄານ" is part of 9612's new name. The search finds 9612 by that name, and
                   ' 9611 is no longer listed because it was deleted.
                   c.txtSearch.Text = "ທະນາຄານ"
                   c.BtnSearch.PerformClick()
                   Assert.Equal("9612;", Column(c.Fg1, 1))
                   c.Close()
                   ' Exactly one 961 account remains, and it carries the edited name.
                   Dim rs = Q("SELECT Name_L FROM ACC_CODE WHERE AC_CODE LIKE '961%'")
                   Assert.Equal(1, rs.RecordCount)
                   Assert.Equal("ເງິນຝາກທະນາຄານ", rs!Name_L.Value)
                   AllUser.EditActive = False
               End Sub)
    End Sub
End Class
