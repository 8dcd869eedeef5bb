Imports DRAVOTRA
Imports System.Reflection
Imports AxVSFlex8U

''' <summary>Adjustment vouchers, opening balances and the period work.</summary>
Public Class AdjustmentTests
    ' The program's default form instances (kept per thread: read on the UI thread).
    Private Shared ReadOnly Property Forms As DRAVOTRA.My.MyProject.MyForms
        Get
            ' Default instances are created on first read. The tests open forms this way and also
            ' read back, by the same name, a form that a button of the program has opened (the
            ' voucher after a double-click in the list, FrmOpening after New). So they depend on
            ' the program opening those forms through these same instances.
            Return DRAVOTRA.My.MyProject.Forms
        End Get
    End Property

    ' The unit, donor, book and accounts the vouchers are booked on.
    Private Shared Sub MakeData()
        ' Every delete runs before any insert, so rows left by an earlier test or run cannot clash
        ' with the inserts. AP_List_of_Category, AP_Donnor and books are emptied whole, while
        ' AP_Office and Acc_Code lose only the ids inserted here.
        For Each s As String In {"DELETE FROM AP_Office WHERE off_id IN ('010101', '010102')", "DELETE FROM AP_List_of_Category", "DELETE FROM AP_Donnor", "DELETE FROM books", "DELETE FROM Acc_Code WHERE AC_CODE IN ('1111', '2222', '6111')",
                         "INSERT INTO AP_Office (off_id, off_nm, ck) VALUES ('010101', 'ໜ່ວຍງານ ທົດລອງ', 1), ('010102', 'ໜ່ວຍງານ ສອງ', 1)",
                         "INSERT INTO AP_List_of_Category (cat_id, cat_nm_L) VALUES ('I.1', 'ທົ່ວໄປ')",
                         "INSERT INTO AP_Donnor (Don_ID, Don_Nm_L, Don_Sym) VALUES ('01', 'ລັດ', 'GOV')",
                         "INSERT INTO books (bookid, bookname) VALUES ('GL', 'ປຶ້ມບັນຊີທົ່ວໄປ')",
                         "INSERT INTO Acc_Code (AC_CODE, Name_L) VALUES ('1111', 'ເງິນສົດ'), ('2222', 'ໜີ້ຕ້ອງສົ່ງ'), ('6111', 'ຄ່າໃຊ້ຈ່າຍ')"}
            ' The statements run one at a time. A failing one throws and ends the test before any
            ' form is opened.
            MDConnection.Conn.Execute(s)
        Next
    End Sub

    ' The user's moves on a grid: a click on a cell, a key down, typing and ending the edit, a key up.
    Private Shared Sub Click(ByVal g As AxVSFlexGrid, ByVal r As Integer, ByVal c As Integer)
        ' The stub adds only its inner DataGridView to Controls, so index 0 is that grid. Setting
        ' CurrentCell while no change of the stub's own is in progress goes through
        ' CurrentCellChanged to MoveTo, so SelChange fires as for a user's click. No MouseDown is
        ' raised, so form code that answers to a press does not run.
        Dim dgv = CType(g.Controls(0), DataGridView)
        dgv.CurrentCell = dgv.Rows(r).Cells(c)
    End Sub

    Private Shared Sub Raise(ByVal g As AxVSFlexGrid, ByVal name As String, ByVal e As EventArgs)
        ' The private handler is found by its exact name. A misspelt name makes GetMethod return
        ' Nothing, and Invoke then throws NullReferenceException. The inner grid is passed as
        ' sender, as the Handles clause would pass it, and the handler converts the arguments
        ' (button code, twips, shift state read from the real keyboard) before raising the grid's
        ' public event.
        GetType(VSFlex8.VSFlexGrid).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {g.Controls(0), e})
    End Sub

    ''' <summary>
    ''' BeginEdit is cancelled by the stub when Editable is flexEDNone, in the header row and in a
    ''' Boolean column. EditingControl is then Nothing and setting its Text throws, so text may only
    ''' be typed into cells the form has opened for editing. EndEdit raises CellEndEdit and so
    ''' AfterEdit, which runs the form's edit handler before the key up.
    ''' </summary>
    Private Shared Sub Type(ByVal g As AxVSFlexGrid, ByVal r As Integer, ByVal c As Integer, ByVal text As String)
        Click(g, r, c)
        Dim dgv = CType(g.Controls(0), DataGridView)
        ' The form's KeyDown handler sees key code 49 (Keys.D1), not the text typed below.
        Raise(g, "mGrid_KeyDown", New KeyEventArgs(Keys.D1))
        If text IsNot Nothing Then
            dgv.BeginEdit(True)
            dgv.EditingControl.Text = text
            dgv.EndEdit()
        End If
        ' The Enter key up is raised straight into the handler, so it reaches the form's KeyUp
        ' code even though the inner grid swallows Enter on its own. With text Nothing, only these
        ' two key events reach the form and the cell keeps whatever the form put there.
        Raise(g, "mGrid_KeyUp", New KeyEventArgs(Keys.Enter))
    End Sub

    ' A new voucher opened as the menu opens it, with its amount typed.
    Private Shared Function NewVoucher(ByVal amount As String) As Frm_Acc_Adjust
        ' AllUser's flag is reached through the type and not an instance, so a value left by an
        ' earlier test would carry into this form. It is cleared before Open so the form starts as
        ' a new voucher.
        AllUser.EditActive = False
        Dim f = Open(Forms.Frm_Acc_Adjust)
        f.txtAmount.Text = amount
        Return f
    End Function

    ' A voucher of two lines through the form, as a user types it: the amount, the debit account and
    ' its amount, the credit account and its amount; the last Enter finds it balanced and saves it.
    Private Shared Function EnterVoucher(ByVal amount As String, ByVal dr As String, ByVal cr As String) As Frm_Acc_Adjust
        ' Row 1 carries the debit account in column 1 and row 2 the credit account in column 2.
        ' Columns 4 and 5 get only the key presses, so their amounts are filled by the form from
        ' txtAmount: the first test reads 1000 back from both sides after typing "1000" here.
        Dim f = NewVoucher(amount)
        f.txt_descrip.Text = "ປັບປຸງ " & dr
        Type(f.FG, 1, 1, dr)
        Type(f.FG, 1, 4, Nothing)
        Type(f.FG, 2, 2, cr)
        Type(f.FG, 2, 5, Nothing)
        Return f
    End Function

    <Fact>
    Public Sub AnAdjustmentVoucherIsEnteredAndSaved()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   MakeData()
                   ' Emptied so that the count below covers only what entering this one voucher
                   ' adds.
                   Ui.Shown.Clear()
                   Dim f = EnterVoucher("1000", "6111", "1111")
                   ' One entry for the whole voucher: the lines and the save together add exactly
                   ' one.
                   Assert.Equal(1, Ui.Shown.Count)
                   ' NULLS LAST matters because a descending sort in PostgreSQL puts nulls first.
                   ' Rows inserted by hand in other tests may have no last_update and would
                   ' otherwise be read ahead of the voucher just saved.
                   Dim bill = Q("SELECT certify FROM AP_ACC_Adjust ORDER BY last_update DESC NULLS LAST LIMIT 1").Fields("certify").Value.ToString
                   ' "AJ-", a four-digit year, "-", five digits: for example AJ-yyyy-00017.
                   Assert.Matches("^AJ-\d{4}-\d{5}$", bill)
                   Dim head = Q("SELECT * FROM AP_ACC_Adjust WHERE certify = ?", bill)
                   Assert.Equal("010101", head.Fields("Com_id").Value.ToString)
                   Assert.Equal(1000.0, CDbl(head.Fields("TotalAmountDr").Value))
                   ' The header keeps the amount as text as well as a number; the exact text for
                   ' 1000 is checked.
                   Assert.Equal("ໜຶ່ງພັນ ກີບ", head.Fields("Amount_Later").Value.ToString)
                   ' Ordered by ac_code, the credit line on 1111 comes before the debit line on
                   ' 6111, so the checks below read it without a MoveNext.
                   Dim items = Q("SELECT ac_code, amt_dr, amt_cr, com_id FROM AP_ACC_Adjust_Item WHERE certify = ? ORDER BY ac_code", bill)
                   Assert.Equal(2, items.RecordCount)
                   Assert.Equal("1111", items.Fields("ac_code").Value.ToString)
                   Assert.Equal(1000.0, CDbl(items.Fields("amt_cr").Value))
                   Assert.Equal("010101", items.Fields("com_id").Value.ToString)
                   ' The form is ready for the next voucher, numbered after this one.
                   Assert.Equal(Left(bill, 8) & Format(CInt(Right(bill, 5)) + 1, "00000"), f.txtBill_no.Text)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AnAdjustmentRefusedForWantOfAUnitStaysOnTheScreen()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   MakeData()
                   ' The count is kept as text and compared as text, so any new header row fails
                   ' the test whatever its content.
                   Dim before = Scalar("SELECT count(*) FROM AP_ACC_Adjust").ToString
                   Dim f = NewVoucher("400")
                   Type(f.FG, 1, 1, "6111")
                   Type(f.FG, 1, 4, Nothing)
                   Type(f.FG, 2, 2, "1111")
                   ' The unit is cleared after both accounts are typed and before the last Enter,
                   ' so only the save that Enter starts meets the missing unit.
                   f.txt_Component_id.Text = ""
                   Type(f.FG, 2, 5, Nothing)
                   Assert.Equal(before, Scalar("SELECT count(*) FROM AP_ACC_Adjust").ToString)
                   ' The typed lines are still in the grid, unlike after a save, when the form is
                   ' made ready for the next voucher.
                   Assert.Equal("6111", f.FG.TextMatrix(1, 1))
                   Assert.Equal("1111", f.FG.TextMatrix(2, 2))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AnAmountBoxLeftEmptyStaysEmpty()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   MakeData()
                   Dim f = NewVoucher("")
                   ' OnLostFocus is protected on Control, so it is called through reflection. This
                   ' runs the box's LostFocus handlers without moving focus. The check is that an
                   ' empty box is not turned into a formatted number.
                   GetType(Control).GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.txtAmount, {EventArgs.Empty})
                   Assert.Equal("", f.txtAmount.Text)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheListReopensAVoucherWithItsLines()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   MakeData()
                   ' The saving form is closed before the list opens, so the reopened voucher
                   ' comes from the list alone.
                   EnterVoucher("250", "6111", "2222").Close()
                   Dim bill = Q("SELECT certify FROM AP_ACC_Adjust ORDER BY last_update DESC NULLS LAST LIMIT 1").Fields("certify").Value.ToString
                   Dim list = Open(Forms.Frm_Acc_Adjust_List)
                   ' The range starts at 1 to skip the header row and holds Rows - 1 numbers, so
                   ' it covers rows 1 through Rows - 1. First throws InvalidOperationException if
                   ' the bill is not listed.
                   Dim r = Enumerable.Range(1, list.Fg1.Rows - 1).First(Function(i) list.Fg1.TextMatrix(i, 2) = bill)
                   Assert.Equal("250.00", list.Fg1.TextMatrix(r, 6))
                   ClickCell(list.Fg1, r, 2, True)
                   ' The voucher is read through its default instance, which is the form the
                   ' list's double-click filled.
                   Dim f = Forms.Frm_Acc_Adjust
                   Assert.Equal(bill, f.txtBill_no.Text)
                   ' A reopened voucher's number cannot be typed over.
                   Assert.False(f.txtBill_no.Enabled)
                   Assert.Equal("01", f.txtdonnor_id.Text)
                   Assert.Equal("6111", f.FG.TextMatrix(1, 1))
                   Assert.Equal("2222", f.FG.TextMatrix(2, 2))
                   Assert.Equal("250.00", f.FG.TextMatrix(2, 11))
                   ' Its preview shows both lines.
                   f.Button1.PerformClick()
                   ' Last takes the preview opened most recently and throws if none is open.
                   Dim pv = Application.OpenForms.OfType(Of FrmPreview)().Last()
                   Dim shown = Previewed().Rows
                   Assert.Equal("6111,2222", String.Join(",", shown.Rows.Cast(Of DataRow)().Select(Function(x) x("ac_code").ToString)))
                   pv.Dispose()
                   ' Saved again, the voucher keeps its number and its two lines.
                   f.Button9.PerformClick()
                   Assert.Equal(2, CInt(Q("SELECT count(*) AS n FROM AP_ACC_Adjust_Item WHERE certify = ?", bill).Fields("n").Value))
                   Assert.Equal(1, CInt(Q("SELECT count(*) AS n FROM AP_ACC_Adjust WHERE certify = ?", bill).Fields("n").Value))
                   ' Saved over with a line amount cleared, the save stops and the voucher keeps its lines.
                   Dim dgv = CType(f.FG.Controls(0), DataGridView)
                   Click(f.FG, 1, 4)
                   dgv.BeginEdit(True) : dgv.EditingControl.Text = "" : dgv.EndEdit()
                   ' PerformClick runs the save handler at once on this thread, so the exception
                   ' thrown inside it reaches Assert.Throws here. The next count shows both lines
                   ' were still stored after it.
                   Assert.Throws(Of InvalidCastException)(AddressOf f.BtnSave.PerformClick)
                   Assert.Equal(2, CInt(Q("SELECT count(*) AS n FROM AP_ACC_Adjust_Item WHERE certify = ?", bill).Fields("n").Value))
                   f.Close()
                   list.Close()
               End Sub)
    End Sub

    ' The list as the menu opens it, on the working year.
    Private Shared Function OpeningList() As Frm_Opening_List
        Return Open(Forms.Frm_Opening_List)
    End Function

    ' A new opening balance through the list's New button: account, debit, Enter, Enter.
    Private Shared Sub EnterOpening(ByVal list As Frm_Opening_List, ByVal code As String, ByVal dr As String)
        ' The New button opens FrmOpening, which is then read through its default instance.
        list.BtnAddNew.PerformClick()
        Dim f = Forms.FrmOpening
        ' FindString returns the first item beginning with "010101", or -1, which would leave no
        ' unit chosen.
        f.Cmb_Component.SelectedIndex = f.Cmb_Component.FindString("010101")
        f.txtAcc_code.Text = code
        f.txtAcc_nm.Text = "ບັນຊີ " & code
        f.txtamt_Dr.Text = dr
        ' Enter in the debit box and then in the credit box is the form's whole entry path; the
        ' second Enter leads to the save that the tests then read from Opening.
        Key(f.txtamt_Dr, Keys.Enter)
        Key(f.txtamt_Cr, Keys.Enter)
        f.Close()
    End Sub

    <Fact>
    Public Sub OpeningBalancesAreEnteredListedAndEdited()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   MakeData()
                   ' Both units' openings are removed so the list's row count and totals hold
                   ' whatever earlier tests left.
                   MDConnection.Conn.Execute("DELETE FROM Opening WHERE com_ID IN ('010101', '010102')")
                   Dim list = OpeningList()
                   EnterOpening(list, "1111", "5000")
                   ' An opening with a zero debit is still stored and listed: the list has three
                   ' rows (header plus two), yet its debit total stays 5,000.00.
                   EnterOpening(list, "2222", "0")
                   Dim y = Year(CDate(AllUser.MWorkSetting))
                   Dim row = Q("SELECT * FROM Opening WHERE com_ID = '010101' AND acc_code = '1111'")
                   Assert.Equal(1, row.RecordCount)
                   ' The opening is dated the first of January of the working year, not the
                   ' working date itself.
                   Assert.Equal(New Date(y, 1, 1), CDate(row.Fields("date_work").Value))
                   Assert.Equal(5000.0, CDbl(row.Fields("amt_dr").Value))
                   ' The list shows both, with their totals.
                   list.Cmb_Component.SelectedIndex = list.Cmb_Component.FindString("010101")
                   Assert.Equal(3, list.Fg1.Rows)
                   Assert.Equal("1111", list.Fg1.TextMatrix(1, 3))
                   Assert.Equal("5,000.00", list.txtDr.Text)
                   list.Button3.PerformClick()
                   Dim pv = Application.OpenForms.OfType(Of FrmPreview)().Last()
                   ' The preview's report holds one row for each of the two openings.
                   Assert.Equal(2, CType(pv.ReportViewer.ReportSource, CrystalDecisions.CrystalReports.Engine.ReportDocument).Rows.Rows.Count)
                   Assert.Contains("Text5: " & list.Cmb_Component.Text, pv.ReportViewer.Text)
                   pv.Dispose()
                   ' Edit: the row opens in the form, a new amount is saved over it.
                   Click(list.Fg1, 1, 3)
                   ' The stub multiplies pixels by 15, so the list's MouseUp handler gets button 1
                   ' at 75, 75 twips. This follows the click on row 1, column 3, which the Edit
                   ' button then opens.
                   Raise(list.Fg1, "mGrid_MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                   list.BtnEdit.PerformClick()
                   Dim f = Forms.FrmOpening
                   Assert.Equal("1111", f.txtAcc_code.Text)
                   ' The stored 5000 comes back into the box formatted with a thousands separator
                   ' and two decimals.
                   Assert.Equal("5,000.00", f.txtamt_Dr.Text)
                   f.txtamt_Dr.Text = "7000"
                   Key(f.txtamt_Dr, Keys.Enter)
                   Key(f.txtamt_Cr, Keys.Enter)
                   f.Close()
                   row = Q("SELECT * FROM Opening WHERE com_ID = '010101' AND acc_code = '1111'")
                   ' Still one row: the edit saved over the opening instead of adding a second.
                   Assert.Equal(1, row.RecordCount)
                   Assert.Equal(7000.0, CDbl(row.Fields("amt_dr").Value))
                   list.Close()
               End Sub)
    End Sub

    ' An account search that finds nothing counts no lines and no pages.
    <Fact>
    Public Sub AnOpeningSearchThatFindsNothingCountsNoLines()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   MakeData()
                   MDConnection.Conn.Execute("DELETE FROM Opening WHERE com_ID IN ('010101', '010102')")
                   Dim list = OpeningList()
                   EnterOpening(list, "1111", "900")
                   list.Cmb_Component.SelectedIndex = list.Cmb_Component.FindString("010101")
                   list.txtIn_no.Text = "9999"
                   list.Button11.PerformClick()
                   ' The whole label is compared, spaces included, for a search that matched no
                   ' account.
                   Assert.Equal(" ທັງໝົດ0 ລາຍການ", list.LbTotal.Text)
                   ' Page 1 of 0 pages when nothing is found.
                   Assert.Equal("1/0", list.lblpage_total.Text)
                   list.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AnOpeningBalanceMovesToAnotherUnit()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   MakeData()
                   MDConnection.Conn.Execute("DELETE FROM Opening WHERE com_ID IN ('010101', '010102')")
                   Dim list = OpeningList()
                   EnterOpening(list, "1111", "900")
                   list.Cmb_Component.SelectedIndex = list.Cmb_Component.FindString("010101")
                   Click(list.Fg1, 1, 3)
                   Raise(list.Fg1, "mGrid_MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                   ' Column 1 of the chosen row holds Bill_Auto, which finds the opening again
                   ' after it has moved.
                   Dim bill = list.Fg1.TextMatrix(1, 1)
                   Ui.Shown.Clear()
                   InDialog(Sub() list.Button16.PerformClick(),
                         Sub(d As Frm_Chang_Com_Open)
                             ' The dialog starts on the opening's present unit.
                             Assert.Equal("010101", d.txt_Component_id.Text)
                             d.Cmb_Component_New.SelectedIndex = d.Cmb_Component_New.FindString("010102")
                             d.Button2.PerformClick()
                         End Sub)
                   Assert.Equal(1, Ui.Shown.Count)
                   ' The same opening, found by Bill_Auto, now belongs to 010102.
                   Assert.Equal("010102", Q("SELECT com_ID FROM Opening WHERE Bill_Auto = ?", bill).Fields("com_ID").Value.ToString)
                   list.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosingTheYearCarriesTheBalancesForward()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   MakeData()
                   Dim y = Year(CDate(AllUser.MWorkSetting))
                   ' Openings of later years are deleted for every unit so that only this close
                   ' can create rows for y + 1. The data gives 1111 an opening of 5000 debit and a
                   ' 300 credit in the journal, so 4700 should carry forward. 6111 has 300 in the
                   ' journal and 200 in the adjustment line, 500 in all. The adjustment has no
                   ' credit line, so 1111 is not reduced by the 200.
                   For Each s As String In {"DELETE FROM Opening WHERE com_ID = '010101' OR year(date_work) > " & y, "DELETE FROM gen_jn WHERE com_id = '010101'", "DELETE FROM AP_ACC_Adjust_Item WHERE com_id = '010101'",
                                            "INSERT INTO Opening (Bill_Auto, date_work, com_ID, acc_code, acc_name, amount_dr, amount_cr, amt_dr, amt_cr, Curr_i, Rate_i) VALUES ('99999999999', '" & y & "-01-01', '010101', '1111', 'ເງິນສົດ', 5000, 0, 5000, 0, 'LAK', 1)",
                                            "INSERT INTO gen_jn (certify, date_work, com_id, ac_code, amt_dr, amt_cr, curr) VALUES ('T1', '" & y & "-03-01', '010101', '6111', 300, 0, 'LAK'), ('T1', '" & y & "-03-01', '010101', '1111', 0, 300, 'LAK')",
                                            "INSERT INTO AP_ACC_Adjust_Item (certify, date_work, com_id, ac_code, amt_dr, amt_cr, curr) VALUES ('T2', '" & y & "-12-31', '010101', '6111', 200, 0, 'LAK')"}
                       MDConnection.Conn.Execute(s)
                   Next
                   Ui.Shown.Clear()
                   Dim close = Sub(unit As String) InDialog(Sub() Forms.Frm_Close_Acct.ShowDialog(),
                                                         Sub(d As Frm_Close_Acct)
                                                             ' Math.Max turns a not-found -1 into 0, the first
                                                             ' item. close("") relies on that item being the
                                                             ' all-units choice that the comment below says is
                                                             ' refused.
                                                             d.Cmb_Component.SelectedIndex = Math.Max(0, d.Cmb_Component.FindString(unit))
                                                             d.BtnSearch.PerformClick()
                                                         End Sub)
                   ' "All units" is refused: a close is made for one unit.
                   close("")
                   ' Single also checks that the refusal showed exactly one message.
                   Assert.Equal("ເລືອກສາຂາກ່ອນ", Ui.Shown.Single())
                   Assert.Equal(0, CInt(Q("SELECT count(*) AS n FROM Opening WHERE year(date_work) = " & y + 1).Fields("n").Value))
                   close("010101")
                   Dim next1 = Q("SELECT acc_code, amt_dr, amt_cr FROM Opening WHERE com_ID = '010101' AND year(date_work) = " & y + 1 & " ORDER BY acc_code")
                   Assert.Equal(2, next1.RecordCount)
                   Assert.Equal("1111", next1.Fields("acc_code").Value.ToString)
                   Assert.Equal(4700.0, CDbl(next1.Fields("amt_dr").Value))
                   next1.MoveNext()
                   ' The loss of the journal and the adjustments (300 + 200) goes to 129.
                   Assert.Equal("129", next1.Fields("acc_code").Value.ToString)
                   Assert.Equal(500.0, CDbl(next1.Fields("amt_dr").Value))
                   ' Closing the year sets my_lock on that year's journal rows; one row of T1 is
                   ' checked.
                   Assert.Equal(1, CInt(Q("SELECT my_lock FROM gen_jn WHERE certify = 'T1' LIMIT 1").Fields("my_lock").Value))
                   ' A second close of the same year is refused.
                   close("010101")
                   ' Still two rows for y + 1: the second close added nothing.
                   Assert.Equal(2, CInt(Q("SELECT count(*) AS n FROM Opening WHERE com_ID = '010101' AND year(date_work) = " & y + 1).Fields("n").Value))
                   Assert.Contains("ໄດ້ປິດບັນຊີແລ້ວ", Ui.Shown.Last())
               End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAllRemovesTheAdjustmentsOfTheChosenUnitInThePeriod()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   MakeData()
                   ' d0 is the working date as yyyy-MM-dd, and Left(d0, 4) its year. The two
                   ' vouchers, one for each unit, share that date so that only the unit decides
                   ' which one goes.
                   Dim d0 = Format(CDate(AllUser.MWorkSetting), "yyyy-MM-dd"), a = "AJ-" & Left(d0, 4) & "-90001", b = "AJ-" & Left(d0, 4) & "-90002"
                   For Each s As String In {"DELETE FROM AP_ACC_Adjust", "DELETE FROM AP_ACC_Adjust_Item",
                                            "INSERT INTO AP_ACC_Adjust (certify, date_work, com_id, Rate, amount, net_amt) VALUES ('" & a & "', '" & d0 & "', '010101', 1, 5, 5), ('" & b & "', '" & d0 & "', '010102', 1, 5, 5)",
                                            "INSERT INTO AP_ACC_Adjust_Item (certify, date_work, com_id, ac_code) VALUES ('" & a & "', '" & d0 & "', '010101', '1111'), ('" & b & "', '" & d0 & "', '010102', '1111')"}
                       MDConnection.Conn.Execute(s)
                   Next
                   Dim delete = Sub() InDialog(Sub() Forms.Frm_Delete_ALL.ShowDialog(),
                                            Sub(d As Frm_Delete_ALL)
                                                d.OptAj.Checked = True
                                                d.Cmb_Component.SelectedIndex = d.Cmb_Component.FindString("010101")
                                                d.BtnDel.PerformClick()
                                            End Sub)
                   ' Answered No, the question leaves everything in place.
                   Ui.Answer = "No"
                   ' Answer goes back to "Yes" in Finally, so the second delete and later tests
                   ' get Yes even if this run throws.
                   Try
                       delete()
                   Finally
                       Ui.Answer = "Yes"
                   End Try
                   ' After No, both vouchers are still there.
                   Assert.Equal(2, CInt(Q("SELECT count(*) AS n FROM AP_ACC_Adjust").Fields("n").Value))
                   delete()
                   ' string_agg over what is left returns only b in both the header and the line
                   ' table. 010101's voucher went and 010102's stayed.
                   Assert.Equal(b, Q("SELECT string_agg(certify, ',') AS c FROM AP_ACC_Adjust").Fields("c").Value.ToString)
                   Assert.Equal(b, Q("SELECT string_agg(certify, ',') AS c FROM AP_ACC_Adjust_Item").Fields("c").Value.ToString)
               End Sub)
    End Sub

    ' The unit picked is the one whose rows go, whether its id fills the list's id column or
    ' another unit has its name.
    <Theory>
    <InlineData("01010300001", "ໜ່ວຍງານ ສາມ")>
    <InlineData("010103", "ໜ່ວຍງານ ສອງ")>
    Public Sub DeleteAllRemovesOnlyTheUnitPicked(ByVal unit As String, ByVal name As String)
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   MakeData()
                   Dim d0 = Format(CDate(AllUser.MWorkSetting), "yyyy-MM-dd")
                   ' The first case has an eleven-character id that starts with 010103. The second
                   ' reuses the name of 010102, so a delete that went by name would also take
                   ' AJ-2.
                   Q("INSERT INTO AP_Office (off_id, off_nm, ck) VALUES (?, ?, 1)", unit, name)
                   MDConnection.Conn.Execute("DELETE FROM AP_ACC_Adjust")
                   MDConnection.Conn.Execute("INSERT INTO AP_ACC_Adjust (certify, date_work, com_id, Rate, amount, net_amt) VALUES ('AJ-1', '" & d0 & "', '" & unit & "', 1, 5, 5), ('AJ-2', '" & d0 & "', '010102', 1, 5, 5)")
                   InDialog(Sub() Forms.Frm_Delete_ALL.ShowDialog(),
                            Sub(d As Frm_Delete_ALL)
                                d.OptAj.Checked = True
                                d.Cmb_Component.SelectedIndex = d.Cmb_Component.FindString(unit)
                                d.BtnDel.PerformClick()
                            End Sub)
                   ' The extra unit is removed again so it does not stay in AP_Office for other
                   ' tests.
                   Q("DELETE FROM AP_Office WHERE off_id = ?", unit)
                   ' Only AJ-2, the voucher of 010102, may remain.
                   Assert.Equal("AJ-2", Q("SELECT string_agg(certify, ',') AS c FROM AP_ACC_Adjust").Fields("c").Value.ToString)
               End Sub)
    End Sub

    ' A report group and one account line of it, typed into a set-up form (its edit button, grids,
    ' cell lists and save buttons) and saved.
    Private Shared Sub GroupWithOneLine(ByVal f As Form, ByVal edit As Button, ByVal book As AxVSFlexGrid, ByVal lines As AxVSFlexGrid, ByVal status As ComboBox,
                                        ByVal chek As ComboBox, ByVal list As ComboBox, ByVal saveGroups As Button, ByVal saveLines As Button)
        Open(f)
        edit.PerformClick()
        ' The group goes into row 1 of the group grid: its id in column 1, its name in column 2.
        Type(book, 1, 1, "T9")
        Type(book, 1, 2, "ທົດລອງ")
        Click(book, 1, 4)
        ' The status is picked from the list the form shows for column 4 after the click there.
        ' Index 1 is stored as grp "Grp", as the later assertion reads.
        status.SelectedIndex = 1
        saveGroups.PerformClick()
        ' The group row is chosen again before the lines are typed, so the line is saved under
        ' group T9.
        Click(book, 1, 1)
        Type(lines, 1, 1, "1")
        Type(lines, 1, 2, "2222")
        Type(lines, 1, 3, "ໜີ້ຕ້ອງສົ່ງ")
        Click(lines, 1, 4)
        ' Index 1 of the check list is stored as chk "CR", and index 1 of the second list as
        ' List_id 1 with its text.
        chek.SelectedIndex = 1
        Click(lines, 1, 7)
        list.SelectedIndex = 1
        saveLines.PerformClick()
        f.Close()
    End Sub

    <Fact>
    Public Sub TheDecliningProvisionAndThePayablesKeepTheirGroupsAndLines()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   MakeData()
                   ' Both group tables and their _Item tables are emptied, so exactly one row of
                   ' each is expected after the save.
                   For Each t As String In {"Declining_provision", "Acc_payable"}
                       MDConnection.Conn.Execute("DELETE FROM " & t) : MDConnection.Conn.Execute("DELETE FROM " & t & "_Item")
                   Next
                   Dim d = Forms.Frm_Declining_Porvision
                   ' The two forms are driven alike, but their edit buttons differ: Button31 on
                   ' one, BtnEdit on the other.
                   GroupWithOneLine(d, d.Button31, d.FG_AC_Book, d.FG_AC, d.Cmb_Status, d.cmb_chek, d.cmb_list, d.Button25, d.Button28)
                   Dim p = Forms.Frm_Acount_payable_Receivable
                   GroupWithOneLine(p, p.BtnEdit, p.FG_AC_Book, p.FG_AC, p.Cmb_Status, p.cmb_chek, p.cmb_list, p.Button25, p.Button28)
                   For Each t As String In {"Declining_provision", "Acc_payable"}
                       Dim g = Q("SELECT * FROM " & t)
                       Assert.Equal(1, g.RecordCount)
                       Assert.Equal("T9|ທົດລອງ|Grp", g.Fields("SF_id").Value.ToString & "|" & g.Fields("SF_nm").Value.ToString & "|" & g.Fields("grp").Value.ToString)
                       Dim l = Q("SELECT * FROM " & t & "_Item")
                       Assert.Equal(1, l.RecordCount)
                       ' kong is 0 because the line was saved without it being set.
                       Assert.Equal("T9|2222|CR|ເຄື່ອນໄຫວ|1|0", String.Join("|", {"SF_id", "AC_code", "chk", "List", "List_id", "kong"}.Select(Function(c) l.Fields(c).Value.ToString)))
                   Next
               End Sub)
    End Sub

    ' Two lines of one account with their own flags (as the payables report's set-up saves them)
    ' keep them when the group's lines are saved again.
    <Fact>
    Public Sub TheDecliningProvisionAndThePayablesKeepTheFlagsOfTwoLinesOfOneAccount()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   For Each t As String In {"Declining_provision", "Acc_payable"}
                       Q("DELETE FROM " & t) : Q("DELETE FROM " & t & "_Item")
                       ' The two lines share account 2222 and differ only in chk, kong and phk.
                       Q("INSERT INTO " & t & " (SF_id, SF_nm) VALUES ('T9', 'ທົດລອງ')")
                       Q("INSERT INTO " & t & "_Item (SF_id, AC_code, chk, kong, phk) VALUES ('T9', '2222', 'DR', 1, 0), ('T9', '2222', 'CR', 0, 1)")
                   Next
                   Dim d = Open(Forms.Frm_Declining_Porvision)
                   ' The lines are saved again unchanged: edit, choose the group row, then save
                   ' the lines.
                   d.Button31.PerformClick() : Click(d.FG_AC_Book, 1, 1) : d.Button28.PerformClick() : d.Close()
                   Dim p = Open(Forms.Frm_Acount_payable_Receivable)
                   p.BtnEdit.PerformClick() : Click(p.FG_AC_Book, 1, 1) : p.Button28.PerformClick() : p.Close()
                   For Each t As String In {"Declining_provision", "Acc_payable"}
                       ' chk || kong || phk ordered by chk gives CR + 0 + 1 = "CR01" and DR + 1 +
                       ' 0 = "DR10". Any line that lost or swapped its flags changes the string.
                       Assert.Equal("CR01,DR10", Q("SELECT string_agg(chk || kong || phk, ',' ORDER BY chk) AS s FROM " & t & "_Item").Fields("s").Value.ToString)
                   Next
               End Sub)
    End Sub

    ' Each set-up form shows the header its report keeps, not another report's.
    <Fact>
    Public Sub TheDecliningProvisionAndThePayablesShowTheirReportsHeader()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   ' Header row 17 is added as well as 38 and 39. The asserts show 38 belongs to
                   ' the declining-provision form and 39 to the payables form, so 17 is a row
                   ' neither should show.
                   Q("DELETE FROM Header WHERE ID IN ('17', '38', '39')")
                   Q("INSERT INTO Header (ID, off_id, Header_name) VALUES ('17', '01', 'ກະແສເງິນສົດ'), ('38', '01', 'ຄ່າເສື່ອມ'), ('39', '01', 'ໜີ້ຕ້ອງສົ່ງ')")
                   Dim d = Open(Forms.Frm_Declining_Porvision), p = Open(Forms.Frm_Acount_payable_Receivable)
                   Assert.Equal("ຄ່າເສື່ອມ", d.txtheader1.Text)
                   Assert.Equal("ໜີ້ຕ້ອງສົ່ງ", p.txtheader1.Text)
                   d.Close() : p.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AnUnbalancedOrUnitlessVoucherIsRefusedAndNothingIsWritten()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   MakeData()
                   Dim f = NewVoucher("500")
                   Type(f.FG, 1, 1, "6111")
                   Type(f.FG, 1, 4, Nothing)
                   ' The lambda reads txtBill_no each time it is called, so it counts the voucher
                   ' number the form holds at that moment.
                   Dim count = Function() CInt(Q("SELECT count(*) AS n FROM AP_ACC_Adjust WHERE certify = ?", f.txtBill_no.Text).Fields("n").Value)
                   Ui.Shown.Clear()
                   ' With only the debit line typed, the save is refused with one message about
                   ' the balance.
                   f.Button9.PerformClick()
                   Assert.Contains("ດູນດ່ຽງ", Ui.Shown.Single())
                   Type(f.FG, 2, 2, "1111")
                   ' The credit total fills from the amount as soon as the credit account is
                   ' typed, with no amount typed.
                   Assert.Equal("500.00", f.txtSumTotalAmountCr.Text)
                   f.txt_Component_id.Text = ""
                   f.Button9.PerformClick()
                   Assert.Equal("ກະລຸນາເລືອກ ໜ່ວຍງານ ກ່ອນ!", Ui.Shown.Last())
                   ' Neither refused save wrote a header for this voucher number.
                   Assert.Equal(0, count())
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AnOpeningIsKeptOnceAUnitAccountAndYearAndNeedsItsAccount()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   MakeData()
                   MDConnection.Conn.Execute("DELETE FROM Opening WHERE com_ID = '010101'")
                   Dim list = OpeningList()
                   EnterOpening(list, "1111", "100")
                   Ui.Shown.Clear()
                   ' A second opening for the same unit, account and year is refused. Its amount
                   ' of 300 is not stored over the first.
                   EnterOpening(list, "1111", "300")
                   Assert.EndsWith("ມີແລ້ວ", Ui.Shown.First())
                   Dim row = Q("SELECT amt_dr FROM Opening WHERE com_ID = '010101' AND acc_code = '1111'")
                   Assert.Equal(1, row.RecordCount)
                   Assert.Equal(100.0, CDbl(row.Fields("amt_dr").Value))
                   Ui.Shown.Clear()
                   ' An empty account code is refused before anything is written, leaving the one
                   ' row.
                   EnterOpening(list, "", "50")
                   Assert.Equal("ກະລຸນາເລືອກເລກບັນຊີກ່ອນ !", Ui.Shown.First())
                   Assert.Equal(1, CInt(Q("SELECT count(*) AS n FROM Opening WHERE com_ID = '010101'").Fields("n").Value))
                   list.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AnAccountPickedFromTheListFillsItsLineAsATypedOne()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   MakeData()
                   Dim f = NewVoucher("100")
                   ' Index 2 of the currency list gives USD at 21,000.00, as the lines below show.
                   ' 100 × 21,000 = 2,100,000.00 in the converted columns 10 and 11.
                   f.CMB_Curr.SelectedIndex = 2
                   ' The debit line with its "..." button, shown when the mouse goes down on a code cell.
                   Click(f.FG, 1, 1)
                   ' Click does not raise MouseDown, so the button that the form shows on a mouse
                   ' press over a code cell is made visible here.
                   f.BtnSearch.Visible = True
                   PickAccount(f.BtnSearch, "6111")
                   ' The credit line typed with a code the chart lacks: the list opens, and 1111 is chosen.
                   Dim dgv = CType(f.FG.Controls(0), DataGridView)
                   Click(f.FG, 2, 2)
                   InDialog(Sub()
                                ' "9" is not an account in the chart, so the form opens the
                                ' account list during EndEdit. InDialog's second handler then
                                ' picks 1111 in it.
                                dgv.BeginEdit(True) : dgv.EditingControl.Text = "9" : dgv.EndEdit()
                            End Sub, Sub(d As Frm_Acccode_items)
                                         d.txtSearch.Text = "1111"
                                         ClickCell(d.Fg, 1, 1, True)
                                     End Sub)
                   ' The columns joined are the debit and credit accounts, the debit and credit
                   ' amounts, the currency, the rate and the two converted amounts.
                   Dim line = Function(r As Integer) String.Join("|", {1, 2, 4, 5, 8, 9, 10, 11}.Select(Function(c) f.FG.TextMatrix(r, c)))
                   Assert.Equal("6111||100.00|0.00|USD|21,000.00|2,100,000.00|0.00", line(1))
                   Assert.Equal("|1111|0.00|100.00|USD|21,000.00|0.00|2,100,000.00", line(2))
                   ' Four rows: the header, the two lines and one more row that the form adds
                   ' after the credit line.
                   Assert.Equal(4, f.FG.Rows)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheUnitAndDonorPickersHandTheirChoiceToTheVoucher()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   MakeData()
                   MDConnection.Conn.Execute("INSERT INTO AP_Donnor (Don_ID, Don_Nm_L, Don_Sym) VALUES ('02', 'ທະນາຄານໂລກ', 'WB')")
                   AllUser.EditActive = False
                   Dim f = Open(Forms.Frm_Acc_Adjust)
                   InDialog(Sub() f.Button4.PerformClick(),
                         Sub(d As Frm_Of_component_Item)
                             d.txtSearch.Text = "ສອງ"
                             ' Two rows: the header and the one unit whose name matches the search
                             ' text.
                             Assert.Equal(2, d.Fg.Rows)
                             ClickCell(d.Fg, 1, 1, True)
                         End Sub)
                   Assert.Equal("010102", f.txt_Component_id.Text)
                   Assert.Equal("ໜ່ວຍງານ ສອງ", f.txt_Component_nm.Text)
                   InDialog(Sub() f.Button7.PerformClick(),
                         Sub(d As Frm_Donnor_item)
                             ' Row 2 of the donor list is the second donor, 02, inserted above.
                             ClickCell(d.Fg, 2, 1, True)
                         End Sub)
                   Assert.Equal("02", f.txtdonnor_id.Text)
                   ' Closed without a choice, a picker leaves the voucher as it was.
                   InDialog(Sub() f.Button7.PerformClick(), Sub(d As Frm_Donnor_item) d.Close())
                   Assert.Equal("ທະນາຄານໂລກ", f.txtdonnor_nm.Text)
                   f.Close()
               End Sub)
    End Sub
End Class
