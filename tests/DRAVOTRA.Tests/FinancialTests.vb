Imports DRAVOTRA

''' <summary>The financial statement, the analysis tables and the other period reports.</summary>
Public Class FinancialTests
    ''' <summary>
    ''' Signs in as a user of office 0101, whose report forms list its offices 010101 and 010102,
    ''' and opens a report form as the main window's menu does.
    ''' </summary>
    Private Shared Function Open(Of T As Form)(ByVal f As T) As T
        Q("DELETE FROM AP_Office WHERE off_id LIKE '0101%'")
        Q("INSERT INTO AP_Office (off_id, off_nm) VALUES ('0101', 'ສາຂາ'), ('010101', 'ໜ່ວຍ 1'), ('010102', 'ໜ່ວຍ 2')")
        Q("DELETE FROM AP_Users WHERE usr_id = 'fin'")
        Q("INSERT INTO AP_Users (usr_id, usr_nm, usr_pwd, usr_status, off_id, depart_id, usr_write, usr_edit, usr_delete) VALUES ('fin', 'ບັນຊີ', 'fin', 'Admin', '0101', '01', 1, 1, 1)")
        SignIn("fin", "fin")
        AddDonors()
        Return Steps.Open(f)
    End Function

    Private Shared Function Open(ByVal name As String) As Form
        Return Open(NewForm(name))
    End Function

    ''' <summary>
    ''' Journal lines on the given day: cash 1101 and capital 4101 of offices 010101 (1000) and
    ''' 010102 (500), and cash 9999 at office 0101, which is not ticked.
    ''' </summary>
    Private Shared Sub Journal(ByVal day As Date)
        Q("DELETE FROM gen_jn") : Q("DELETE FROM Opening") : Q("DELETE FROM Acc_code WHERE ac_code IN ('1101','4101')")
        Q("INSERT INTO Acc_code (ac_code, Name_L, Name_E) VALUES ('1101', 'ເງິນສົດ', 'Cash'), ('4101', 'ທຶນ', 'Capital')")
        Dim d = Format(day, "yyyy-MM-dd")
        Q("INSERT INTO gen_jn (ac_code, date_work, com_id, amt_dr, amt_cr) VALUES " &
             "('1101', ?, '010101', 1000, 0), ('4101', ?, '010101', 0, 1000), ('1101', ?, '010102', 500, 0), ('4101', ?, '010102', 0, 500), ('1101', ?, '0101', 9999, 0)", d, d, d, d, d)
    End Sub

    ''' <summary>
    ''' Puts the journal lines of office 010102 in sub-department S2 and the others in S1, both
    ''' under department 1, and ticks the department and sub-department filters, which pick S1.
    ''' </summary>
    Private Shared Sub TickSubDepartment(ByVal f As Form)
        Q("UPDATE gen_jn SET Depart_sub_id = CASE com_id WHEN '010102' THEN 'S2' ELSE 'S1' END")
        AddSubDepartments()
        C(f, "CheckBox3").Checked = True
        C(f, "chk_department").Checked = True
    End Sub

    ''' <summary>
    ''' Through the form's edit panel: saves two lines (ids "I" and "II" unless given; numbered
    ''' forms have a "no" column), then takes off each line's earlier accounts and sets under the
    ''' first line account 1101 on the debit side and under the second 4101 on the credit side
    ''' (closing balances; or the given "account side list" triples, list 1 = the period's
    ''' movement), picking each line in column bookCol and each account from the account list
    ''' where the form has its add button (else typing it in).
    ''' </summary>
    Private Shared Sub SetUp(ByVal f As Form, Optional ByVal ids As String = "I,II", Optional ByVal numbered As Boolean = True, Optional ByVal bookCol As Integer = 1, Optional ByVal accounts As String = "1101 DR 0,4101 CR 0")
        C(f, "BtnEdit").PerformClick()
        Dim book = C(f, "FG_AC_Book"), items = C(f, "FG_AC"), id = ids.Split(","c)
        book.Rows = 1
        book.AddItem("1" & vbTab & id(0) & vbTab & If(numbered, "1" & vbTab, "") & "ຊັບສິນ" & vbTab & "Assets" & vbTab & "")
        book.AddItem("2" & vbTab & id(1) & vbTab & If(numbered, "2" & vbTab, "") & "ທຶນ" & vbTab & "Capital" & vbTab & "")
        C(f, "BtnSave").PerformClick()
        For n As Integer = 1 To 2
            Dim a = accounts.Split(","c)(n - 1).Split(" "c)
            ClickCell(book, n, bookCol)
            items.Rows = 1
            Dim row = 1
            If f.GetType().GetProperty("BtnAdd", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) IsNot Nothing Then
                PickAccount(C(f, "BtnAdd"), a(0))
                row = items.Rows - 1
            Else
                items.Rows = 2
                items.TextMatrix(1, 2) = a(0)
            End If
            ClickCell(items, row, 4)
            C(f, "cmb_chek").SelectedIndex = -1 : C(f, "cmb_chek").SelectedIndex = C(f, "cmb_chek").FindStringExact(a(1))
            C(f, "cmb_list").SelectedIndex = 1 - CInt(a(2)) : C(f, "cmb_list").SelectedIndex = CInt(a(2))
            C(f, "Button6").PerformClick()
        Next
    End Sub

    ''' <summary>Ticks every office, gives the report a heading and runs it.</summary>
    Private Shared Sub Run(ByVal f As Form)
        C(f, "cmbMain_Cus_all").Checked = True
        C(f, "txtheader1").Text = "ຫົວ " & f.Name
        Ui.Shown.Clear()
        C(f, "Button3").PerformClick()
    End Sub

    ''' <summary>Closes the report form and its previews, and takes away the test's offices and user.</summary>
    Private Shared Sub Done(ByVal f As Form)
        ClosePreviews()
        f.Close()
        Q("DELETE FROM AP_Office WHERE off_id LIKE '0101%'")
        Q("DELETE FROM AP_Users WHERE usr_id = 'fin'")
    End Sub

    <Fact>
    Public Sub FinancialStatementTotalsTheLinesAccountsForTheTickedOffices()
        Ui.Run(Sub()
                   Dim f = Open(New FrmRpt_Financial_statment)
                   Journal(f.dpFromDate.Value.AddDays(35))
                   SetUp(f) : Run(f)
                   Assert.Equal("CR", Scalar("SELECT chk FROM Financ_Item WHERE SF_id = 'II' AND AC_code = '4101'"))
                   Assert.Equal(1500D, CDec(Scalar("SELECT amt FROM RPT_BLS_liability WHERE SF_id = 'I'")))
                   Assert.Equal(1500D, CDec(Scalar("SELECT amt FROM RPT_BLS_liability WHERE SF_id = 'II'")))
                   Assert.Equal("ຫົວ FrmRpt_Financial_statment", Scalar("SELECT Header_name FROM Header WHERE ID = '34' AND off_id = '0101'"))
                   Dim v = Preview()
                   Assert.Contains("CrystalReport_Financ", v.Text)
                   Assert.Contains("Text24: ຫົວ FrmRpt_Financial_statment", v.Text)
                   Assert.Equal(2, v.Grid.Rows.Count)
                   ' Sub-department S1 ticked: only its line of 1000.
                   TickSubDepartment(f) : Run(f)
                   Assert.Equal(1000D, CDec(Scalar("SELECT amt FROM RPT_BLS_liability WHERE SF_id = 'II'")))
                   f.chk_department.Checked = False
                   ' Donor D1 picked before sub-department S1: both filters hold.
                   PickDonorThenSubDepartment(f) : Run(f)
                   Assert.Equal(1000D, CDec(Scalar("SELECT amt FROM RPT_BLS_liability WHERE SF_id = 'II'")))
                   f.chk_department.Checked = False
                   Done(f)
               End Sub)
    End Sub

    <Theory>
    <InlineData("FrmRpt_Financial_Table1", "CrystalReport_Financial_Table1")>
    <InlineData("FrmRpt_Financial_Table2", "CrystalReport_Financial_Table2")>
    <InlineData("FrmRpt_Financial_Table3", "CrystalReport_Financial_Table3")>
    <InlineData("FrmRpt_Fixacc", "CrystalReport_Fixacc")>
    <InlineData("FrmRpt_Declining", "CrystalReport_Declining")>
    <InlineData("FrmRpt_Acc_payable", "CrystalReport_Acc_payable")>
    Public Sub AnalysisTableTotalsEachLineForTheTickedOffices(ByVal form As String, ByVal report As String)
        Ui.Run(Sub()
                   Dim f = Open(form)
                   Journal(C(f, "dpFromDate").Value.AddDays(5))
                   SetUp(f) : Run(f)
                   Assert.Equal(1500D, CDec(Scalar("SELECT amt FROM RPT_In_come_by_cat WHERE SF_id = 'I'")))
                   Assert.Equal(1500D, CDec(Scalar("SELECT amt FROM RPT_In_come_by_cat WHERE SF_id = 'II'")))
                   Assert.Equal(1, CInt(Scalar("SELECT count(*) FROM Header WHERE Header_name = ?", "ຫົວ " & form)))
                   Dim v = Preview()
                   Assert.Contains(report, v.Text)
                   Assert.Equal(2, v.Grid.Rows.Count)
                   Done(f)
               End Sub)
    End Sub

    ''' <summary>An arrow key in the supplier search box leaves the ticked office ticked.</summary>
    <Fact>
    Public Sub AnArrowInTheSupplierSearchKeepsTheTickedOffice()
        Ui.Run(Sub()
                   Dim f = Open("FrmRpt_Fixacc")
                   C(f, "FG1").TextMatrix(0, 0) = "1"
                   Key(C(f, "TextBox3"), Keys.Left)
                   Assert.NotEqual("0", C(f, "FG1").TextMatrix(0, 0))
                   Done(f)
               End Sub)
    End Sub

    ''' <summary>A ticked sub-department takes only its own journal lines: 1000 of office 010101.</summary>
    <Theory>
    <InlineData("FrmRpt_Financial_Table1")>
    <InlineData("FrmRpt_Financial_Table2")>
    <InlineData("FrmRpt_Financial_Table3")>
    <InlineData("FrmRpt_Fixacc")>
    <InlineData("FrmRpt_Declining")>
    <InlineData("FrmRpt_Acc_payable")>
    Public Sub AnalysisTableForASubDepartmentTakesOnlyItsLines(ByVal form As String)
        Ui.Run(Sub()
                   Dim f = Open(form)
                   Journal(C(f, "dpFromDate").Value.AddDays(5))
                   SetUp(f)
                   TickSubDepartment(f)
                   Run(f)
                   Assert.Equal(1000D, CDec(Scalar("SELECT amt FROM RPT_In_come_by_cat WHERE SF_id = 'I'")))
                   Assert.Equal(1000D, CDec(Scalar("SELECT amt FROM RPT_In_come_by_cat WHERE SF_id = 'II'")))
                   ' The filter left on while the department box is off, then ticked for a department
                   ' without sub-departments: no sub-department's filter stays on the journal lines.
                   TickDepartmentWithoutSubDepartments(f)
                   Run(f)
                   Assert.Equal(1500D, CDec(Scalar("SELECT amt FROM RPT_In_come_by_cat WHERE SF_id = 'I'")))
                   ' Switched to that department from one whose sub-department was taken: neither stays.
                   SwitchToDepartmentWithoutSubDepartments(f)
                   Run(f)
                   Assert.Equal(1500D, CDec(Scalar("SELECT amt FROM RPT_In_come_by_cat WHERE SF_id = 'I'")))
                   ' Donor D1 picked before sub-department S1: both filters hold.
                   PickDonorThenSubDepartment(f)
                   Run(f)
                   Assert.Equal(1000D, CDec(Scalar("SELECT amt FROM RPT_In_come_by_cat WHERE SF_id = 'I'")))
                   C(f, "chk_department").Checked = False
                   Done(f)
               End Sub)
    End Sub

    <Theory>
    <InlineData("FrmRpt_water_install", "txtQty", "01.2", "CrystalReport_water_instll")>
    <InlineData("FrmRpt_water_volume", "txtQty_lit", "01.01", "CrystalReport_water_volume")>
    Public Sub WaterReportDividesEachLineByTheQuantity(ByVal form As String, ByVal qtyBox As String, ByVal qtyLine As String, ByVal report As String)
        Ui.Run(Sub()
                   Dim f = Open(form), table = "RPT_" & form.Substring(7)
                   Journal(C(f, "dpFromDate").Value.AddDays(5))
                   SetUp(f, "01.1," & qtyLine, False)
                   C(f, qtyBox).Text = "10"
                   Run(f)
                   ' These reports take the lines of every office: 1000 + 500 + 9999.
                   Assert.Equal(11499D, CDec(Scalar("SELECT amt FROM " & table & " WHERE SF_id = '01.1'")))
                   Assert.Equal(10D, CDec(Scalar("SELECT amt FROM " & table & " WHERE SF_id = ?", qtyLine)))
                   Assert.Equal(1149.9D, CDec(Scalar("SELECT amt2 FROM " & table & " WHERE SF_id = '01.1'")))
                   Assert.Contains(report, Preview().Text)
                   ' Sub-department S1 ticked: the lines of offices 010101 and 0101; then a
                   ' department without sub-departments: every line again.
                   TickSubDepartment(f) : Run(f)
                   Assert.Equal(10999D, CDec(Scalar("SELECT amt FROM " & table & " WHERE SF_id = '01.1'")))
                   TickDepartmentWithoutSubDepartments(f) : Run(f)
                   Assert.Equal(11499D, CDec(Scalar("SELECT amt FROM " & table & " WHERE SF_id = '01.1'")))
                   C(f, "chk_department").Checked = False
                   ' Donor D1 picked: the lines of office 010101 alone.
                   Q("UPDATE gen_jn SET don_id = CASE com_id WHEN '010101' THEN 'D1' ELSE 'D2' END")
                   C(f, "Cmb_donner").SelectedItem = "D1"
                   Run(f)
                   Assert.Equal(1000D, CDec(Scalar("SELECT amt FROM " & table & " WHERE SF_id = '01.1'")))
                   Done(f)
               End Sub)
    End Sub

    <Fact>
    Public Sub BudgetExpenseSetsEachAccountsBudgetAgainstItsSpending()
        Ui.Run(Sub()
                   Dim f = Open(New FrmRpt_Budget_Expence)
                   Journal(f.dpFromDate.Value.AddDays(5))
                   Dim y = Format(f.dpFromDate.Value, "yyyy-MM-dd")
                   Q("DELETE FROM AP_Budget")
                   Q("INSERT INTO AP_Budget (com_id, ac_code, sum6_ton, sum6_thay, dt_year1) VALUES ('010101', '1101', 5000, 0, ?), ('010102', '1101', 1000, 0, ?), ('0101', '1101', 7777, 0, ?)", y, y, y)
                   f.cmbMain_Cus_all.Checked = True
                   f.Button3.PerformClick()
                   ' Budget of the ticked offices 6000, less closing debit 1500 and period debit 1500.
                   Assert.Equal(6000D, CDec(Scalar("SELECT Budget_ton FROM RPT_Budget_Expence WHERE ac_code = '1101'")))
                   Assert.Equal(3000D, CDec(Scalar("SELECT Rem_amt FROM RPT_Budget_Expence WHERE ac_code = '1101'")))
                   Dim v = Preview()
                   Assert.Contains("CrystalReport_Budget_Expence", v.Text)
                   Assert.Equal(1, v.Grid.Rows.Count)
                   ' An opening of 200 at a ticked office: the opening column shows it, not the period debit.
                   Q("INSERT INTO Opening (com_ID, acc_code, date_work, amt_dr, amt_cr) VALUES ('010101', '1101', ?, 200, 0)", y)
                   f.Button3.PerformClick()
                   Assert.Equal(200D, CDec(Scalar("SELECT open_ton FROM RPT_Budget_Expence WHERE ac_code = '1101'")))
                   Assert.Equal(1500D, CDec(Scalar("SELECT Curr_ton FROM RPT_Budget_Expence WHERE ac_code = '1101'")))
                   ' Sub-department S1 ticked: only its line of 1000 is spent.
                   TickSubDepartment(f)
                   f.Button3.PerformClick()
                   Assert.Equal(1000D, CDec(Scalar("SELECT Curr_ton FROM RPT_Budget_Expence WHERE ac_code = '1101'")))
                   f.chk_department.Checked = False
                   ' Donor D1 picked before sub-department S1: both filters hold.
                   PickDonorThenSubDepartment(f)
                   f.Button3.PerformClick()
                   Assert.Equal(1000D, CDec(Scalar("SELECT Curr_ton FROM RPT_Budget_Expence WHERE ac_code = '1101'")))
                   f.chk_department.Checked = False
                   Done(f)
               End Sub)
    End Sub

    <Fact>
    Public Sub CvmTakesEachLinesIncomeFromItsAccounts()
        Ui.Run(Sub()
                   Dim f = Open(New FrmRpt_CVM)
                   Journal(f.dpFromDate.Value.AddDays(5))
                   ' The accounts are set under the income column (6) of lines 01 and 02.
                   SetUp(f, "01,02", False, 6)
                   f.txtQty_lit.Text = "100" : f.txtQty.Text = "50"
                   Run(f)
                   Assert.Equal("Income", Scalar("SELECT Rpt_id FROM CVM_Item WHERE SF_id = '01' AND AC_code = '1101'"))
                   ' Like the water reports, CVM takes the lines of every office: 1000 + 500 + 9999.
                   Assert.Equal(11499D, CDec(Scalar("SELECT Income FROM CVM WHERE SF_id = '01'")))
                   Assert.Equal(1500D, CDec(Scalar("SELECT Income FROM CVM WHERE SF_id = '02'")))
                   Assert.Equal(100D, CDec(Scalar("SELECT Quantity FROM CVM WHERE SF_id = '01'")))
                   Assert.Contains("CrystalReport_CVM", Preview().Text)
                   Assert.Equal(2, Preview().Grid.Rows.Count)
                   ' An empty quantity is refused before the rebuild, so the figures saved above stay.
                   f.txtQty_lit.Text = ""
                   Ui.Shown.Clear()
                   f.Button3.PerformClick()
                   Assert.Equal({"Quantity must be a number"}, Ui.Shown.ToArray())
                   Assert.Equal(11499D, CDec(Scalar("SELECT Income FROM CVM WHERE SF_id = '01'")))
                   Assert.Equal(100D, CDec(Scalar("SELECT Quantity FROM CVM WHERE SF_id = '01'")))
                   ' Sub-department S1 ticked: line 02 takes only its capital of 1000.
                   f.txtQty_lit.Text = "100"
                   TickSubDepartment(f) : Run(f)
                   Assert.Equal(1000D, CDec(Scalar("SELECT Income FROM CVM WHERE SF_id = '02'")))
                   f.chk_department.Checked = False
                   ' Donor D1 picked before sub-department S1: both filters hold.
                   PickDonorThenSubDepartment(f) : Run(f)
                   Assert.Equal(1000D, CDec(Scalar("SELECT Income FROM CVM WHERE SF_id = '02'")))
                   f.chk_department.Checked = False
                   Done(f)
               End Sub)
    End Sub

    <Fact>
    Public Sub CvmForAYearOpensFromTheYearsOpeningWithoutTheYearsBefore()
        Ui.Run(Sub()
                   Dim f = Open(New FrmRpt_CVM)
                   f.OptYear.Checked = True
                   Journal(f.dpFromDate.Value.AddDays(5))
                   ' The year's opening of 200 already holds the year before, whose 300 is not added again.
                   Q("INSERT INTO Opening (com_ID, acc_code, date_work, amt_dr, amt_cr) VALUES ('010101', '1101', ?, 200, 0)", Format(f.dpFromDate.Value, "yyyy-MM-dd"))
                   Q("INSERT INTO gen_jn (ac_code, date_work, com_id, amt_dr, amt_cr) VALUES ('1101', ?, '010101', 300, 0)", Format(f.dpFromDate.Value.AddDays(-20), "yyyy-MM-dd"))
                   SetUp(f, "01,02", False, 6)
                   f.txtQty_lit.Text = "100" : f.txtQty.Text = "50"
                   Run(f)
                   Assert.Equal(11699D, CDec(Scalar("SELECT Income FROM CVM WHERE SF_id = '01'")))
                   Done(f)
               End Sub)
    End Sub

    <Fact>
    Public Sub MoneyTableTakesEachKpiAccountsYear()
        Ui.Run(Sub()
                   Dim f = Open(New FrmRpt_Table_money)
                   ' The first amount column is the year before the report's (txty0).
                   Journal(New Date(CInt(Val(f.txty0.Text)), 3, 5))
                   SetUp(f)
                   Run(f)
                   ' Every office's lines: 1000 + 500 + 9999 on the debit of 1101.
                   Assert.Equal(11499D, CDec(Scalar("SELECT amt FROM KPI_Table_Item WHERE K_id = 'I'")))
                   Assert.Equal(1500D, CDec(Scalar("SELECT amt FROM KPI_Table_Item WHERE K_id = 'II'")))
                   Assert.Contains("Text24: ຫົວ FrmRpt_Table_money", Preview().Text)
                   Assert.Equal(2, Preview().Grid.Rows.Count)
                   ' Donor D1 picked: the lines of office 010101 alone.
                   Q("UPDATE gen_jn SET don_id = CASE com_id WHEN '010101' THEN 'D1' ELSE 'D2' END")
                   f.Cmb_donner.SelectedItem = "D1"
                   Run(f)
                   Assert.Equal(1000D, CDec(Scalar("SELECT amt FROM KPI_Table_Item WHERE K_id = 'I'")))
                   Done(f)
               End Sub)
    End Sub

    <Fact>
    Public Sub MoneyTableByMonthTakesEachPlanColumnFromItsOwnMonthsYear()
        Ui.Run(Sub()
                   Dim f = Open(New FrmRpt_Table_money)
                   SetUp(f)
                   ' Working month 11/2026: the three plan columns are 12/2026, 01/2027 and 02/2027.
                   Dim saved = AllUser.MWorkSetting
                   AllUser.MWorkSetting = "2026-11-15"
                   f.OptMonth.Checked = True
                   Q("DELETE FROM AP_Budget")
                   Q("INSERT INTO AP_Budget (ac_code, DT_year1, com_ID, amt) VALUES ('1101', '2026-10-01', '010101', 100), ('1101', '2027-01-01', '010101', 300)")
                   Run(f)
                   AllUser.MWorkSetting = saved
                   Assert.Equal(100D, CDec(Scalar("SELECT amt_plan_year1 FROM KPI_Table_Item WHERE K_id = 'I'")))
                   Assert.Equal(300D, CDec(Scalar("SELECT amt_plan_year2 FROM KPI_Table_Item WHERE K_id = 'I'")))
                   Assert.Equal(300D, CDec(Scalar("SELECT amt_plan_year3 FROM KPI_Table_Item WHERE K_id = 'I'")))
                   Done(f)
               End Sub)
    End Sub

    <Fact>
    Public Sub StatementLineTakesTheClosingBalanceOrTheMovementAndAccount145TheYearsResult()
        Ui.Run(Sub()
                   Dim f = Open(New FrmRpt_Financial_statment)
                   Journal(f.dpFromDate.Value.AddDays(35))
                   Q("INSERT INTO Opening (com_ID, acc_code, date_work, amt_dr, amt_cr) VALUES ('010101', '1101', ?, 200, 0)", Format(f.dpFromDate.Value, "yyyy-MM-dd"))
                   Q("INSERT INTO gen_jn (ac_code, date_work, com_id, amt_dr, amt_cr) VALUES ('7101', ?, '010101', 0, 300)", Format(f.dpFromDate.Value.AddDays(35), "yyyy-MM-dd"))
                   ' Line I: 1101 at its closing balance; line II: 1101 at the period's movement, and 145.
                   SetUp(f, accounts:="1101 DR 0,1101 DR 1")
                   Q("INSERT INTO Financ_Item (SF_id, AC_code, chk, List_id, kong, phk) VALUES ('II', '145', 'CR', 0, 0, 0)")
                   Run(f)
                   Assert.Equal(1700D, CDec(Scalar("SELECT amt FROM RPT_BLS_liability WHERE SF_id = 'I'")))
                   ' The credit result of the 6 and 7 accounts (300) goes to 145: 1500 + 300.
                   Assert.Equal(1800D, CDec(Scalar("SELECT amt FROM RPT_BLS_liability WHERE SF_id = 'II'")))
                   Done(f)
               End Sub)
    End Sub

    ''' <summary>Section I.1 takes its line's opening (200) and total with the amount.</summary>
    <Fact>
    Public Sub StatementSectionTakesItsLinesOpeningAndTotal()
        Ui.Run(Sub()
                   Dim f = Open(New FrmRpt_Financial_statment)
                   Journal(f.dpFromDate.Value.AddDays(35))
                   Q("INSERT INTO Opening (com_ID, acc_code, date_work, amt_dr, amt_cr) VALUES ('010101', '1101', ?, 200, 0)", Format(f.dpFromDate.Value, "yyyy-MM-dd"))
                   SetUp(f, "I.1.1,I.1")
                   Run(f)
                   Dim sql = "SELECT concat_ws('/', amt, open_amt, Total) FROM RPT_BLS_liability WHERE SF_id = ?"
                   Assert.Equal(200D, CDec(Scalar("SELECT open_amt FROM RPT_BLS_liability WHERE SF_id = 'I.1.1'")))
                   Assert.Equal(Scalar(sql, "I.1.1"), Scalar(sql, "I.1"))
                   Done(f)
               End Sub)
    End Sub

    <Fact>
    Public Sub StatementWithNoLinesSaysDataEmptyOpensNoPreviewAndKeepsOneHeader()
        Ui.Run(Sub()
                   Dim f = Open(New FrmRpt_Financial_statment)
                   f.BtnEdit.PerformClick()
                   f.FG_AC_Book.Rows = 1
                   f.BtnSave.PerformClick()
                   Dim before = Application.OpenForms.OfType(Of FrmPreview)().Count()
                   For Each heading In {"ກ", "ຂ"}
                       f.txtheader1.Text = heading
                       Ui.Shown.Clear()
                       f.Button3.PerformClick()
                       Assert.Equal({"Data empty"}, Ui.Shown.ToArray())
                   Next
                   Assert.Equal(before, Application.OpenForms.OfType(Of FrmPreview)().Count())
                   Assert.Equal("ຂ", Scalar("SELECT Header_name FROM Header WHERE ID = '34' AND off_id = '0101'"))
                   Assert.Equal(1, CInt(Scalar("SELECT count(*) FROM Header WHERE ID = '34' AND off_id = '0101'")))
                   Done(f)
               End Sub)
    End Sub

    <Fact>
    Public Sub AnalysisTableGroupLineTakesTheSumOfItsTwoCharacterGroup()
        Ui.Run(Sub()
                   Dim f = Open(New FrmRpt_Financial_Table1)
                   Journal(f.dpFromDate.Value.AddDays(5))
                   SetUp(f, "01.1,01.2")
                   ' Line 01 is marked Grp in its Status column: it takes 01.1 (1500) + 01.2 (1500); line 02
                   ' has no group.
                   f.FG_AC_Book.AddItem("3" & vbTab & "01" & vbTab & "0" & vbTab & "ລວມ" & vbTab & "Total" & vbTab & "")
                   f.FG_AC_Book.AddItem("4" & vbTab & "02" & vbTab & "3" & vbTab & "ອື່ນ" & vbTab & "Other" & vbTab & "")
                   ClickCell(f.FG_AC_Book, 3, 5)
                   f.Cmb_Status.SelectedIndex = f.Cmb_Status.FindStringExact("Grp")
                   f.BtnSave.PerformClick()
                   Run(f)
                   Assert.Equal(3000D, CDec(Scalar("SELECT amt FROM RPT_In_come_by_cat WHERE SF_id = '01'")))
                   Assert.Equal(1500D, CDec(Scalar("SELECT amt FROM RPT_In_come_by_cat WHERE SF_id = '01.1'")))
                   Assert.Equal(0D, CDec(Scalar("SELECT amt FROM RPT_In_come_by_cat WHERE SF_id = '02'")))
                   Assert.Equal(4, Preview().Grid.Rows.Count)
                   Done(f)
               End Sub)
    End Sub

    ''' <summary>The fiscal year picked in the second year picker runs from 1 October to 30 September.</summary>
    <Theory>
    <InlineData("FrmRpt_Financial_statment")>
    <InlineData("FrmRpt_Financial_Table1")>
    <InlineData("FrmRpt_Financial_Table2")>
    <InlineData("FrmRpt_Financial_Table3")>
    <InlineData("FrmRpt_Fixacc")>
    <InlineData("FrmRpt_Declining")>
    <InlineData("FrmRpt_Acc_payable")>
    <InlineData("FrmRpt_Budget_Expence")>
    <InlineData("FrmRpt_CVM")>
    <InlineData("FrmRpt_Table_money")>
    Public Sub TheFiscalYearPickerSetsOctoberToSeptember(ByVal form As String)
        Ui.Run(Sub()
                   Dim f = Open(form)
                   PickFiscalYear(f)
                   Assert.Equal("01/10/2044 - 30/09/2045", Period(f))
                   Done(f)
               End Sub)
    End Sub

    ''' <summary>
    ''' The hidden year pickers keep the picked month in its fiscal year: March of the year ending
    ''' in 2046 is March 2046, and a start year of 2040 gives March 2041.
    ''' </summary>
    <Theory>
    <InlineData("FrmRpt_Financial_Table2")>
    <InlineData("FrmRpt_Budget_Expence")>
    <InlineData("FrmRpt_Income_by_Cat")>
    <InlineData("FrmRpt_Gen_jurnal")>
    Public Sub TheYearPickersKeepTheMonthInItsFiscalYear(ByVal form As String)
        Ui.Run(Sub()
                   Dim f = Open(form)
                   C(f, "dpMonth").Value = #3/1/2045#
                   C(f, "dpAllYear").Value = #6/1/2046#
                   Assert.Equal("01/03/2046 - 31/03/2046", Period(f))
                   C(f, "dpYear").Value = #6/1/2040#
                   Assert.Equal("01/03/2041 - 31/03/2041", Period(f))
                   Done(f)
               End Sub)
    End Sub

    ''' <summary>A month's previous period runs to the month before it: January's to December of the year before.</summary>
    <Theory>
    <InlineData("FrmRpt_Financial_statment")>
    <InlineData("FrmRpt_Financial_Table1")>
    <InlineData("FrmRpt_Financial_Table2")>
    <InlineData("FrmRpt_Financial_Table3")>
    <InlineData("FrmRpt_Fixacc")>
    <InlineData("FrmRpt_Declining")>
    <InlineData("FrmRpt_Acc_payable")>
    <InlineData("FrmRpt_Budget_Expence")>
    Public Sub JanuarysPreviousPeriodRunsToDecemberOfTheYearBefore(ByVal form As String)
        Ui.Run(Sub()
                   Dim f = Open(form)
                   C(f, "OptMonth").Checked = True
                   C(f, "dpMonth").Value = #1/1/2027#
                   Run(f)
                   Assert.EndsWith(" 12/2026", C(f, "txtT4").Text)
                   Done(f)
               End Sub)
    End Sub

    ''' <summary>A water report's fiscal year takes the quantities of its own months.</summary>
    <Theory>
    <InlineData("FrmRpt_water_install", "Monthly_installation (DT_Month, txtQty, txtAmt, txtpeang_out)", "70, 0, 0", "txtQty")>
    <InlineData("FrmRpt_water_volume", "Monthly_water (DT_Month, Qty_lit, Qty_Pay, Qty_Waste, Amt_pay)", "70, 0, 0, 0", "txtQty_lit")>
    Public Sub AWaterReportsFiscalYearTakesItsMonthsQuantities(ByVal form As String, ByVal table As String, ByVal values As String, ByVal qtyBox As String)
        Ui.Run(Sub()
                   Q("DELETE FROM " & table.Split(" "c)(0))
                   Q("INSERT INTO " & table & " VALUES ('2045-03-01', " & values & ")")
                   Dim f = Open(form)
                   PickFiscalYear(f)
                   Assert.Equal("01/10/2044 - 30/09/2045", Period(f))
                   Assert.Equal("70.00", C(f, qtyBox).Text)
                   Done(f)
               End Sub)
    End Sub
End Class
