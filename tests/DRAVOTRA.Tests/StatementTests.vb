Imports DRAVOTRA

''' <summary>Balance sheets, income statements and cash flows.</summary>
Public Class StatementTests
    Implements IDisposable

    ''' <summary>Closes the report form a test opened and its previews, and goes back to Lao.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Run(Sub()
                   ' Lang is set back to False so the next test starts in Lao; ToList copies the
                   ' matching forms first, because closing them changes Application.OpenForms
                   ' while the loop runs.
                   AllUser.Lang = False
                   For Each w In Application.OpenForms.Cast(Of Form)().Where(Function(x) TypeOf x Is FrmPreview OrElse x.GetType().Name.StartsWith("FrmRpt_")).ToList()
                       w.Close()
                   Next
               End Sub)
    End Sub
    ''' <summary>
    ''' Offices 0106 (branch) with units 010601 and 010602, and 0107 with unit 010701. Signs in as
    ''' an administrator of office 01, whose report forms list the branches, and opens the form as
    ''' the main window's menu does.
    ''' </summary>
    Private Shared Function Open(ByVal name As String) As Form
        ' Offices and units under 0106 and 0107 are deleted and inserted again so each test starts
        ' from the same tree; the LIKE prefixes also remove deeper units a test added, such as
        ' 01070101.
        Q("DELETE FROM AP_Office WHERE off_id LIKE '0106%' OR off_id LIKE '0107%'")
        Q("INSERT INTO AP_Office (off_id, off_nm) VALUES ('0106', 'ສາຂາ 6'), ('010601', 'ໜ່ວຍ 1'), ('010602', 'ໜ່ວຍ 2'), ('0107', 'ສາຂາ 7'), ('010701', 'ໜ່ວຍ 3')")
        ' stmt is recreated on every call as an Admin of office 01 with write, edit and delete all
        ' set to 1.
        Q("DELETE FROM AP_Users WHERE usr_id = 'stmt'")
        Q("INSERT INTO AP_Users (usr_id, usr_nm, usr_pwd, usr_status, off_id, depart_id, usr_write, usr_edit, usr_delete) VALUES ('stmt', 'ບັນຊີ', 'stmt', 'Admin', '01', '01', 1, 1, 1)")
        SignIn("stmt", "stmt")
        Assert.Equal("stmt", AllUser.MUserID)
        ' Lang is set after the sign-in; tests that want English set it to True after Open, and
        ' Dispose resets it.
        AllUser.Lang = False
        AddDonors()
        ' The form is chosen by its type name, so one helper serves every report test.
        Return Steps.Open(NewForm(name))
    End Function

    ''' <summary>
    ''' Casts the result of C for the given name to Button and presses it; anything that is not a
    ''' Button fails the cast.
    ''' </summary>
    Private Shared Sub Click(ByVal f As Form, ByVal button As String)
        CType(C(f, button), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' On the form's first day: openings of 200 (cash 1191 against capital 4191) at unit 010601;
    ''' 35 days on, cash 1191 against capital 4191 at units 010601 (1000) and 010602 (500), and
    ''' 9999 at unit 010701, which the office ticks leave out; more lines as "code,dr,cr".
    ''' </summary>
    Private Shared Sub Journal(ByVal f As Form, ByVal ParamArray more() As String)
        ' All dates come from the form's dpFromDate, so openings fall on the first day and journal
        ' lines on d, 35 days later, inside the period the form shows.
        Dim first As Date = CType(C(f, "dpFromDate"), DateTimePicker).Value
        Dim d0 = Format(first, "yyyy-MM-dd"), d = Format(first.AddDays(35), "yyyy-MM-dd")
        ' Only these six codes are cleared from the journal, openings, account list and
        ' adjustments; rows of other accounts are left alone.
        Dim codes = "('1191', '1191.01', '1191.02', '4191', '6191', '7191')"
        Q("DELETE FROM gen_jn WHERE ac_code IN " & codes) : Q("DELETE FROM Opening WHERE acc_code IN " & codes)
        Q("DELETE FROM Acc_code WHERE ac_code IN " & codes) : Q("DELETE FROM AP_ACC_adjust_Item WHERE ac_code IN " & codes)
        ' 1191.02, 6191 and 7191 get no Acc_code row here; a test that needs 1191.02 inserts it
        ' itself.
        Q("INSERT INTO Acc_code (ac_code, Name_L, Name_E) VALUES ('1191', 'ເງິນສົດ', 'Cash'), ('1191.01', 'ເງິນສົດ 1', 'Cash 1'), ('4191', 'ທຶນ', 'Capital')")
        Q("INSERT INTO Opening (acc_code, date_work, com_id, amt_dr, amt_cr) VALUES ('1191', ?, '010601', 200, 0), ('4191', ?, '010601', 0, 200)", d0, d0)
        ' Per unit, 1191 gets 1000 at 010601, 500 at 010602 and 9999 at 010701, while 4191 is
        ' credited only at the two 0106 units. With the 200 opening, branch 0106 has
        ' 200+1000+500=1700, and all units together have 1700+9999=11699.
        Q("INSERT INTO gen_jn (ac_code, date_work, com_id, amt_dr, amt_cr) VALUES " &
             "('1191', ?, '010601', 1000, 0), ('4191', ?, '010601', 0, 1000), ('1191', ?, '010602', 500, 0), ('4191', ?, '010602', 0, 500), ('1191', ?, '010701', 9999, 0)", d, d, d, d, d)
        For Each m In more
            Dim p = m.Split(","c)
            ' Each extra line goes to unit 010601 on day d; the code is passed as a parameter, but
            ' dr and cr are joined into the SQL text, so they must be numbers.
            Q("INSERT INTO gen_jn (ac_code, date_work, com_id, amt_dr, amt_cr) VALUES (?, ?, '010601', " & p(1) & ", " & p(2) & ")", p(0), d)
        Next
    End Sub

    ''' <summary>
    ''' Sets up the report's lines through its setup panel: each line is its grid cells from the
    ''' code on ("|" between), followed by ";" and its accounts as "code chk" (a "+" after chk
    ''' ticks the direct-flow box). The old lines' accounts are cleared first.
    ''' </summary>
    Private Shared Sub Lines(ByVal f As Form, ByVal itemTable As String, ByVal ParamArray lines() As String)
        ' The item table is emptied before BtnEdit, so only the lines given here carry accounts;
        ' with no lines, both loops are empty and only BtnSave runs.
        Q("DELETE FROM " & itemTable)
        Click(f, "BtnEdit")
        Dim book = C(f, "FG_AC_Book"), fgac = C(f, "FG_AC")
        Dim chk As ComboBox = C(f, "cmb_chek"), lst As ComboBox = C(f, "cmb_list")
        ' Setting Rows to 1 keeps only row 0, so each Button4 press adds the row at Rows - 1 that
        ' the cells then fill.
        book.Rows = 1
        For Each line In lines
            Click(f, "Button4")
            ' Cell j goes to column j + 1, leaving column 0 untouched; a trailing "|" yields an
            ' empty last cell.
            Dim cells = line.Split(";"c)(0).Split("|"c)
            For j = 0 To cells.Length - 1 : book.TextMatrix(book.Rows - 1, j + 1) = cells(j) : Next
        Next
        ' BtnSave stores the lines before any account is added; the second loop then selects line
        ' i by clicking row i, column 1, which matches lines(i - 1).
        Click(f, "BtnSave")
        For i = 1 To lines.Length
            ClickCell(book, i, 1)
            Dim accounts = lines(i - 1).Split(";"c)(1).Split(","c)
            ' fgac is cut back to row 0 for each line, so the Button5 rows start at 1.
            fgac.Rows = 1
            For Each a In accounts
                Click(f, "Button5")
                Dim r As Integer = fgac.Rows - 1, p = a.Split(" "c)
                ' The account row is clicked at column 4, its code written to column 2, and chk
                ' chosen in cmb_chek by exact text with any "+" trimmed.
                ClickCell(fgac, r, 4)
                fgac.TextMatrix(r, 2) = p(0)
                chk.SelectedIndex = chk.FindStringExact(p(1).TrimEnd("+"c))
                ' Moving cmb_list to 1 and back makes SelectedIndexChanged fire for index 0 even
                ' if 0 was already selected, because setting the same index raises no event.
                lst.SelectedIndex = 1 : lst.SelectedIndex = 0
                If p(1).EndsWith("+") Then fgac.TextMatrix(r, 5) = "True"
            Next
            ' Button6 saves the selected line's accounts before the next line is selected.
            Click(f, "Button6")
        Next
    End Sub

    ''' <summary>Chooses "by office", ticks branch 0106 in the office list and runs the report.</summary>
    Private Shared Function Run(ByVal f As Form, ByVal header As String) As CrystalDecisions.Windows.Forms.CrystalReportViewer
        CType(C(f, "rdo_By_Cus"), RadioButton).Checked = True
        Dim fg1 = C(f, "FG1")
        ' FG1 is scanned from row 0, and only the row whose column 1 is 0106 gets its column 0 set
        ' to "1", so 0107 and its units stay unticked.
        For i As Integer = 0 To fg1.Rows - 1
            If fg1.TextMatrix(i, 1) = "0106" Then fg1.TextMatrix(i, 0) = "1"
        Next
        CType(C(f, "txtheader1"), TextBox).Text = header
        ' Shown is cleared so its entries belong to this run; previews are counted before Button3,
        ' so a run that opens no new FrmPreview returns Nothing.
        Ui.Shown.Clear()
        Dim before = Application.OpenForms.OfType(Of FrmPreview)().Count
        Click(f, "Button3")
        If Application.OpenForms.OfType(Of FrmPreview)().Count = before Then Return Nothing
        Return Preview()
    End Function

    Private Shared Function Cell(ByVal v As CrystalDecisions.Windows.Forms.CrystalReportViewer, ByVal row As Integer, ByVal col As String) As Object
        ' Reads a cell of the viewer's grid by row index and column name.
        Return v.Grid.Rows(row).Cells(col).Value
    End Function

    <Fact>
    Public Sub BalanceSheetTotalsTheLinesAccountsForTheTickedOffices()
        Ui.Run(Sub()
                   Dim f = Open("FrmRpt_BLS")
                   Journal(f, "1191.01,40,0")
                   ' 01070101 lies one level below unit 010701, so its 7 checks that the branch
                   ' filter also leaves out deeper units of an unticked branch.
                   Q("INSERT INTO AP_Office (off_id, off_nm) VALUES ('01070101', 'ໜ່ວຍ 4')")
                   Q("INSERT INTO gen_jn (ac_code, date_work, com_id, amt_dr, amt_cr) VALUES ('1191', ?, '01070101', 7, 0)", Format(CType(C(f, "dpFromDate"), DateTimePicker).Value.AddDays(35), "yyyy-MM-dd"))
                   Lines(f, "BLS_Item", "12|1|ຊັບສິນ|Assets|;1191 DR,1191.01 DR-CR+", "13|2|ທຶນ|Capital|;4191 CR")
                   ' Reading chk back shows the saved account kept CR.
                   Assert.Equal("CR", Scalar("SELECT chk FROM BLS_Item WHERE SF_id = '13' AND AC_code = '4191'"))
                   Dim v = Run(f, "ໃບສະຫຼຸບຊັບສົມບັດ")
                   ' Opening 200 plus 1000 and 500 of the ticked branch's units; 9999 of 010701 and 7 of
                   ' 01070101 (of the unticked branch 0107) left out.
                   Assert.Equal(1700D, CDec(Scalar("SELECT amt FROM RPT_BLS WHERE SF_id = '12'")))
                   Assert.Equal(1700D, CDec(Scalar("SELECT amt FROM RPT_BLS WHERE SF_id = '13'")))
                   ' 1191.01 has the depreciation box ticked: its 40 is kept apart from amt, and the
                   ' line's total holds both accounts.
                   Assert.Equal(40D, CDec(Scalar("SELECT amt_fix FROM RPT_BLS WHERE SF_id = '12'")))
                   ' Header ID 18 of office 01 stores the text typed in txtheader1.
                   Assert.Equal("ໃບສະຫຼຸບຊັບສົມບັດ", Scalar("SELECT Header_name FROM Header WHERE ID = '18' AND off_id = '01'"))
                   ' The report name must be followed by a line break, so a longer name such as
                   ' CrystalReport_BLS_Item would not match.
                   Assert.Contains("CrystalReport_BLS" & vbCrLf, v.Text)
                   Assert.Contains("Text24: ໃບສະຫຼຸບຊັບສົມບັດ", v.Text)
                   Assert.Equal(2, v.Grid.Rows.Count)
                   ' 1740 is amt's 1700 plus amt_fix's 40.
                   Assert.Equal(1740D, CDec(Cell(v, 0, "total")))
                   Assert.Equal("ທຶນ", Cell(v, 1, "sf_nm"))
               End Sub)
    End Sub

    <Fact>
    Public Sub BalanceSheetInEnglishItemisedListsEachAccountOfTheLines()
        Ui.Run(Sub()
                   Dim f = Open("FrmRpt_BLS")
                   Journal(f)
                   Lines(f, "BLS_Item", "12|1|ຊັບສິນ|Assets|;1191 DR", "13|2|ທຶນ|Capital|;4191 CR")
                   ' English is switched on after the lines are set and before the run; with
                   ' CheckBox5 ticked, the test expects the English itemised report.
                   AllUser.Lang = True
                   CType(C(f, "CheckBox5"), CheckBox).Checked = True
                   Dim v = Run(f, "Balance sheet")
                   Assert.Contains("CrystalReport_BLS_Item_E", v.Text)
                   Assert.Contains("Text15: This Year:", v.Text)
                   Assert.Equal(2, v.Grid.Rows.Count)
                   Assert.Equal("1191", Cell(v, 0, "AC_code_item"))
                   Assert.Equal("Assets", Cell(v, 0, "sf_nm"))
                   Assert.Equal(1700D, CDec(Cell(v, 0, "Total_amt")))
                   ' Total_amt2 reads 200, the opening amount alone.
                   Assert.Equal(200D, CDec(Cell(v, 0, "Total_amt2")))
               End Sub)
    End Sub

    <Fact>
    Public Sub BalanceSheetAfterAdjustmentTakesTheAdjustmentEntriesToo()
        Ui.Run(Sub()
                   Dim f = Open("FrmRpt_BLS")
                   Journal(f)
                   Lines(f, "BLS_Item", "12|1|ຊັບສິນ|Assets|;1191 DR")
                   ' The 300 adjustment is dated 40 days in; the first run, with ComboBox1
                   ' unchanged, still gives 1700, and with index 2 the same line gives
                   ' 1700+300=2000.
                   Q("INSERT INTO AP_ACC_adjust_Item (ac_code, date_work, com_id, amt_dr, amt_cr) VALUES ('1191', ?, '010601', 300, 0)", Format(CType(C(f, "dpFromDate"), DateTimePicker).Value.AddDays(40), "yyyy-MM-dd"))
                   Dim kind As ComboBox = C(f, "ComboBox1")
                   Run(f, "ໃບສະຫຼຸບຊັບສົມບັດ")
                   Assert.Equal(1700D, CDec(Scalar("SELECT amt FROM RPT_BLS WHERE SF_id = '12'")))
                   kind.SelectedIndex = 2
                   Dim v = Run(f, "ໃບສະຫຼຸບຊັບສົມບັດ")
                   Assert.Equal(2000D, CDec(Scalar("SELECT amt FROM RPT_BLS WHERE SF_id = '12'")))
                   ' The preview's Text1 field carries the text of the chosen kind.
                   Assert.Contains("Text1: " & kind.Text, v.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub AStatementWithoutLinesSaysDataEmptyAndShowsNoPreview()
        Ui.Run(Sub()
                   Dim f = Open("FrmRpt_BLS")
                   ' Called with no lines, Lines empties BLS_Item and saves an empty grid, so BLS
                   ' keeps no rows.
                   Lines(f, "BLS_Item")
                   Assert.Equal(0, CInt(Scalar("SELECT count(*) FROM BLS")))
                   Assert.Null(Run(f, "ໃບສະຫຼຸບຊັບສົມບັດ"))
                   ' Assert.Contains on Shown needs an entry that is exactly "Data empty".
                   Assert.Contains("Data empty", Ui.Shown)
               End Sub)
    End Sub

    <Fact>
    Public Sub AnAccountLeftAtTheFirstListEntryIsSavedAsABalanceRow()
        Ui.Run(Sub()
                   Dim f = Open("FrmRpt_BLS")
                   Journal(f)
                   Lines(f, "BLS_Item", "12|1|ຊັບສິນ|Assets|;4191 CR")
                   ' Cash on a new row whose list combo is left untouched, and a blank row after it.
                   Dim fgac = C(f, "FG_AC"), chk As ComboBox = C(f, "cmb_chek")
                   ' Two Button5 presses give rows 1 and 2; only row 1 gets a code and chk,
                   ' cmb_list is never set, and row 2 stays blank.
                   fgac.Rows = 1
                   Click(f, "Button5") : Click(f, "Button5")
                   ClickCell(fgac, 1, 4)
                   fgac.TextMatrix(1, 2) = "1191"
                   chk.SelectedIndex = chk.FindStringExact("DR")
                   Click(f, "Button6")
                   Assert.Equal(0, CInt(Scalar("SELECT List_id FROM BLS_Item WHERE SF_id = '12' AND AC_code = '1191'")))
                   Run(f, "ໃບສະຫຼຸບຊັບສົມບັດ")
                   Assert.Equal(1700D, CDec(Scalar("SELECT amt FROM RPT_BLS WHERE SF_id = '12'")))
               End Sub)
    End Sub

    <Fact>
    Public Sub DeletingAnAccountOfALineRemovesItAndItsSubAccounts()
        Ui.Run(Sub()
                   Dim f = Open("FrmRpt_BLS")
                   Journal(f)
                   Lines(f, "BLS_Item", "12|1|ຊັບສິນ|Assets|;1191 DR,1191.01 DR,4191 CR")
                   ' ClickCell selects an account row of FG_AC, and the answer is set before
                   ' BtnDel is pressed.
                   ClickCell(C(f, "FG_AC"), 2, 2)
                   Ui.Answer = "Yes"
                   Click(f, "BtnDel")
                   Assert.Equal("4191", Scalar("SELECT string_agg(AC_code, ',') FROM BLS_Item WHERE SF_id = '12'"))
                   ' FG_AC then holds row 0 and a single account row.
                   Assert.Equal(2, C(f, "FG_AC").Rows)
               End Sub)
    End Sub

    <Fact>
    Public Sub AddingAnAccountToALineBringsItsSubAccounts()
        Ui.Run(Sub()
                   Dim f = Open("FrmRpt_BLS")
                   Journal(f)
                   Lines(f, "BLS_Item", "12|1|ຊັບສິນ|Assets|;4191 CR")
                   ClickCell(C(f, "FG_AC_Book"), 1, 1)
                   ' Adding 1191 also brings 1191.01 from Acc_code, placed after the existing
                   ' 4191; row 3, column 3 shows its Lao name.
                   PickAccount(C(f, "BtnAdd"), "1191")
                   Dim fgac = C(f, "FG_AC"), codes As New List(Of String)
                   For i As Integer = 1 To fgac.Rows - 1 : codes.Add(fgac.TextMatrix(i, 2)) : Next
                   Assert.Equal("4191 1191 1191.01", String.Join(" ", codes))
                   Assert.Equal("ເງິນສົດ 1", fgac.TextMatrix(3, 3))
                   Click(f, "Button6")
                   ' string_agg with ORDER BY gives one fixed order whatever order the rows were
                   ' written in.
                   Assert.Equal("1191,1191.01,4191", Scalar("SELECT string_agg(AC_code, ',' ORDER BY AC_code) FROM BLS_Item WHERE SF_id = '12'"))
                   ' A sub-account opened later: adding the parent again skips the accounts the line
                   ' already has and brings the new one.
                   Q("INSERT INTO Acc_code (ac_code, Name_L, Name_E) VALUES ('1191.02', 'ເງິນສົດ 2', 'Cash 2')")
                   PickAccount(C(f, "BtnAdd"), "1191")
                   Assert.Equal("4191;1191;1191.01;1191.02;", Column(fgac, 2))
                   Click(f, "Button6")
                   ' The second save writes 1191.02 once and no duplicate of the accounts already
                   ' there.
                   Assert.Equal("1191,1191.01,1191.02,4191", Scalar("SELECT string_agg(AC_code, ',' ORDER BY AC_code) FROM BLS_Item WHERE SF_id = '12'"))
               End Sub)
    End Sub

    <Fact>
    Public Sub LiabilitySheetAddsTheYearsResultOfAccounts6And7ToAccount145()
        Ui.Run(Sub()
                   Dim f = Open("FrmRpt_BLS_liability")
                   ' Sales of 700 (7191) less costs of 250 (6191) leave 450 for retained earnings (145).
                   Journal(f, "7191,0,700", "6191,250,0", "1191,450,0")
                   Lines(f, "BLS_liability_Item", "12|1|ທຶນ|Capital|;4191 CR", "13|2|ຜົນໄດ້ຮັບ|Result|;145 CR")
                   Dim v = Run(f, "ໃບສະຫຼຸບຊັບສົມບັດ (ໜີ້ສິນ)")
                   Assert.Equal(1700D, CDec(Scalar("SELECT amt FROM RPT_BLS_liability WHERE SF_id = '12'")))
                   Assert.Equal(450D, CDec(Scalar("SELECT amt FROM RPT_BLS_liability WHERE SF_id = '13'")))
                   Assert.Equal("ໃບສະຫຼຸບຊັບສົມບັດ (ໜີ້ສິນ)", Scalar("SELECT Header_name FROM Header WHERE ID = '31' AND off_id = '01'"))
                   Assert.Contains("CrystalReport_BLS_liability" & vbCrLf, v.Text)
                   Assert.Equal(2, v.Grid.Rows.Count)
               End Sub)
    End Sub

    ''' <summary>Without this year's openings, the income statements take last year's, on whatever day they stand.</summary>
    <Theory>
    <InlineData("FrmRpt_In_come_Core_in", "In_come_by_Core_in", "01-01")>
    <InlineData("FrmRpt_In_come_Core_Out", "In_come_by_Core_out", "03-01")>
    Public Sub AnIncomeStatementWithoutThisYearsOpeningsTakesLastYearsOnes(ByVal form As String, ByVal table As String, ByVal day As String)
        Ui.Run(Sub()
                   Dim f = Open(form)
                   Journal(f)
                   Dim year As Integer = CType(C(f, "dpFromDate"), DateTimePicker).Value.Year
                   ' This year's openings are all deleted, then one of 200 is inserted for the
                   ' previous year on the day the data gives.
                   Q("DELETE FROM Opening WHERE year(date_work) = " & year)
                   Q("INSERT INTO Opening (acc_code, date_work, com_id, amt_dr, amt_cr) VALUES ('1191', ?, '010601', 200, 0)", year - 1 & "-" & day)
                   Lines(f, table & "_Item", "12|ເງິນສົດ|Cash|;1191 DR")
                   Run(f, "ໃບລາຍງານ")
                   Assert.Equal(200D, CDec(Scalar("SELECT open_amt FROM RPT_" & table & " WHERE SF_id = '12'")))
                   ' open_amt 200 shows last year's opening was taken; amt 11699 is cash at every
                   ' unit, 200+1000+500+9999.
                   Assert.Equal(11699D, CDec(Scalar("SELECT amt FROM RPT_" & table & " WHERE SF_id = '12'")))
               End Sub)
    End Sub

    <Fact>
    Public Sub AnIncomeBudgetMonthInEnglishTakesDecembersNextPlansFromTheNextYear()
        Ui.Run(Sub()
                   Dim f = Open("FrmRpt_In_come_budget")
                   Journal(f)
                   Lines(f, "In_come_by_Budget_Item", "12|ເງິນສົດ|Cash|;1191 DR")
                   Dim y As Integer = CType(C(f, "dpFromDate"), DateTimePicker).Value.Year
                   Q("DELETE FROM AP_Budget")
                   ' Two budget rows for 1191: this year with T1 to T3 of 10, 20 and 30, and next
                   ' year with 100, 200 and 300.
                   Q("INSERT INTO AP_Budget (ac_code, com_ID, DT_year1, T1, T2, T3, amt) VALUES ('1191', '010601', ?, 10, 20, 30, 60), ('1191', '010601', ?, 100, 200, 300, 600)", y & "-01-01", y + 1 & "-01-01")
                   CType(C(f, "OptMonth"), RadioButton).Checked = True
                   ' With December chosen, the three plan months fall in the next year, so the
                   ' plans read 100 and 300 rather than 10 and 30.
                   CType(C(f, "dpMonth"), DateTimePicker).Value = New Date(y, 12, 1)
                   AllUser.Lang = True
                   Dim v = Run(f, "Report")
                   Assert.Contains("CrystalReport_Income_by_Budget_E" & vbCrLf, v.Text)
                   ' Text20 shows the chosen month as month/year.
                   Assert.Contains("Text20: 12/" & y, v.Text)
                   ' The three months after December are January to March of the next year.
                   Assert.Equal(100D, CDec(Scalar("SELECT amt_plan_year1 FROM RPT_In_come_by_Budget WHERE SF_id = '12'")))
                   Assert.Equal(300D, CDec(Scalar("SELECT amt_plan_year3 FROM RPT_In_come_by_Budget WHERE SF_id = '12'")))
               End Sub)
    End Sub

    <Theory>
    <InlineData("FrmRpt_In_come_Core_in", "In_come_by_Core_in")>
    <InlineData("FrmRpt_In_come_Core_Out", "In_come_by_Core_out")>
    Public Sub AnIncomeStatementsPlanDropsABudgetRemovedSinceTheLastRun(ByVal form As String, ByVal table As String)
        Ui.Run(Sub()
                   Dim f = Open(form)
                   Journal(f)
                   Lines(f, table & "_Item", "12|ເງິນສົດ|Cash|;1191 DR")
                   Q("DELETE FROM AP_Budget WHERE ac_code = '1191'")
                   ' One budget row of 300, dated the form's first day.
                   Q("INSERT INTO AP_Budget (ac_code, DT_year1, com_ID, amt) VALUES ('1191', ?, '010601', 300)", Format(CType(C(f, "dpFromDate"), DateTimePicker).Value, "yyyy-MM-dd"))
                   Run(f, "ໃບລາຍງານ")
                   Assert.Equal(300D, CDec(Scalar("SELECT amt_plan_this_year FROM RPT_" & table & " WHERE SF_id = '12'")))
                   ' The budget withdrawn, the next run shows no plan rather than the last run's.
                   Q("DELETE FROM AP_Budget WHERE ac_code = '1191'")
                   ' After the budget is deleted, the second run must write 0 rather than leave
                   ' the first run's 300 in the table.
                   Run(f, "ໃບລາຍງານ")
                   Assert.Equal(0D, CDec(Scalar("SELECT amt_plan_this_year FROM RPT_" & table & " WHERE SF_id = '12'")))
               End Sub)
    End Sub

    <Fact>
    Public Sub AnIncomeBudgetYearCountsItsOpeningsOnceAndDropsAPlanNoLongerThere()
        Ui.Run(Sub()
                   Dim f = Open("FrmRpt_In_come_budget")
                   Journal(f)
                   Dim first As Date = CType(C(f, "dpFromDate"), DateTimePicker).Value
                   ' Last year's 300 is in this year's openings already.
                   Q("INSERT INTO gen_jn (ac_code, date_work, com_id, amt_dr, amt_cr) VALUES ('1191', ?, '010601', 300, 0)", Format(first.AddYears(-1), "yyyy-MM-dd"))
                   Lines(f, "In_come_by_Budget_Item", "12|ເງິນສົດ|Cash|;1191 DR")
                   Q("DELETE FROM AP_Budget")
                   Q("INSERT INTO AP_Budget (ac_code, com_ID, DT_year1, amt) VALUES ('1191', '010601', ?, 500)", Format(first, "yyyy-MM-dd"))
                   Run(f, "ໃບລາຍງານ")
                   ' open_amt stays 200 and amt 11699 (200+1000+500+9999), so the earlier 300 is
                   ' not added a second time.
                   Assert.Equal(200D, CDec(Scalar("SELECT open_amt FROM RPT_In_come_by_Budget WHERE SF_id = '12'")))
                   Assert.Equal(11699D, CDec(Scalar("SELECT amt FROM RPT_In_come_by_Budget WHERE SF_id = '12'")))
                   Assert.Equal(500D, CDec(Scalar("SELECT amt_plan_this_year FROM RPT_In_come_by_Budget WHERE SF_id = '12'")))
                   Q("DELETE FROM AP_Budget")
                   Run(f, "ໃບລາຍງານ")
                   ' With the budget gone, the plan reads 0 again.
                   Assert.Equal(0D, CDec(Scalar("SELECT amt_plan_this_year FROM RPT_In_come_by_Budget WHERE SF_id = '12'")))
               End Sub)
    End Sub

    <Fact>
    Public Sub SavingALinesAccountsAgainKeepsTheirDirectFlowTick()
        Ui.Run(Sub()
                   Dim f = Open("FrmRpt_Statement_of_cash_flows1")
                   Journal(f)
                   ' The same account appears twice with different chk, and only the DR one is
                   ' ticked.
                   Lines(f, "Cash_flow_Item", "12|ເງິນສົດ|Cash;1191 DR+,1191 CR")
                   ClickCell(C(f, "FG_AC_Book"), 1, 1)
                   Assert.Equal("1191", C(f, "FG_AC").TextMatrix(1, 2))
                   Click(f, "Button6")
                   ' Two rows of one account each keep their own tick, and the line counts the ticked one.
                   Assert.Equal("CR0,DR1", Scalar("SELECT string_agg(chk || kong, ',' ORDER BY chk) FROM Cash_flow_Item WHERE SF_id = '12'"))
                   Run(f, "ໃບລາຍງານ")
                   ' 11699 is the ticked DR row of 1191 summed over every unit.
                   Assert.Equal(11699D, CDec(Scalar("SELECT amt FROM RPT_Cash_flow WHERE SF_id = '12'")))
               End Sub)
    End Sub

    ''' <summary>
    ''' The quarter option: a year picked for it stays when the quarter is changed, and the report
    ''' takes that quarter's lines.
    ''' </summary>
    <Theory>
    <InlineData("FrmRpt_Income_by_Cat", "In_come_by_cat", "{0}|{1}|{2}|{3}|", "")>
    <InlineData("FrmRpt_Statement_of_cash_flows1", "Cash_flow", "{0}|{2}|{3}", "+")>
    Public Sub AQuarterChangeKeepsTheYearPickedForIt(ByVal form As String, ByVal table As String, ByVal cells As String, ByVal direct As String)
        Ui.Run(Sub()
                   Dim f = Open(form)
                   CType(C(f, "OptGrp"), RadioButton).Checked = True
                   Dim year As DateTimePicker = C(f, "DateTimePicker1")
                   ' The year picker is moved back a year before Cmbgrp index 1 is chosen; the
                   ' period must then run from April to June of that earlier year.
                   year.Value = year.Value.AddYears(-1)
                   CType(C(f, "Cmbgrp"), ComboBox).SelectedIndex = 1
                   Assert.Equal(CDate(AllUser.MWorkSetting).Year - 1, year.Value.Year)
                   Assert.Equal(New Date(year.Value.Year, 4, 1), CType(C(f, "dpFromDate"), DateTimePicker).Value.Date)
                   Assert.Equal(New Date(year.Value.Year, 6, 30), CType(C(f, "dpToDate"), DateTimePicker).Value.Date)
                   Journal(f)
                   ' Journal runs after the quarter is set, so its lines, 35 days after the
                   ' quarter's first day, fall inside it; the cells format fills code 13, order 2
                   ' and the Lao and English names.
                   Lines(f, table & "_Item", String.Format(cells, "13", "2", "ທຶນ", "Capital") & ";4191 CR" & direct)
                   Run(f, "ໃບລາຍງານ")
                   ' 1700 is the 4191 credits of branch 0106, including the opening.
                   Assert.Equal(1700D, CDec(Scalar("SELECT amt FROM RPT_" & table & " WHERE SF_id = '13'")))
               End Sub)
    End Sub

    ''' <summary>
    ''' Each income statement and cash flow: its lines and accounts, run in Lao and in English, the
    ''' amounts of its lines (the office ticks apply where the form marks the offices; the others
    ''' take every office's lines), the saved header and the preview.
    ''' </summary>
    <Theory>
    <InlineData("FrmRpt_Income_by_detail", "In_come_by_detail", "{0}|{1}|{2}|{3}|", "21", 1700, "CrystalReport_Income_by_detail", "CrystalReport_Income_by_detail_E", "")>
    <InlineData("FrmRpt_Income_by_Cat", "In_come_by_cat", "{0}|{1}|{2}|{3}|", "25", 1700, "CrystalReport_Income_by_cat", "", "")>
    <InlineData("FrmRpt_In_come_budget", "In_come_by_Budget", "{0}|{2}|{3}|", "24", 11699, "CrystalReport_Income_by_Budget", "CrystalReport_Income_by_Budget_E", "")>
    <InlineData("FrmRpt_In_come_Core_in", "In_come_by_Core_in", "{0}|{2}|{3}|", "32", 11699, "CrystalReport_Income_Core_in", "CrystalReport_Income_by_Budget_E", "")>
    <InlineData("FrmRpt_In_come_Core_Out", "In_come_by_Core_out", "{0}|{2}|{3}|", "33", 11699, "CrystalReport_Income_Core_out", "CrystalReport_Income_by_Budget_E", "")>
    <InlineData("FrmRpt_business", "business", "{0}|{2}|{3}|", "27", 11699, "CrystalReport_business", "CrystalReport_business_E", "")>
    <InlineData("FrmRpt_Statement_of_cash_flows1", "Cash_flow", "{0}|{2}|{3}", "16", 11699, "CrystalReport_Cash_flow", "", "+")>
    <InlineData("FrmRpt_flows_kong", "Cash_flow", "{0}|{2}|{3}|", "16", 11699, "CrystalReport_Cash_flow", "CrystalReport_Cash_flow_E", "")>
    <InlineData("FrmRpt_flows_aom", "Cash_flow_aom", "{0}|{2}|{3}|", "17", 11699, "CrystalReport_Cash_flow_aom", "CrystalReport_Cash_flow_aom_E", "")>
    Public Sub EachStatementTotalsItsLinesAccounts(ByVal form As String, ByVal table As String, ByVal cells As String, ByVal headerId As String, ByVal cash As Integer, ByVal report As String, ByVal englishReport As String, ByVal direct As String)
        Ui.Run(Sub()
                   Dim f = Open(form)
                   Journal(f)
                   ' The header row is reset to an empty name, so the later read matches only if
                   ' the run saved the typed header.
                   Q("DELETE FROM Header WHERE ID = ? AND off_id = '01'", headerId)
                   Q("INSERT INTO Header (ID, off_id, Header_name) VALUES (?, '01', '')", headerId)
                   Lines(f, table & "_Item", String.Format(cells, "12", "1", "ເງິນສົດ", "Cash") & ";1191 DR" & direct, String.Format(cells, "13", "2", "ທຶນ", "Capital") & ";4191 CR" & direct)
                   Dim v = Run(f, "ໃບລາຍງານ")
                   ' Cash is 1700 for forms that apply the office ticks and 11699 for those that
                   ' take every office; capital is 1700 either way, since 4191 has no line at
                   ' 010701.
                   Assert.Equal(CDec(cash), CDec(Scalar("SELECT amt FROM RPT_" & table & " WHERE SF_id = '12'")))
                   Assert.Equal(1700D, CDec(Scalar("SELECT amt FROM RPT_" & table & " WHERE SF_id = '13'")))
                   Assert.Equal("ໃບລາຍງານ", Scalar("SELECT Header_name FROM Header WHERE ID = ? AND off_id = '01'", headerId))
                   Assert.Contains(report & vbCrLf, v.Text)
                   Assert.Equal(2, v.Grid.Rows.Count)
                   ' With no English report, Return ends the lambda after the Lao run.
                   If englishReport = "" Then Return
                   AllUser.Lang = True
                   v = Run(f, "Report")
                   Assert.Contains(englishReport & vbCrLf, v.Text)
                   Assert.Equal(2, v.Grid.Rows.Count)
               End Sub)
    End Sub

    ''' <summary>
    ''' In kip, a section (I.1) and its group (I) take their lines' opening and total with the
    ''' amount, as the line has them: 200 opening of cash and its total.
    ''' </summary>
    <Theory>
    <InlineData("FrmRpt_business", "business", "{0}|{2}|{3}|")>
    <InlineData("FrmRpt_BLS_liability", "BLS_liability", "{0}|{1}|{2}|{3}|")>
    <InlineData("FrmRpt_Income_by_detail", "In_come_by_detail", "{0}|{1}|{2}|{3}|")>
    <InlineData("FrmRpt_In_come_budget", "In_come_by_Budget", "{0}|{2}|{3}|")>
    <InlineData("FrmRpt_flows_kong", "Cash_flow", "{0}|{2}|{3}|")>
    <InlineData("FrmRpt_flows_aom", "Cash_flow_aom", "{0}|{2}|{3}|")>
    Public Sub ASectionAndItsGroupTakeTheirLinesOpeningAndTotal(ByVal form As String, ByVal table As String, ByVal cells As String)
        Ui.Run(Sub()
                   Dim f = Open(form)
                   Journal(f)
                   Lines(f, table & "_Item", String.Format(cells, "I.1.1", "1", "ເງິນສົດ", "Cash") & ";1191 DR", String.Format(cells, "I.1", "2", "ໝວດ", "Section") & ";6191 DR", String.Format(cells, "I", "3", "ກຸ່ມ", "Group") & ";6191 DR")
                   Run(f, "ໃບລາຍງານ")
                   ' concat_ws joins amt, open_amt and Total with "/", so one string compare
                   ' covers all three values.
                   Dim sql = "SELECT concat_ws('/', amt, open_amt, Total) FROM RPT_" & table & " WHERE SF_id = ?"
                   Assert.Equal(200D, CDec(Scalar("SELECT open_amt FROM RPT_" & table & " WHERE SF_id = 'I.1.1'")))
                   Assert.Equal(Scalar(sql, "I.1.1"), Scalar(sql, "I.1"))
                   Assert.Equal(Scalar(sql, "I.1.1"), Scalar(sql, "I"))
               End Sub)
    End Sub

    ''' <summary>
    ''' A ticked sub-department takes only its own journal lines: unit 010602's lines are in
    ''' sub-department S2, the others in S1, which the ticks pick; capital then takes 1000.
    ''' </summary>
    <Theory>
    <InlineData("FrmRpt_BLS", "BLS", "{0}|{1}|{2}|{3}|", "")>
    <InlineData("FrmRpt_BLS_liability", "BLS_liability", "{0}|{1}|{2}|{3}|", "")>
    <InlineData("FrmRpt_Income_by_detail", "In_come_by_detail", "{0}|{1}|{2}|{3}|", "")>
    <InlineData("FrmRpt_Income_by_Cat", "In_come_by_cat", "{0}|{1}|{2}|{3}|", "")>
    <InlineData("FrmRpt_flows_kong", "Cash_flow", "{0}|{2}|{3}|", "")>
    <InlineData("FrmRpt_business", "business", "{0}|{2}|{3}|", "")>
    <InlineData("FrmRpt_Statement_of_cash_flows1", "Cash_flow", "{0}|{2}|{3}", "+")>
    <InlineData("FrmRpt_flows_aom", "Cash_flow_aom", "{0}|{2}|{3}|", "")>
    Public Sub AStatementForASubDepartmentTakesOnlyItsLines(ByVal form As String, ByVal table As String, ByVal cells As String, ByVal direct As String)
        Ui.Run(Sub()
                   Dim f = Open(form)
                   Journal(f)
                   ' Only the 1191 and 4191 journal rows get a sub-department: S2 for 010602 and
                   ' S1 for every other unit.
                   Q("UPDATE gen_jn SET Depart_sub_id = CASE com_id WHEN '010602' THEN 'S2' ELSE 'S1' END WHERE ac_code IN ('1191', '4191')")
                   AddSubDepartments()
                   Lines(f, table & "_Item", String.Format(cells, "13", "2", "ທຶນ", "Capital") & ";4191 CR" & direct)
                   CType(C(f, "CheckBox3"), CheckBox).Checked = True
                   ' Both boxes are ticked before the run, and chk_department is unticked after
                   ' each run so the next helper starts with it off.
                   CType(C(f, "chk_department"), CheckBox).Checked = True
                   Run(f, "ໃບລາຍງານ")
                   CType(C(f, "chk_department"), CheckBox).Checked = False
                   ' 1000 is 4191's S1 credit at 010601; S2's 500 and the opening, which has no
                   ' sub-department, are left out.
                   Assert.Equal(1000D, CDec(Scalar("SELECT amt FROM RPT_" & table & " WHERE SF_id = '13'")))
                   ' The filter left on while the department box is off, then ticked for a department
                   ' without sub-departments: no sub-department's filter stays on the journal lines.
                   TickDepartmentWithoutSubDepartments(f)
                   Run(f, "ໃບລາຍງານ")
                   CType(C(f, "chk_department"), CheckBox).Checked = False
                   ' 1700 is all of branch 0106's 4191 with its opening, so no sub-department
                   ' filter remained.
                   Assert.Equal(1700D, CDec(Scalar("SELECT amt FROM RPT_" & table & " WHERE SF_id = '13'")))
                   ' Switched to that department from one whose sub-department was taken: neither stays.
                   SwitchToDepartmentWithoutSubDepartments(f)
                   Run(f, "ໃບລາຍງານ")
                   CType(C(f, "chk_department"), CheckBox).Checked = False
                   Assert.Equal(1700D, CDec(Scalar("SELECT amt FROM RPT_" & table & " WHERE SF_id = '13'")))
                   ' Donor D1 picked before sub-department S1: both filters hold, S1's 1000 of D1 alone.
                   PickDonorThenSubDepartment(f)
                   Run(f, "ໃບລາຍງານ")
                   CType(C(f, "chk_department"), CheckBox).Checked = False
                   Assert.Equal(1000D, CDec(Scalar("SELECT amt FROM RPT_" & table & " WHERE SF_id = '13'")))
               End Sub)
    End Sub

    ''' <summary>A donor picked takes only its own lines: D1's opening 200 and 1000 of unit 010601, not D2's 500.</summary>
    <Theory>
    <InlineData("FrmRpt_In_come_budget", "In_come_by_Budget", "{0}|{2}|{3}|", "")>
    <InlineData("FrmRpt_In_come_Core_in", "In_come_by_Core_in", "{0}|{2}|{3}|", "")>
    <InlineData("FrmRpt_In_come_Core_Out", "In_come_by_Core_out", "{0}|{2}|{3}|", "")>
    <InlineData("FrmRpt_business", "business", "{0}|{2}|{3}|", "")>
    <InlineData("FrmRpt_Statement_of_cash_flows1", "Cash_flow", "{0}|{2}|{3}", "+")>
    <InlineData("FrmRpt_flows_aom", "Cash_flow_aom", "{0}|{2}|{3}|", "")>
    Public Sub AStatementForADonorTakesOnlyItsLines(ByVal form As String, ByVal table As String, ByVal cells As String, ByVal direct As String)
        Ui.Run(Sub()
                   Dim f = Open(form)
                   Journal(f)
                   ' D2 is set on 010602's lines and D1 on the rest, and every opening of the two
                   ' accounts gets D1.
                   Q("UPDATE gen_jn SET don_id = CASE com_id WHEN '010602' THEN 'D2' ELSE 'D1' END WHERE ac_code IN ('1191', '4191')")
                   Q("UPDATE Opening SET don_id = 'D1' WHERE acc_code IN ('1191', '4191')")
                   Lines(f, table & "_Item", String.Format(cells, "13", "2", "ທຶນ", "Capital") & ";4191 CR" & direct)
                   CType(C(f, "Cmb_donner"), ComboBox).SelectedItem = "D1"
                   Run(f, "ໃບລາຍງານ")
                   ' 1200 is D1's 200 opening plus its 1000 at 010601; D2's 500 is left out, and
                   ' 010701 has no 4191 line.
                   Assert.Equal(1200D, CDec(Scalar("SELECT amt FROM RPT_" & table & " WHERE SF_id = '13'")))
               End Sub)
    End Sub

    ''' <summary>
    ''' A supplier found by typing its ID, key by key, is the only one listed, and ticked in both
    ''' lists gives the by-customer filter its bills' customer ID, and only that supplier's; so
    ''' does the one left ticked after all were ticked by the box and the first unticked.
    ''' </summary>
    <Fact>
    Public Sub TickingASupplierFindsItsBillsCustomerId()
        Ui.Run(Sub()
                   ' Each bill's Cus_ID equals one supplier's ID.
                   Q("INSERT INTO AP_Suppliers (Supp_ID, Supp_nmL) VALUES ('SP81', 'ຮ້ານ ກ'), ('SP82', 'ຮ້ານ ຂ')")
                   Q("INSERT INTO AP_Airline_Bill (Bill_ID, Cus_ID) VALUES ('B81', 'SP81'), ('B82', 'SP82')")
                   Dim f = Open("FrmRpt_flows_kong")
                   CType(C(f, "rdo_By_Cus"), RadioButton).Checked = True
                   Dim box As TextBox = C(f, "TextBox3")
                   ' Each key goes to Key before its character is appended, so the box reads S,
                   ' SP, SP8 and then SP81; ChrW works here because the codes of Keys.S, Keys.P,
                   ' Keys.D8 and Keys.D1 equal the codes of "S", "P", "8" and "1".
                   For Each k In {Keys.S, Keys.P, Keys.D8, Keys.D1}
                       Key(box, k) : box.Text &= ChrW(k)
                   Next
                   ' FG1 then has a single row, row 0, holding SP81.
                   Assert.Equal(1, C(f, "FG1").Rows)
                   For Each g In {"FG1", "FG2"}
                       C(f, g).TextMatrix(0, 0) = "1"
                       ' In each grid, the tick in row 0, column 0 is followed by a left mouse-up
                       ' raised on the grid's first child control.
                       Raise(C(f, g).Controls(0), "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                   Next
                   ' The filter text is compared exactly, spaces included.
                   Assert.Equal("   AND    Cus_ID=N'SP81'  ", CType(C(f, "txtcus_ID"), TextBox).Text)
                   ' Both listed, ticked by the box for all, then the first unticked: the other's ID alone.
                   box.Text = "SP8"
                   For row As Integer = 0 To 1 : C(f, "FG1").TextMatrix(row, 0) = "1" : Next
                   Raise(C(f, "FG1").Controls(0), "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                   CType(C(f, "CheckBox1"), CheckBox).Checked = True
                   C(f, "FG2").TextMatrix(0, 0) = "0"
                   Raise(C(f, "FG2").Controls(0), "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                   ' With CheckBox1 ticked and FG2's row 0 unticked, only SP82's ID is left in the
                   ' filter.
                   Assert.Equal("   AND    Cus_ID=N'SP82'  ", CType(C(f, "txtcus_ID"), TextBox).Text)
               End Sub)
    End Sub

    ''' <summary>A month's previous period runs to the month before it: January's to December of the year before.</summary>
    <Theory>
    <InlineData("FrmRpt_BLS")>
    <InlineData("FrmRpt_BLS_liability")>
    <InlineData("FrmRpt_Income_by_detail")>
    <InlineData("FrmRpt_Income_by_Cat")>
    <InlineData("FrmRpt_flows_kong")>
    <InlineData("FrmRpt_flows_aom")>
    Public Sub JanuarysPreviousPeriodRunsToDecemberOfTheYearBefore(ByVal form As String)
        Ui.Run(Sub()
                   Dim f = Open(form)
                   CType(C(f, "OptMonth"), RadioButton).Checked = True
                   ' January is chosen; txtT4 must end with December of the year before.
                   CType(C(f, "dpMonth"), DateTimePicker).Value = #1/1/2027#
                   Run(f, "Report")
                   Assert.EndsWith(" 12/2026", CType(C(f, "txtT4"), TextBox).Text)
               End Sub)
    End Sub

    ''' <summary>The fiscal year picked in the second year picker runs from 1 October to 30 September.</summary>
    <Theory>
    <InlineData("FrmRpt_BLS")>
    <InlineData("FrmRpt_BLS_liability")>
    <InlineData("FrmRpt_Income_by_detail")>
    <InlineData("FrmRpt_Income_by_Cat")>
    <InlineData("FrmRpt_In_come_budget")>
    <InlineData("FrmRpt_In_come_Core_in")>
    <InlineData("FrmRpt_In_come_Core_Out")>
    <InlineData("FrmRpt_business")>
    <InlineData("FrmRpt_Statement_of_cash_flows1")>
    <InlineData("FrmRpt_flows_kong")>
    <InlineData("FrmRpt_flows_aom")>
    Public Sub TheFiscalYearPickerSetsOctoberToSeptember(ByVal form As String)
        Ui.Run(Sub()
                   Dim f = Open(form)
                   PickFiscalYear(f)
                   ' Period is expected to read as a day/month/year range from the first of
                   ' October to the thirtieth of September of the next year.
                   Assert.Equal("01/10/2044 - 30/09/2045", Period(f))
               End Sub)
    End Sub
End Class
