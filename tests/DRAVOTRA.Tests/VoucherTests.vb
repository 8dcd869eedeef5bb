Imports System.Linq
Imports DRAVOTRA

''' <summary>Journal vouchers: entry, print, list and search, edit, delete, number and company change,
''' export, lock, the general journal list and the usage log.</summary>
Public Class VoucherTests
    ''' <summary>
    ''' Wraps Scalar with a Double result so that counts, sums and amounts read from the database
    ''' can be compared directly with numeric literals in Assert.Equal.
    ''' </summary>
    Private Shared Function N(ByVal sql As String, ByVal ParamArray values() As String) As Double
        Return Scalar(sql, values)
    End Function

    ''' <summary>The book, offices and accounts a voucher names.</summary>
    Private Shared Sub Reference()
        ' Each row is deleted before it is inserted, so Reference can run before every test and
        ' still leave exactly one book GL, one row per office and one row per account, whatever
        ' earlier tests left behind.
        Q("DELETE FROM books WHERE bookid = 'GL'")
        Q("INSERT INTO books (bookid, bookname) VALUES ('GL', ?)", "ປຶ້ມບັນຊີທົ່ວໄປ")
        ' Two offices are seeded because the company-change and unit-picker tests move or number a
        ' voucher under 010204 while the default unit stays 010203.
        For Each o As String In {"010203", "010204"}
            Q("DELETE FROM AP_Office WHERE off_id = ?", o)
            ' The name each office gets is "ໜ່ວຍງານ " followed by its id. The namesake test relies
            ' on this by inserting 010205 with exactly the name 010204 gets here.
            Q("INSERT INTO AP_Office (off_id, off_nm, off_nmE) VALUES (?, ?, ?)", o, "ໜ່ວຍງານ " & o, "Unit " & o)
        Next
        ' Each entry is "code|name", split on the pipe: index 0 is the account code and index 1
        ' its local name. For example, "1111|ເງິນສົດ" gives code 1111.
        For Each a As String In {"1111|ເງິນສົດ", "4111|ລາຍຮັບຄ່ານໍ້າ"}
            Q("DELETE FROM Acc_Code WHERE AC_CODE = ?", a.Split("|"c)(0))
            ' Only codes 1111 and 4111 are seeded, so any other code typed into a voucher, such as
            ' 4999, is unknown to the entry form.
            Q("INSERT INTO Acc_Code (AC_CODE, Name_L, Name_E) VALUES (?, ?, ?)", a.Split("|"c)(0), a.Split("|"c)(1), "Account " & a.Split("|"c)(0))
        Next
    End Sub

    ''' <summary>
    ''' The cast requires the flex grid to host a DataGridView as its first child control. Every
    ''' helper below that types, presses or clicks goes through that inner grid rather than the
    ''' ActiveX-style wrapper.
    ''' </summary>
    Private Shared Function Cells(ByVal g As AxVSFlex8U.AxVSFlexGrid) As DataGridView
        Return CType(g.Controls(0), DataGridView)
    End Function

    ''' <summary>Types text into a cell as a user does: the cell is chosen, edited and left.</summary>
    Private Shared Sub Type(ByVal g As AxVSFlex8U.AxVSFlexGrid, ByVal r As Integer, ByVal c As Integer, ByVal text As String)
        Dim d = Cells(g)
        ' The cell is made current first, because BeginEdit acts on the current cell only.
        d.CurrentCell = d.Rows(r).Cells(c)
        ' BeginEdit(True) selects the whole cell text and returns False for a read-only cell. The
        ' assertion then names the row and column that refused the edit.
        Assert.True(d.BeginEdit(True), "cell " & r & "," & c & " not editable")
        ' Writing into the editing control and then calling EndEdit commits the value through the
        ' grid's normal end-of-edit path. The form's cell handlers therefore see it as typed input
        ' rather than a value set directly.
        d.EditingControl.Text = text
        d.EndEdit()
    End Sub

    ''' <summary>Presses a key in the grid.</summary>
    Private Shared Sub Press(ByVal g As AxVSFlex8U.AxVSFlexGrid, ByVal key As Keys)
        Dim d = Cells(g)
        ' Down and then up are raised in that order, with the same KeyEventArgs, so a handler on
        ' either event sees the key as one keypress.
        For Each m As String In {"OnKeyDown", "OnKeyUp"}
            Raise(d, m, New KeyEventArgs(key))
        Next
    End Sub

    ''' <summary>Clicks a cell of the grid: it becomes the current cell, then the mouse button comes up.</summary>
    Private Shared Sub Click(ByVal g As AxVSFlex8U.AxVSFlexGrid, ByVal r As Integer, ByVal c As Integer)
        Dim d = Cells(g)
        ' Setting CurrentCell selects the cell without any mouse event.
        d.CurrentCell = d.Rows(r).Cells(c)
        ' Only the button-up is raised, never a mouse-down. Anything the form does on mouse down
        ' does not happen, which is why the account-picking test makes the search button visible
        ' itself.
        Raise(d, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

    ''' <summary>Opens the voucher list as the main window's menu does and lists March 2026.</summary>
    Private Shared Function OpenList() As Frm_Acc_Gen_List
        ' The default My.Forms instance is used, so the test and the application's own code share
        ' the same form object.
        Dim f = DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen_List
        f.ShowIcon = False
        Open(f)
        ' The range covers the whole month that holds the work date OpenEntry sets. Vouchers the
        ' tests enter therefore fall inside it, and Button9 then fills the list.
        f.txtFdate.Value = New Date(2026, 3, 1)
        f.txtTdate.Value = New Date(2026, 3, 31)
        f.Button9.PerformClick()
        Return f
    End Function

    ''' <summary>Clicks the list row of a voucher; 0 when it is not listed.</summary>
    Private Shared Function Pick(ByVal f As Frm_Acc_Gen_List, ByVal certify As String) As Integer
        ' The loop starts at row 1 because row 0 is the header. Column 2 holds the voucher number.
        For r As Integer = 1 To f.Fg1.Rows - 1
            If f.Fg1.TextMatrix(r, 2) = certify Then
                ' The row is clicked on the number column, so the list reacts as if the user chose
                ' it. Its lines and button states then follow that row.
                Click(f.Fg1, r, 2)
                Return r
            End If
        Next
        ' Returning 0 for "not listed" cannot clash with a found row, since the search never
        ' matches row 0.
        Return 0
    End Function

    ''' <summary>The report the newest preview window shows.</summary>
    Private Shared Function Preview() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' The report is taken before the window closes. Closing the newest preview keeps the next
        ' call's Last() from finding this window again.
        Preview = Previewed()
        Application.OpenForms.OfType(Of FrmPreview)().Last().Close()
    End Function

    ''' <summary>Signs in and opens the voucher entry as the main window's menu does.</summary>
    Private Shared Function OpenEntry() As Frm_Acc_Gen
        ' Signing in as admin again gives every entry test the same user, whoever a previous test
        ' left signed in.
        SignIn("admin", "admin")
        ' The reference rows are reseeded after sign-in, so each voucher has its book, offices and
        ' accounts.
        Reference()
        ' The work date is set before the form opens, so the number and date the form proposes
        ' come from it. The list helper's period is built to contain this date.
        AllUser.MWorkSetting = "2026-03-25"
        ' The flag is reset before each open, as the branch-user and log tests also do, so the
        ' form starts from the same state whatever an earlier test left.
        AllUser.EditActive = False
        Return Open(DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen)
    End Function

    ''' <summary>Enters a two-line voucher (debit 1111, credit 4111) and lets the last Enter save it.</summary>
    Private Shared Function EnterVoucher(ByVal f As Frm_Acc_Gen, ByVal amount As String) As String
        ' The book id GL is what the proposed voucher number starts with, as the first test's
        ' prefix check shows.
        f.CMBBK_ID.Text = "GL"
        ' The amount goes into the reference and the description, so two vouchers entered by the
        ' same test can be told apart.
        f.Txt_Referno.Text = "REF-" & amount
        f.txt_descrip.Text = "ຮັບເງິນ " & amount
        ' Row 1 is the debit line: column 1 takes its account code and column 4 its amount.
        Type(f.FG, 1, 1, "1111")
        Type(f.FG, 1, 4, amount)
        ' Enter after the first line lets the form finish that line before the credit line is
        ' typed.
        Press(f.FG, Keys.Enter)
        ' Row 2 is the credit line: column 2 takes its code and column 5 its amount. Both amounts
        ' are equal, so the voucher balances.
        Type(f.FG, 2, 2, "4111")
        Type(f.FG, 2, 5, amount)
        ' The number is read before the final Enter. It is the one the form shows while this
        ' voucher is being entered, and every caller then looks the saved rows up by it.
        Dim certify = f.txtBill_no.Text
        ' The answer is set before the Enter that leads to the save, so the save's question finds
        ' it ready.
        Ui.Answer = "Yes"
        Press(f.FG, Keys.Enter)
        Return certify
    End Function

    <Fact>
    Public Sub EnteringABalancedVoucherSavesItsHeaderAndLines()
        Ui.Run(Sub()
                   Dim f = OpenEntry()
                   Dim certify = EnterVoucher(f, "1500")
                   ' The voucher number is built from the book id chosen in the entry, hence the
                   ' GL- prefix.
                   Assert.StartsWith("GL-2026-", certify)
                   Assert.Equal(1, N("SELECT count(*) FROM AP_ACC_Gen WHERE certify = ?", certify))
                   Assert.Equal(1500, N("SELECT AmountDr FROM AP_ACC_Gen WHERE certify = ?", certify))
                   ' Ordering by cnt puts the lines in entry order, so the first record is the
                   ' debit and the next one is the credit.
                   Dim rs = Q("SELECT code_dr, code_cr, amount_dr, amount_cr, amt_dr, amt_cr, Curr_i FROM gen_jn WHERE certify = ? ORDER BY cnt", certify)
                   Assert.Equal(2, rs.RecordCount)
                   Assert.Equal("1111", rs.Fields("code_dr").Value.ToString)
                   Assert.Equal(1500, CDbl(rs.Fields("amt_dr").Value))
                   rs.MoveNext()
                   Assert.Equal("4111", rs.Fields("code_cr").Value.ToString)
                   Assert.Equal(1500, CDbl(rs.Fields("amt_cr").Value))
                   ' Beside the two journal lines, the voucher also keeps two item rows and one
                   ' "Insert" usage-log row.
                   Assert.Equal(2, N("SELECT count(*) FROM AP_ACC_Gen_Item WHERE certify = ?", certify))
                   Assert.Equal(1, N("SELECT count(*) FROM AP_History WHERE certify = ? AND Action = 'Insert GENERAL JOURNAL'", certify))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AVoucherRefusedForWantOfAUnitStaysOnTheScreen()
        Ui.Run(Sub()
                   Dim f = OpenEntry()
                   ' The unit box is emptied before the voucher is entered, so the save has no
                   ' unit to number or store the voucher under.
                   f.txt_Component_id.Text = ""
                   Dim certify = EnterVoucher(f, "300")
                   ' No header row exists under the number that was shown, yet both codes are
                   ' still in the cells. A refused save leaves the user's entry to correct.
                   Assert.Equal(0, N("SELECT count(*) FROM AP_ACC_Gen WHERE certify = ?", certify))
                   Assert.Equal("1111", f.FG.TextMatrix(1, 1))
                   Assert.Equal("4111", f.FG.TextMatrix(2, 2))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AnUnknownCreditCodeIsTakenOutOfItsCell()
        Ui.Run(Sub()
                   Dim f = OpenEntry()
                   Type(f.FG, 1, 1, "1111")
                   Type(f.FG, 1, 4, "500")
                   Press(f.FG, Keys.Enter)
                   ' The picker opens on the unknown code and is closed without a pick.
                   Assert.True(InDialog(Of Frm_Acccode_items)(Sub() Type(f.FG, 2, 2, "4999"), Sub(d As Frm_Acccode_items)
                                                                                                 End Sub))
                   ' The cell is emptied after the picker closes, while the debit line above is
                   ' left as typed.
                   Assert.Equal("", f.FG.TextMatrix(2, 2))
                   Assert.Equal("1111", f.FG.TextMatrix(1, 1))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ALineSwitchedFromEurosToBahtIsMarkedBaht()
        Ui.Run(Sub()
                   Dim f = OpenEntry()
                   Type(f.FG, 1, 1, "1111")
                   ' The two currency buttons are switched in turn on a line that already has an
                   ' account. Column 8 of that line must end up with the last choice's code.
                   f.RadioButton4.Checked = True
                   f.RadioButton2.Checked = True
                   Assert.Equal("THB", f.FG.TextMatrix(1, 8))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheUnitPickedIsTheUnitTheVoucherIsNumberedAndSavedUnder()
        Ui.Run(Sub()
                   Dim f = OpenEntry()
                   ' The unit picker is opened from its button, filtered to 010204, and its first
                   ' result row is chosen.
                   InDialog(Sub() f.Button4.PerformClick(), Sub(d As Frm_Of_component_Item)
                                                               d.txtSearch.Text = "010204"
                                                               ClickCell(d.Fg, 1, 1, True)
                                                           End Sub)
                   Dim certify = EnterVoucher(f, "250")
                   ' The chosen unit's id becomes part of the voucher number and the header's
                   ' Com_id, not the default 010203.
                   Assert.StartsWith("GL-2026-010204-", certify)
                   Assert.Equal("010204", Scalar("SELECT Com_id FROM AP_ACC_Gen WHERE certify = ?", certify).ToString)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ANewVoucherOfABranchUserStartsOnAUnitOfTheBranch()
        Ui.Run(Sub()
                   ' The branch user belongs to office 0102. Deleting it first lets the test run
                   ' again on the same database.
                   Q("DELETE FROM AP_Users WHERE usr_id = 'branch'")
                   Q("INSERT INTO AP_Users (usr_id, usr_nm, usr_pwd, usr_status, off_id, depart_id, usr_write, usr_edit, usr_delete) VALUES ('branch', 'ສາຂາ', 'branch', 'Admin', '0102', '01', 1, 1, 1)")
                   ' A unit of another branch, whose id sorts first.
                   Q("INSERT INTO AP_Office (off_id, off_nm) VALUES ('01010101', 'ໜ່ວຍງານ 01010101')")
                   ' Try/Finally removes the foreign office even when an assertion fails, so later
                   ' tests do not list it.
                   Try
                       SignIn("branch", "branch")
                       Reference()
                       AllUser.EditActive = False
                       Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen)
                       ' The new-voucher button starts the next one on the default unit.
                       f.Button5.PerformClick()
                       ' The expected unit is the first one of the user's own branch. For example,
                       ' "01010101" sorts before "010203" as text but does not start with 0102, so
                       ' it is passed over.
                       Assert.Equal("010203", f.txt_Component_id.Text)
                       f.Close()
                   Finally
                       Q("DELETE FROM AP_Office WHERE off_id = '01010101'")
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub AccountsPickedWithTheButtonTakeTheLinesCurrencyAndRate()
        Ui.Run(Sub()
                   Dim f = OpenEntry()
                   ' The currency box and radio button set the first line's currency. The
                   ' assertions below expect that line stored as USD at rate 21000.
                   f.CMB_Curr.SelectedIndex = 2
                   f.RadioButton3.Checked = True
                   ' A USD debit line of 100, then a kip credit line of 2,100,000 (the seeded rate is 21,000).
                   For Each line As String() In {New String() {"1", "1111", "100"}, New String() {"2", "4111", "2100000"}}
                       ' Row n is clicked at column n: row 1, column 1 is the debit code cell and
                       ' row 2, column 2 is the credit code cell.
                       Click(f.FG, CInt(line(0)), CInt(line(0)))
                       ' The mouse going down on a code cell shows its "..." button.
                       f.BtnSearch.Visible = True
                       PickAccount(f.BtnSearch, line(1))
                       ' The amount column is the code column plus 3. That gives column 4 for the
                       ' debit amount on row 1 and column 5 for the credit amount on row 2.
                       Type(f.FG, CInt(line(0)), CInt(line(0)) + 3, line(2))
                       Press(f.FG, Keys.Enter)
                       ' The currency is set back to index 0 after each line, so the second line
                       ' is entered in kip at rate 1.
                       f.CMB_Curr.SelectedIndex = 0
                       f.RadioButton1.Checked = True
                   Next
                   Dim certify = f.txtBill_no.Text
                   ' Button9 saves directly, so no final Enter is pressed here.
                   f.Button9.PerformClick()
                   ' 100 USD at 21000 is stored as 2,100,000 in kip, the same as the kip credit
                   ' line. The two sides balance, and each line keeps its own currency and rate.
                   Assert.Equal(2100000, N("SELECT amt_dr FROM gen_jn WHERE certify = ? AND code_dr = '1111' AND Curr_i = 'USD' AND Rate_i = 21000", certify))
                   Assert.Equal(2100000, N("SELECT amt_cr FROM gen_jn WHERE certify = ? AND code_cr = '4111' AND Curr_i = 'LAK' AND Rate_i = 1", certify))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheVoucherKeepsItsKipTotalAndAmountInWords()
        Ui.Run(Sub()
                   Dim certify = EnterVoucher(OpenEntry(), "1700")
                   DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                   ' The header keeps the kip total and that total written out in words. The list
                   ' then shows the same total in column 14, formatted with grouping and two
                   ' decimals.
                   Dim rs = Q("SELECT net_amt, Amount_Later FROM AP_ACC_Gen WHERE certify = ?", certify)
                   Assert.Equal(1700, CDbl(rs.Fields("net_amt").Value))
                   Assert.Equal("ໜຶ່ງພັນເຈັດຮ້ອຍ ກີບ", rs.Fields("Amount_Later").Value.ToString)
                   Dim f = OpenList()
                   Assert.Equal("1,700.00", f.Fg1.TextMatrix(Pick(f, certify), 14))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheListShowsThePeriodsVouchersAndFindsOneByNumberWithItsLines()
        Ui.Run(Sub()
                Dim certify = EnterVoucher(OpenEntry(), "700")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                Dim other = EnterVoucher(OpenEntry(), "800")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                Dim f = OpenList()
                ' Both vouchers of the period are listed before any search narrows the list.
                Assert.NotEqual(0, Pick(f, certify))
                Assert.NotEqual(0, Pick(f, other))
                f.txtIn_no.Text = certify
                ' Searching by number leaves two rows, the header and this voucher. Column 1 then
                ' holds its date and column 11 its amount.
                Key(f.txtIn_no, Keys.Enter)
                Assert.Equal(2, f.Fg1.Rows)
                Assert.Equal("25/03/2026", f.Fg1.TextMatrix(1, 1))
                Assert.Equal("700.00", f.Fg1.TextMatrix(1, 11))
                Pick(f, certify)
                ' Picking the row loads its lines into the second grid: the header plus one debit
                ' and one credit row.
                Assert.Equal(3, f.Fg2.Rows)
                Assert.Equal("1111", f.Fg2.TextMatrix(1, 1))
                Assert.Equal("4111", f.Fg2.TextMatrix(2, 2))
                Assert.Equal("700.00", f.Fg2.TextMatrix(2, 11))
                ' The amount box finds by amount; holding no number, Enter and its button keep the list.
                f.txtSamt.Text = "800"
                Key(f.txtSamt, Keys.Enter)
                ' The amount search puts the 800 voucher in the first data row.
                Assert.Equal(other, f.Fg1.TextMatrix(1, 2))
                f.txtSamt.Text = ""
                Key(f.txtSamt, Keys.Enter)
                f.txtSamt.Text = "abc"
                f.Button13.PerformClick()
                ' Two rows remain after both the empty and the non-numeric search, which is the
                ' single result of the 800 search left in place.
                Assert.Equal(2, f.Fg1.Rows)
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub EditingAVoucherFromTheListReplacesItsLines()
        Ui.Run(Sub()
                Dim certify = EnterVoucher(OpenEntry(), "900")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                Dim list = OpenList()
                Pick(list, certify)
                ' Edit opens the shared entry form loaded with the picked voucher, so the form
                ' read below is that instance.
                list.BtnEdit.PerformClick()
                Dim f = DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen
                Assert.Equal(certify, f.txtBill_no.Text)
                Assert.Equal("1111", f.FG.TextMatrix(1, 1))
                ' Saved with a line amount cleared, the save stops and the voucher keeps its lines.
                Type(f.FG, 1, 4, "")
                ' The emptied amount makes the save throw InvalidCastException. The count after it
                ' shows both stored lines survive.
                Assert.Throws(Of InvalidCastException)(AddressOf f.Button9.PerformClick)
                Assert.Equal(2, N("SELECT count(*) FROM gen_jn WHERE certify = ?", certify))
                f.txt_descrip.Text = "ແກ້ໄຂ"
                Type(f.FG, 1, 4, "950")
                Press(f.FG, Keys.Enter)
                ' Both sides are set to 950 so the edited voucher balances. The Enter after the
                ' credit line saves it.
                Type(f.FG, 2, 5, "950")
                Press(f.FG, Keys.Enter)
                Assert.Equal("ແກ້ໄຂ", Q("SELECT descrip FROM AP_ACC_Gen WHERE certify = ?", certify).Fields(0).Value.ToString)
                ' After the edit there is still one header row and two lines, not four: the save
                ' replaces the voucher's lines rather than adding to them.
                Assert.Equal(1, N("SELECT count(*) FROM AP_ACC_Gen WHERE certify = ?", certify))
                Assert.Equal(2, N("SELECT count(*) FROM gen_jn WHERE certify = ?", certify))
                Assert.Equal(950, N("SELECT sum(amt_dr) FROM gen_jn WHERE certify = ?", certify))
                ' The edit writes its own usage-log row, separate from the Insert row of the first
                ' save.
                Assert.Equal(1, N("SELECT count(*) FROM AP_History WHERE certify = ? AND Action = 'Edit GENERAL JOURNAL'", certify))
                f.Close()
                list.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub DeletingAVoucherArchivesItsLinesAndRemovesItsRows()
        Ui.Run(Sub()
                Dim certify = EnterVoucher(OpenEntry(), "600")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                Dim f = OpenList()
                Pick(f, certify)
                ' The answer is set before Delete so its confirmation is accepted.
                Ui.Answer = "Yes"
                f.BtnDel.PerformClick()
                For Each t As String In {"AP_ACC_Gen", "gen_jn", "AP_ACC_Gen_Item"}
                    Assert.Equal(0, N("SELECT count(*) FROM " & t & " WHERE certify = ?", certify))
                Next
                ' The two deleted lines are copied to gen_jn_ED while the header, lines and item
                ' rows are removed.
                Assert.Equal(2, N("SELECT count(*) FROM gen_jn_ED WHERE certify = ?", certify))
                ' The list no longer finds the voucher after the delete.
                Assert.Equal(0, Pick(f, certify))
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub SavingWithPrintAndPreviewShowsTheSavedVoucher()
        Ui.Run(Sub()
                Dim f = OpenEntry()
                ' With both boxes checked, the save opens a preview. Preview captures that
                ' preview's report and closes the window.
                f.Chk_Print.Checked = True
                f.Chk_Preview.Checked = True
                Dim certify = EnterVoucher(f, "1200")
                Dim report = Preview()
                Assert.Equal("CrystalReport_ACC_GEN", report.GetType().Name)
                ' The report has one row per journal line. The first row carries the voucher
                ' number and the second the credit amount.
                Assert.Equal(2, report.Rows.Rows.Count)
                Assert.Equal(certify, report.Rows.Rows(0)("certify").ToString)
                Assert.Equal(1200, CDbl(report.Rows.Rows(1)("amt_cr")))
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub AnUnbalancedVoucherIsNotSaved()
        Ui.Run(Sub()
                Dim f = OpenEntry()
                Dim before = N("SELECT count(*) FROM AP_ACC_Gen")
                Type(f.FG, 1, 1, "1111")
                Type(f.FG, 1, 4, "500")
                Press(f.FG, Keys.Enter)
                Type(f.FG, 2, 2, "4111")
                ' A debit of 500 against a credit of 300 leaves 200 unbalanced.
                Type(f.FG, 2, 5, "300")
                Press(f.FG, Keys.Enter)
                ' The shown messages are cleared first, so the check below sees only what this
                ' save showed.
                Ui.Shown.Clear()
                f.Button9.PerformClick()
                Assert.Contains("ບໍ່ສາມາດບັນທຶກໄດ້", String.Join("|", Ui.Shown))
                ' The total header count is compared, not one number, so no voucher at all was
                ' added by the refused save.
                Assert.Equal(before, N("SELECT count(*) FROM AP_ACC_Gen"))
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub ChangingTheNumberMovesHeaderAndLinesButRefusesAnEmptyOrTakenNumber()
        Ui.Run(Sub()
                Dim taken = EnterVoucher(OpenEntry(), "310")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                Dim certify = EnterVoucher(OpenEntry(), "320")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                Dim list = OpenList()
                Pick(list, certify)
                ' The new number keeps everything after the first two characters. For example,
                ' "GL-…" becomes "GV-…", a number no other voucher holds.
                Dim renamed = "GV" & certify.Substring(2)
                Ui.Shown.Clear()
                ' The dialog opens on the picked voucher's number. The new number is then checked
                ' three times: empty, already taken, and free. Only after that is Button1 pressed.
                InDialog(Of Frm_Chang_Certify)(AddressOf list.Button15.PerformClick, Sub(d)
                                                                                      Assert.Equal(certify, d.txtcertify_old.Text)
                                                                                      d.Button2.PerformClick()
                                                                                      d.txtcertify_New.Text = taken
                                                                                      d.Button2.PerformClick()
                                                                                      d.txtcertify_New.Text = renamed
                                                                                      d.Button2.PerformClick()
                                                                                      d.Button1.PerformClick()
                                                                                  End Sub)
                ' Three messages are shown in all during the dialog.
                Assert.Equal(3, Ui.Shown.Count)
                Assert.Equal(0, N("SELECT count(*) FROM gen_jn WHERE certify = ?", certify))
                Assert.Equal(1, N("SELECT count(*) FROM AP_ACC_Gen WHERE certify = ?", renamed))
                Assert.Equal(2, N("SELECT count(*) FROM gen_jn WHERE certify = ?", renamed))
                Assert.Equal(2, N("SELECT count(*) FROM AP_ACC_Gen_Item WHERE certify = ?", renamed))
                ' The voucher whose number was offered keeps its own two lines.
                Assert.Equal(2, N("SELECT count(*) FROM gen_jn WHERE certify = ?", taken))
                ' The list, refreshed after the change, now finds the voucher under its new
                ' number.
                Assert.NotEqual(0, Pick(list, renamed))
                list.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub ANewNumberOfSpacesAloneIsRefused()
        Ui.Run(Sub()
                Dim certify = EnterVoucher(OpenEntry(), "330")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                Dim list = OpenList()
                Pick(list, certify)
                Ui.Shown.Clear()
                InDialog(Of Frm_Chang_Certify)(AddressOf list.Button15.PerformClick, Sub(d)
                                                                                      ' Three spaces count as no number. A single message
                                                                                      ' is shown, and the voucher keeps its header and
                                                                                      ' both lines under the old number.
                                                                                      d.txtcertify_New.Text = "   "
                                                                                      d.Button2.PerformClick()
                                                                                      d.Button1.PerformClick()
                                                                                  End Sub)
                Assert.Equal("ກະລຸນາປ້ອນເລກໃບຢັ້ງຢືນໃຫ້ຄົບຖ້ວນ", Ui.Shown.Single())
                Assert.Equal(1, N("SELECT count(*) FROM AP_ACC_Gen WHERE certify = ?", certify))
                Assert.Equal(2, N("SELECT count(*) FROM gen_jn WHERE certify = ?", certify))
                list.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub ChangingTheCompanyRenumbersTheVoucherInTheNewOffice()
        Ui.Run(Sub()
                Dim certify = EnterVoucher(OpenEntry(), "410")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                Dim list = OpenList()
                Pick(list, certify)
                Dim renamed As String = ""
                InDialog(Of Frm_Chang_Com)(AddressOf list.Button16.PerformClick, Sub(d)
                                                                                  ' Entries of the new-company box begin with the
                                                                                  ' office id. The one starting with 010204 is
                                                                                  ' selected, and a later match would override an
                                                                                  ' earlier one.
                                                                                  For i As Integer = 0 To d.Cmb_Component_New.Items.Count - 1
                                                                                      If d.Cmb_Component_New.Items(i).ToString.StartsWith("010204") Then d.Cmb_Component_New.SelectedIndex = i
                                                                                  Next
                                                                                  ' The proposed number is read after the office is
                                                                                  ' selected, because the dialog fills it for that
                                                                                  ' office.
                                                                                  renamed = d.txtcertify_New.Text
                                                                                  d.Button2.PerformClick()
                                                                                  d.Button1.PerformClick()
                                                                              End Sub)
                Assert.StartsWith("GL-2026-010204-", renamed)
                Assert.Equal("010204", Q("SELECT Com_id FROM AP_ACC_Gen WHERE certify = ?", renamed).Fields(0).Value.ToString)
                ' Both lines move with the header: they carry the new number and office, and none
                ' remain under the old number.
                Assert.Equal(2, N("SELECT count(*) FROM gen_jn WHERE certify = ? AND Com_id = '010204'", renamed))
                Assert.Equal(0, N("SELECT count(*) FROM gen_jn WHERE certify = ?", certify))
                list.Close()
            End Sub)
    End Sub

    ' Two offices share a name: the one picked is the one the voucher moves to.
    <Fact>
    Public Sub ChangingTheCompanyMovesTheVoucherToTheOfficePickedAmongNamesakes()
        Ui.Run(Sub()
                Dim certify = EnterVoucher(OpenEntry(), "420")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                ' The new office gets the same name as 010204, so only its id tells the two apart.
                Q("INSERT INTO AP_Office (off_id, off_nm) VALUES (?, ?)", "010205", "ໜ່ວຍງານ 010204")
                Dim list = OpenList()
                Pick(list, certify)
                Dim renamed As String = ""
                InDialog(Of Frm_Chang_Com)(AddressOf list.Button16.PerformClick, Sub(d)
                                                                                  ' FindString returns the first entry that begins
                                                                                  ' with "010205", which picks the new office and not
                                                                                  ' its namesake.
                                                                                  d.Cmb_Component_New.SelectedIndex = d.Cmb_Component_New.FindString("010205")
                                                                                  renamed = d.txtcertify_New.Text
                                                                                  d.Button2.PerformClick()
                                                                                  d.Button1.PerformClick()
                                                                              End Sub)
                list.Close()
                ' The office is removed once the list is closed. The assertions after it read only
                ' the journal lines.
                Q("DELETE FROM AP_Office WHERE off_id = ?", "010205")
                Assert.StartsWith("GL-2026-010205-", renamed)
                Assert.Equal(2, N("SELECT count(*) FROM gen_jn WHERE certify = ? AND Com_id = '010205'", renamed))
            End Sub)
    End Sub

    <Fact>
    Public Sub ALockedVoucherCanNeitherBeEditedNorDeletedUntilUnlocked()
        Ui.Run(Sub()
                Dim certify = EnterVoucher(OpenEntry(), "510")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                Dim list = OpenList()
                Pick(list, certify)
                ' The lock button is enabled for an unlocked voucher.
                Assert.True(list.Button11.Enabled)
                ' Locking sets my_lock to 1 on each of the voucher's lines.
                InDialog(Of FrmLock)(AddressOf list.Button11.PerformClick, Sub(lk) lk.Button1.PerformClick())
                Assert.Equal(2, N("SELECT count(*) FROM gen_jn WHERE certify = ? AND my_lock = 1", certify))
                ' The row is picked again so the list re-reads the voucher's state. The lock
                ' button is then disabled.
                Pick(list, certify)
                Assert.False(list.Button11.Enabled)
                Ui.Shown.Clear()
                list.BtnEdit.PerformClick()
                list.BtnDel.PerformClick()
                ' Edit and Delete each show one message on a locked voucher, and both lines are
                ' still stored.
                Assert.Equal(2, Ui.Shown.Count)
                Assert.Equal(2, N("SELECT count(*) FROM gen_jn WHERE certify = ?", certify))
                ' Unlocking from the menu clears my_lock on every line.
                InDialog(Of FrmUnLock)(AddressOf list.ToolStripMenuItem38.PerformClick, Sub(ul) ul.Button1.PerformClick())
                Assert.Equal(0, N("SELECT count(*) FROM gen_jn WHERE certify = ? AND my_lock = 1", certify))
                list.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub ExportingTheListWritesTheLinesOfThePeriodToTheChosenFolder()
        Ui.Run(Sub()
                Dim certify = EnterVoucher(OpenEntry(), "1300")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                Dim list = OpenList()
                ' A GUID in "N" format gives a folder name no earlier run has used.
                Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "gl-export-" & Guid.NewGuid().ToString("N"))
                IO.Directory.CreateDirectory(folder)
                ' The folder dialog is answered OK, on the folder chosen before.
                Dim export = Sub()
                                 list.FolderBrowserDialog1.SelectedPath = folder
                                 ' The folder dialog blocks Button14's click, so a timer polls the
                                 ' open forms. It accepts the first modal form that is not a
                                 ' message box, then stops, so it fires once per export.
                                 Dim t As New Timer With {.Interval = 200}
                                 AddHandler t.Tick, Sub()
                                                        For Each f As Form In Application.OpenForms
                                                            If f.Modal AndAlso f.GetType().Name <> "MessageBoxForm" Then
                                                                f.AcceptButton.PerformClick()
                                                                t.Stop()
                                                                Return
                                                            End If
                                                        Next
                                                    End Sub
                                 t.Start()
                                 Ui.Shown.Clear()
                                 ' Shown messages are cleared just before the click, so each
                                 ' export's messages are checked alone.
                                 list.Button14.PerformClick()
                                 t.Dispose()
                             End Sub
                export()
                ' The file name is built from the listed period's first and last day. Its first
                ' line starts with the column title, and the voucher's number appears on lines
                ' with each of its accounts.
                Dim file = IO.Path.Combine(folder, "GL01-03-2026 to 31-03-2026.xlsx")
                Assert.True(IO.File.Exists(file), String.Join(",", IO.Directory.GetFiles(folder)))
                Dim lines = IO.File.ReadAllLines(file)
                Assert.StartsWith("ວັນທີ", lines(0))
                Assert.Contains(lines, Function(l) l.Contains(certify) AndAlso l.Contains("1111"))
                Assert.Contains(lines, Function(l) l.Contains(certify) AndAlso l.Contains("4111"))
                Assert.Equal({"Export Complete"}, Ui.Shown.ToArray())
                ' A chosen folder that is no longer there: the user is told the export failed.
                IO.Directory.Delete(folder, True)
                export()
                Assert.StartsWith("Export failed", Ui.Shown.Single())
                list.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub TheGeneralJournalListShowsEachLineFindsAnAccountAndPrints()
        Ui.Run(Sub()
                Dim certify = EnterVoucher(OpenEntry(), "1400")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                Q("DELETE FROM AP_Donnor WHERE Don_ID = '01'")
                Q("INSERT INTO AP_Donnor (Don_ID, Don_Sym, don_nm_L, Don_nm_E) VALUES ('01', 'GOV', ?, 'Government')", "ລັດ")
                ' A line for office 01 is inserted directly, with no voucher header. It is the
                ' only row expected once the list is limited to office 01.
                Q("INSERT INTO gen_jn (certify, date_work, don_id, Com_id, ac_code, code_cr) VALUES ('JL-01', '2026-03-10', '01', '01', '4111', '4111')")
                Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_General_Jurnal_List)
                f.txtFdate.Value = New Date(2026, 3, 1)
                f.txtTdate.Value = New Date(2026, 3, 31)
                f.Button9.PerformClick()
                ' The lambda is evaluated again after each refresh, because the grid's rows change
                ' with every search.
                Dim mine = Function() Enumerable.Range(1, f.Fg1.Rows - 1).Where(Function(r) f.Fg1.TextMatrix(r, 2) = certify).ToList()
                Assert.Equal(2, mine().Count)
                ' Column 3 holds the line's account code, column 5 its name and column 6 its
                ' debit. Column 7 holds the credit, as read after the account search.
                Dim debit = mine().Single(Function(r) f.Fg1.TextMatrix(r, 3) = "1111")
                Assert.Equal("ເງິນສົດ", f.Fg1.TextMatrix(debit, 5))
                Assert.Equal("1,400.00", f.Fg1.TextMatrix(debit, 6))
                f.txtac_code.Text = "4111"
                Key(f.txtac_code, Keys.Enter)
                ' Searching for account 4111 leaves only the voucher's credit line.
                Assert.Equal(1, mine().Count)
                Assert.Equal("1,400.00", f.Fg1.TextMatrix(mine()(0), 7))
                f.Button3.PerformClick()
                Dim report = Preview()
                Assert.Equal("CrystalReport_General_Jurnal_List", report.GetType().Name)
                Assert.True(report.Rows.Select("certify = '" & certify & "'").Length = 1)
                ' The report's period title is built from the two dates of the list.
                Assert.Equal("ລາຍງານແຕ່ວັນທີ: 01/03/2026 ເຖິງ 31/03/2026", report.ReportDefinition.ReportObjects("Text14").Text)
                ' The admin's office is 01, whose list has no "all" entry: its first office, 01, lists its own lines only.
                f.Cmb_Component.SelectedIndex = 1
                f.Cmb_Component.SelectedIndex = 0
                f.Button9.PerformClick()
                Assert.Equal({"JL-01"}, Enumerable.Range(1, f.Fg1.Rows - 1).Select(Function(r) f.Fg1.TextMatrix(r, 2)).ToArray())
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub TheUsageLogListsTheMonthsActionsByUserAndPrintsThem()
        Ui.Run(Sub()
                Dim certify = EnterVoucher(OpenEntry(), "1600")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                ' The work date is cleared before the log opens, and the log still shows this
                ' month's actions.
                AllUser.MWorkSetting = ""
                AllUser.EditActive = False
                Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_Log_List)
                ' Column 5 holds the voucher number. FirstOrDefault gives 0 when no row matches,
                ' and row 0 is the header, so 0 means absent.
                Dim row = Function() Enumerable.Range(1, f.Fg2.Rows - 1).FirstOrDefault(Function(r) f.Fg2.TextMatrix(r, 5) = certify)
                Assert.NotEqual(0, row())
                ' Each log row gives the user in column 3, the action in column 6 and the amount
                ' in column 7.
                Assert.Equal("admin", f.Fg2.TextMatrix(row(), 3))
                Assert.Equal("Insert GENERAL JOURNAL", f.Fg2.TextMatrix(row(), 6))
                Assert.Equal("1,600.00", f.Fg2.TextMatrix(row(), 7))
                f.txtIn_no.Text = "nobody"
                ' Filtering by a user with no actions empties the list, and filtering by admin
                ' brings the row back.
                Key(f.txtIn_no, Keys.Enter)
                Assert.Equal(0, row())
                f.txtIn_no.Text = "admin"
                Key(f.txtIn_no, Keys.Enter)
                Assert.NotEqual(0, row())
                f.Button3.PerformClick()
                Dim report = Preview()
                Assert.Equal("CrystalReport_Log_List", report.GetType().Name)
                ' The printed log has exactly one row for this voucher.
                Assert.Equal(1, report.Rows.Select("certify = '" & certify & "'").Length)
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub TheListGivesAUserOnlyTheButtonsOfTheirRights()
        Ui.Run(Sub()
                   AddUser("clerk2", "ພະນັກງານ", "pw", "0")
                   SignIn("clerk2", "pw")
                   Dim f = OpenList()
                   ' The clerk may add vouchers but gets neither Edit nor Delete.
                   Assert.True(f.BtnAddNew.Enabled)
                   Assert.False(f.BtnEdit.Enabled)
                   Assert.False(f.BtnDel.Enabled)
                   f.Close()
                   ' The test signs back in as admin, so the session is not left as the clerk.
                   SignIn("admin", "admin")
               End Sub)
    End Sub
End Class
