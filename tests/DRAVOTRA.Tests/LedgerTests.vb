Imports DRAVOTRA
Imports CrystalDecisions.CrystalReports.Engine

''' <summary>General journal report, ledgers and trial balances, on journal lines made here.</summary>
Public Class LedgerTests
    ' Each test keeps to its own year and account codes, so rows other tests make stay out.
    Private Shared Sub Journal(ByVal day As Date, ByVal certify As String, ByVal ParamArray lines() As Object)
        ' lines: account, debit, credit, ...
        Q("DELETE FROM gen_jn WHERE certify = ?", certify)
        ' The DELETE above clears any rows left under this certify, so a rerun replaces the
        ' voucher instead of doubling it. The arguments are taken in groups of three (account,
        ' debit, credit), and each group becomes one row.
        For i As Integer = 0 To lines.Length - 1 Step 3
            ' The date goes in as yyyy-MM-dd, so the stored text does not depend on the culture.
            ' The amount column is debit plus credit, so 700, 0 gives 700. The account name is "ac
            ' " and the code.
            Q("INSERT INTO gen_jn (certify, date_work, book, com_id, don_id, ac_code, ac_name, descrip, amt_dr, amt_cr, amount, curr, rate) VALUES (?, ?, 'GJ', '01', 'T5', ?, ?, ?, ?, ?, ?, 'LAK', 1)",
                               certify, Format(day, "yyyy-MM-dd"), lines(i), "ac " & lines(i), "line " & certify, lines(i + 1), lines(i + 2), lines(i + 1) + lines(i + 2))
        Next
    End Sub

    ''' <summary>
    ''' Makes sure donor T5 and book GJ exist, then recreates each given account. The journal and
    ''' opening rows written by the other helpers refer to these.
    ''' </summary>
    Private Shared Sub Accounts(ByVal ParamArray codes() As String)
        ' Donor and book are inserted together only while donor T5 is absent, so after the first
        ' test both stay as they are.
        If CInt(Q("SELECT count(*) AS n FROM AP_Donnor WHERE Don_ID = 'T5'").Fields("n").Value) = 0 Then
            Q("INSERT INTO AP_Donnor (Don_ID, Don_Sym, Don_Nm_L, Don_Nm_E) VALUES ('T5', 'T5', 'ທຶນ T5', 'Fund T5')")
            Q("INSERT INTO books (bookid, bookname) VALUES ('GJ', 'ປຶ້ມລາຍວັນ')")
        End If
        For Each c As String In codes
            ' Deleting before inserting gives each code a fresh row. Name_E becomes "Account " and
            ' the code, which the English ledger test reads back. H1 is the first two characters,
            ' so "11102032" gets "11".
            Q("DELETE FROM ACC_CODE WHERE AC_CODE = ?", c)
            Q("INSERT INTO ACC_CODE (AC_CODE, AC_CODE2, Name_L, Name_E, H1) VALUES (?, ?, ?, ?, ?)", c, c, "ບັນຊີ " & c, "Account " & c, Left(c, 2))
        Next
    End Sub

    ''' <summary>Signs in, runs the steps and closes the previews they opened.</summary>
    Private Shared Sub Run(ByVal steps As Action)
        ' Finally closes the previews even when an assertion or the sign-in throws, so a failed
        ' test leaves none open.
        Ui.Run(Sub()
                   Try
                       ' Every test body runs signed in as admin.
                       SignIn("admin", "admin")
                       steps()
                   Finally
                       ClosePreviews()
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' Adds up one column over the data rows behind a previewed report. DBNull cells are skipped,
    ''' and no rows gives 0. The tests use it to check that closing debits equal closing credits.
    ''' </summary>
    Private Shared Function Total(ByVal rpt As ReportDocument, ByVal column As String) As Decimal
        Dim t As Decimal = 0
        For Each r As System.Data.DataRow In rpt.Rows.Rows
            If Not IsDBNull(r(column)) Then t += CDec(r(column))
        Next
        Return t
    End Function

    ''' <summary>
    ''' Deletes every Opening row on that date, not just the given accounts, then inserts one row
    ''' per account, debit, credit triple. Rows on other dates stay, so two calls with different
    ''' dates both survive.
    ''' </summary>
    Private Shared Sub Opening(ByVal day As Date, ByVal ParamArray lines() As Object)
        Q("DELETE FROM Opening WHERE date_work = ?", Format(day, "yyyy-MM-dd"))
        For i As Integer = 0 To lines.Length - 1 Step 3
            ' Office, company and donor are fixed at '01', '01' and 'T5', the same as the journal
            ' rows, so filters on these take both kinds of row.
            Q("INSERT INTO Opening (com_id, off_id, don_id, acc_code, date_work, amt_dr, amt_cr) VALUES ('01', '01', 'T5', ?, ?, ?, ?)",
                               lines(i), Format(day, "yyyy-MM-dd"), lines(i + 1), lines(i + 2))
        Next
    End Sub

    ''' <summary>One trial balance row of the last run: opening, period and closing debit and credit.</summary>
    Private Shared Function Balance(ByVal account As String) As String
        ' Reads the row the last trial balance run wrote for the account. For example, "1000 0 500
        ' 300 1200 0" is opening debit 1000, period debit 500, period credit 300 and closing debit
        ' 1200.
        Dim rs = Q("SELECT * FROM RPT_Barande WHERE ac_code = ?", account)
        Dim cols = {"open_amt_dr", "open_amt_cr", "amt_dr", "amt_cr", "close_amt_dr", "close_amt_cr"}
        ' The "0" format drops decimals, so the whole-number amounts compare as plain text.
        Return String.Join(" ", Array.ConvertAll(cols, Function(c) CDec(rs.Fields(c).Value).ToString("0")))
    End Function

    ''' <summary>
    ''' Opening 1000 cash against capital; in the year, expense 300 paid in cash and revenue 500
    ''' received in cash. By hand: cash closes 1200 dr, capital 1000 cr, expense 300 dr, revenue 500 cr.
    ''' </summary>
    Private Shared Sub Ledger(ByVal y As Integer)
        ' Codes carry the year as a suffix, so y = 2032 gives "11102032" for cash. Tests on
        ' different years never share accounts.
        Accounts("1110" & y, "3110" & y, "6110" & y, "7110" & y)
        ' On 1 January, cash has 1000 debit and capital has 1000 credit.
        Opening(New Date(y, 1, 1), "1110" & y, 1000, 0, "3110" & y, 0, 1000)
        ' On 10 February, the expense is debited 300 and cash credited 300. A period starting in
        ' June therefore sees this line only in its opening.
        Journal(New Date(y, 2, 10), "TB-" & y & "-1", "6110" & y, 300, 0, "1110" & y, 0, 300)
        ' On 20 June, cash is debited 500 and revenue credited 500. This is the only line inside
        ' the June periods used below.
        Journal(New Date(y, 6, 20), "TB-" & y & "-2", "1110" & y, 500, 0, "7110" & y, 0, 500)
    End Sub

    ''' <summary>
    ''' Two March vouchers of 700 and 250 give four lines and 950 on each side. The April voucher of
    ''' 99 falls outside 1–31 March and must be left out.
    ''' </summary>
    <Fact>
    Public Sub GeneralJournalListsThePeriodsLinesInThePreview()
        Run(Sub()
                Accounts("5110101", "5710101")
                Journal(#3/5/2031#, "GJ-31-1", "5110101", 700, 0, "5710101", 0, 700)
                Journal(#3/9/2031#, "GJ-31-2", "5710101", 250, 0, "5110101", 0, 250)
                Journal(#4/1/2031#, "GJ-31-3", "5110101", 99, 0, "5710101", 0, 99)
                Dim f = Open(DRAVOTRA.My.MyProject.Forms.FrmRpt_Gen_jurnal)
                f.OptDuring.Checked = True
                f.dpFromDate.Value = #3/1/2031#
                f.dpToDate.Value = #3/31/2031#
                ' Clicking Button3 runs the report, and Previewed returns the document that was
                ' shown.
                f.Button3.PerformClick()
                Dim rpt = Previewed()
                Assert.IsType(Of CrystalReport_General_Jurnal_List)(rpt)
                Assert.Equal(4, rpt.Rows.Rows.Count)
                Assert.Equal(950D, Total(rpt, "amt_dr"))
                Assert.Equal(950D, Total(rpt, "amt_cr"))
                ' The report's Text14 must carry what the form shows in txtNo_id.
                Assert.Equal(f.txtNo_id.Text, rpt.ReportDefinition.ReportObjects("Text14").Text)
                f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub YearlyTrialBalanceBalancesAndSavesItsHeader()
        Run(Sub()
                Ledger(2032)
                Dim f = Open(DRAVOTRA.My.MyProject.Forms.FrmRpt_Barnce_Yearly)
                ' 1 July 2032 falls in the year, after both the February and June lines, so the
                ' opening and both vouchers count.
                f.DT_Yearly.Value = #7/1/2032#
                f.txtSig1.Text = "ນາງ ກ"
                f.txtplace.Text = "ວຽງຈັນ"
                f.Button3.PerformClick()
                ' Cash is opening 1000 debit, period debit 500, period credit 300, closing 1000 +
                ' 500 − 300 = 1200 debit.
                Assert.Equal("1000 0 500 300 1200 0", Balance("11102032"))
                Assert.Equal("0 1000 0 0 0 1000", Balance("31102032"))
                Assert.Equal("0 0 300 0 300 0", Balance("61102032"))
                Assert.Equal("0 0 0 500 0 500", Balance("71102032"))
                Dim rpt = Previewed()
                Assert.IsType(Of CrystalReport_Barance_Yearly)(rpt)
                ' Closing debits 1200 + 300 equal closing credits 1000 + 500, so the totals match.
                Assert.Equal(Total(rpt, "close_amt_dr"), Total(rpt, "close_amt_cr"))
                Assert.Equal("ນາງ ກ", rpt.ReportDefinition.ReportObjects("Text45").Text)
                ' Running the report must store the typed signature and place in the Header row
                ' with ID '20' for office '01'.
                Dim h = Q("SELECT Signatur_1, Locate_Bill FROM Header WHERE ID = '20' AND off_id = '01'")
                Assert.Equal("ນາງ ກ", h.Fields("Signatur_1").Value.ToString)
                Assert.Equal("ວຽງຈັນ", h.Fields("Locate_Bill").Value.ToString)
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub TrialBalanceForAPeriodTakesOpeningAndJournal()
        Run(Sub()
                Ledger(2033)
                ' A new instance of the form is used here, not the default form instance.
                Dim f = Open(New FrmRpt_Barnce2)
                f.OptDuring.Checked = True
                f.dpFromDate.Value = #1/1/2033#
                f.dpToDate.Value = #12/31/2033#
                ' In the adjustment test, index 1 takes adjustments alone and index 2 adds the
                ' journal. Here index 0 is used for a plain run of opening and journal.
                f.ComboBox1.SelectedIndex = 0
                f.Button3.PerformClick()
                ' Over the whole of 2033, cash matches the yearly report: 1000 opening, 500 in,
                ' 300 out, 1200 closing.
                Assert.Equal("1000 0 500 300 1200 0", Balance("11102033"))
                Assert.Equal("0 1000 0 0 0 1000", Balance("31102033"))
                Assert.Equal("0 0 0 500 0 500", Balance("71102033"))
                Dim rpt = Previewed()
                Assert.IsType(Of CrystalReport_Barance)(rpt)
                Assert.Equal(Total(rpt, "close_amt_dr"), Total(rpt, "close_amt_cr"))
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub DailyTrialBalanceCarriesTheYearsEarlierLinesIntoOpening()
        Run(Sub()
                ' Ledger(2035) puts lines on 10 February and 20 June. A June period therefore has
                ' the February line before it and the June line inside it.
                Ledger(2035)
                Dim f = Open(DRAVOTRA.My.MyProject.Forms.FrmRpt_Barnce)
                f.OptDuring.Checked = True
                f.dpFromDate.Value = #6/1/2035#
                f.dpToDate.Value = #6/30/2035#
                f.ComboBox1.SelectedIndex = 0
                f.Button3.PerformClick()
                ' Cash opening is 1000 − 300 = 700 from the year's earlier line. Adding June's 500
                ' gives 1200.
                Assert.Equal("700 0 500 0 1200 0", Balance("11102035"))
                ' The February expense of 300 appears only as opening, with nothing in the period.
                Assert.Equal("300 0 0 0 300 0", Balance("61102035"))
                Assert.Equal("0 0 0 500 0 500", Balance("71102035"))
                Dim rpt = Previewed()
                Assert.IsType(Of CrystalReport_Barance)(rpt)
                Assert.Equal(Total(rpt, "close_amt_dr"), Total(rpt, "close_amt_cr"))
                f.Close()
            End Sub)
    End Sub

    ''' <summary>
    ''' For June 2034, the earlier months (Pream) are split from the period, and Ftot adds them
    ''' together.
    ''' </summary>
    <Fact>
    Public Sub TenColumnTrialBalanceSplitsEarlierMonthsFromThePeriod()
        Run(Sub()
                Ledger(2034)
                Dim f = Open(DRAVOTRA.My.MyProject.Forms.FrmRpt_Barnce_10Col)
                f.OptDuring.Checked = True
                f.dpFromDate.Value = #6/1/2034#
                f.dpToDate.Value = #6/30/2034#
                f.ComboBox1.SelectedIndex = 0
                f.Button3.PerformClick()
                Dim rs = Q("SELECT * FROM RPT_Barande_10Col WHERE ac_code = '11102034'")
                Dim cols = {"open_amt_dr", "Pream_dr", "Pream_cr", "amt_dr", "amt_cr", "Ftot_dr", "Ftot_cr", "close_amt_dr", "close_amt_cr"}
                ' Cash has Pream credit 300 from February and period debit 500. Ftot is 0 + 500 =
                ' 500 debit and 300 + 0 = 300 credit. Closing is 1000 + 500 − 300 = 1200.
                Assert.Equal("1000 0 300 500 0 500 300 1200 0", String.Join(" ", Array.ConvertAll(cols, Function(c) CDec(rs.Fields(c).Value).ToString("0"))))
                Dim rpt = Previewed()
                Assert.IsType(Of CrystalReport_Barance_10Col)(rpt)
                ' Even with the extra columns, closing debits must equal closing credits.
                Assert.Equal(Total(rpt, "close_amt_dr"), Total(rpt, "close_amt_cr"))
                f.Close()
            End Sub)
    End Sub

    ''' <summary>
    ''' A ticked sub-department S1 takes only its lines: cash pays the expense, 300, and the
    ''' opening, of no sub-department, stays out; a department without sub-departments and a
    ''' donor then take every line again.
    ''' </summary>
    <Theory>
    <InlineData("FrmRpt_Barnce", "RPT_Barande")>
    <InlineData("FrmRpt_Barnce2", "RPT_Barande")>
    <InlineData("FrmRpt_Barnce_10Col", "RPT_Barande_10Col")>
    Public Sub ATrialBalanceForASubDepartmentTakesOnlyItsLines(ByVal form As String, ByVal table As String)
        Run(Sub()
                Ledger(2047)
                ' The February voucher, expense against cash 300, goes to S1. The June voucher
                ' goes to S2.
                Q("UPDATE gen_jn SET Depart_sub_id = CASE certify WHEN 'TB-2047-1' THEN 'S1' ELSE 'S2' END WHERE certify LIKE 'TB-2047-%'")
                AddSubDepartments()
                Dim f = Open(NewForm(form))
                C(f, "OptDuring").Checked = True
                C(f, "dpFromDate").Value = #1/1/2047#
                C(f, "dpToDate").Value = #12/31/2047#
                C(f, "ComboBox1").SelectedIndex = 0
                C(f, "CheckBox3").Checked = True
                C(f, "chk_department").Checked = True
                ' A function, so it rereads the table after each click. It returns closing cash
                ' debit and credit as integers joined by a space.
                Dim cash = Function() CStr(Scalar("SELECT concat_ws(' ', close_amt_dr::int, close_amt_cr::int) FROM " & table & " WHERE ac_code = '11102047'"))
                C(f, "Button3").PerformClick()
                ' With only S1's lines and no opening, cash shows just the 300 credit.
                Assert.Equal("0 300", cash())
                TickDepartmentWithoutSubDepartments(f) : C(f, "Button3").PerformClick()
                ' All lines again: 1000 + 500 − 300 = 1200 debit.
                Assert.Equal("1200 0", cash())
                ' Every row has donor T5, so picking that donor by its name keeps the same 1200.
                C(f, "Cmb_donner").SelectedItem = "ທຶນ T5" : C(f, "Button3").PerformClick()
                Assert.Equal("1200 0", cash())
                f.Close()
            End Sub)
    End Sub

    ''' <summary>
    ''' For June 2036, the ledger must start each account from its opening plus the year's earlier
    ''' lines.
    ''' </summary>
    <Fact>
    Public Sub LedgerRunsEachAccountsBalanceOnFromItsOpening()
        Run(Sub()
                Ledger(2036)
                Dim f = Open(DRAVOTRA.My.MyProject.Forms.FrmRpt_posted_ledgers)
                f.OptDuring.Checked = True
                f.dpFromDate.Value = #6/1/2036#
                f.dpToDate.Value = #6/30/2036#
                f.Rdo_kip.Checked = True
                f.Rdo_acc_all.Checked = True
                f.Button2.PerformClick()
                Dim rs = Q("SELECT opening, amt_dr, amt_cr, rem FROM RPT_Ledgers WHERE ac_code = '11102036' ORDER BY cnt")
                ' Cash gets exactly one row, for the June line. The February line goes into its
                ' opening.
                Assert.Equal(1, rs.RecordCount)
                ' Opening is 1000 − 300 = 700, then 500 in gives 1200 remaining.
                Assert.Equal("700 500 0 1200", String.Join(" ", Array.ConvertAll({"opening", "amt_dr", "amt_cr", "rem"}, Function(c) CDec(rs.Fields(c).Value).ToString("0"))))
                rs = Q("SELECT opening, amt_dr, rem FROM RPT_Ledgers WHERE ac_code = '61102036'")
                ' The expense has no June line, yet it keeps a row showing its 300 opening as
                ' remaining.
                Assert.Equal("300 0 300", String.Join(" ", Array.ConvertAll({"opening", "amt_dr", "rem"}, Function(c) CDec(rs.Fields(c).Value).ToString("0"))))
                Dim rpt = Previewed()
                Assert.IsType(Of CrystalReport_posted_ledgers)(rpt)
                ' Text2 on the report must carry the form's txtheader1 text.
                Assert.Equal(f.txtheader1.Text, rpt.ReportDefinition.ReportObjects("Text2").Text)
                ' Narrowing to one account and running again must leave only that account's rows
                ' in the preview.
                f.Rdo_acc_one.Checked = True
                f.txtacc_from.Text = "61102036"
                f.txtacc_to.Text = "61102036"
                f.Button2.PerformClick()
                Assert.Equal({"61102036"}, Array.ConvertAll(Previewed().Rows.Select(), Function(r) r("ac_code").ToString))
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub YearlyLedgerOfAYearWithoutLinesOpensFromThatYearsOpeningAlone()
        Run(Sub()
                ' Lines only in 2060: the ledger of 2061 has none, so cash opens at the 1000 of
                ' the 2061 Opening rows, as when the year has lines.
                Accounts("11102061", "61102061")
                Journal(#5/10/2060#, "TB-2060-1", "61102061", 300, 0, "11102061", 0, 300)
                Opening(#1/1/2061#, "11102061", 1000, 0)
                Dim f = Open(DRAVOTRA.My.MyProject.Forms.FrmRpt_posted_ledgers)
                ' The year option with 1 January 2061 picks that year, which has Opening rows but
                ' no journal lines.
                f.OptYear.Checked = True
                f.DT_year1.Value = #1/1/2061#
                f.Rdo_kip.Checked = True
                f.Rdo_acc_all.Checked = True
                f.Button2.PerformClick()
                Dim rs = Q("SELECT opening, rem FROM RPT_Ledgers WHERE ac_code = '11102061'")
                Assert.Equal("1000 1000", String.Join(" ", Array.ConvertAll({"opening", "rem"}, Function(c) CDec(rs.Fields(c).Value).ToString("0"))))
                f.Close()
            End Sub)
    End Sub

    ''' <summary>
    ''' A ledger of a quarter or a year without lines opens from the start year's Opening rows, as
    ''' when it has lines, not from the years before.
    ''' </summary>
    <Theory>
    <InlineData("FrmRpt_posted_ledgers", "Rdo_USD", "OptGrp", "DateTimePicker1")>
    <InlineData("FrmRpt_posted_ledgers", "Rdo_USD", "OptYear", "DT_year1")>
    <InlineData("FrmRpt_posted_ledgers_Curr", "Rdo_kip", "OptGrp", "DateTimePicker1")>
    <InlineData("FrmRpt_posted_ledgers_Curr", "Rdo_kip", "OptYear", "DT_year1")>
    <InlineData("FrmRpt_posted_ledgers_Curr", "Rdo_USD", "OptGrp", "DateTimePicker1")>
    <InlineData("FrmRpt_posted_ledgers_Curr", "Rdo_USD", "OptYear", "DT_year1")>
    <InlineData("FrmRpt_posted_ledgers_Form2", "Rdo_kip", "OptGrp", "DateTimePicker1")>
    <InlineData("FrmRpt_posted_ledgers_Form2", "Rdo_kip", "OptYear", "DT_year1")>
    <InlineData("FrmRpt_posted_ledgers_Form2", "Rdo_USD", "OptGrp", "DateTimePicker1")>
    <InlineData("FrmRpt_posted_ledgers_Form2", "Rdo_USD", "OptYear", "DT_year1")>
    Public Sub ALedgerWithoutLinesOpensFromTheStartYearsOpening(ByVal form As String, ByVal currency As String, ByVal period As String, ByVal picker As String)
        Run(Sub()
                Accounts("11102062")
                ' Opening rows exist in 2060 (400) and 2062 (1000). The expected 1000, not 1400,
                ' shows that only the start year's rows count.
                Opening(#1/1/2060#, "11102062", 400, 0)
                Opening(#1/1/2062#, "11102062", 1000, 0)
                ' The LAK amounts are copied into the dollar columns, so the dollar runs expect
                ' the same 1000.
                Q("UPDATE Opening SET amt_USD_dr = amt_dr, amt_USD_cr = amt_cr WHERE acc_code = '11102062'")
                Dim f = Open(NewForm(form))
                ' The period option and its picker vary with the case: quarter or year.
                C(f, period).Checked = True
                C(f, picker).Value = #1/1/2062#
                C(f, currency).Checked = True
                C(f, "Rdo_acc_all").Checked = True
                C(f, "Button2").PerformClick()
                Dim rs = Q("SELECT opening, rem FROM RPT_Ledgers WHERE ac_code = '11102062'")
                Assert.Equal("1000 1000", String.Join(" ", Array.ConvertAll({"opening", "rem"}, Function(c) CDec(rs.Fields(c).Value).ToString("0"))))
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub LedgerFormTwoInEnglishNamesTheAccountsInEnglish()
        Run(Sub()
                Ledger(2037)
                Dim f = Open(DRAVOTRA.My.MyProject.Forms.FrmRpt_posted_ledgers_Form2)
                f.OptDuring.Checked = True
                f.dpFromDate.Value = #6/1/2037#
                f.dpToDate.Value = #6/30/2037#
                f.Rdo_All_cur.Checked = True
                f.Rdo_acc_all.Checked = True
                ' Rdo_EN makes ac_nm take Name_E, which Accounts set to "Account " and the code.
                f.Rdo_EN.Checked = True
                f.Button2.PerformClick()
                Dim rs = Q("SELECT ac_nm, opening, amt_dr, rem FROM RPT_Ledgers WHERE ac_code = '11102037'")
                ' Cash opens at 700, takes 500 in June and ends at 1200, behind its English name.
                Assert.Equal("Account 11102037 700 500 1200", rs.Fields("ac_nm").Value.ToString & " " & String.Join(" ", Array.ConvertAll({"opening", "amt_dr", "rem"}, Function(c) CDec(rs.Fields(c).Value).ToString("0"))))
                ' The English choice also switches the preview to the _E report class.
                Assert.IsType(Of CrystalReport_posted_ledgers_Form2_E)(Previewed())
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub CurrencyLedgerPreviewsTheLinesOfEveryAccount()
        Run(Sub()
                Ledger(2038)
                Dim f = Open(DRAVOTRA.My.MyProject.Forms.FrmRpt_posted_ledgers_Curr)
                f.OptDuring.Checked = True
                f.dpFromDate.Value = #6/1/2038#
                f.dpToDate.Value = #6/30/2038#
                f.Rdo_kip.Checked = True
                f.Rdo_acc_all.Checked = True
                f.Rdo_LAO.Checked = True
                f.Button2.PerformClick()
                Dim rpt = Previewed()
                Assert.IsType(Of CrystalReport_posted_ledgers_Curr)(rpt)
                ' Filters the preview's own rows to cash. There must be exactly one, the June
                ' line.
                Dim cash = rpt.Rows.Select("ac_code = '11102038'")
                Assert.Equal(1, cash.Length)
                Assert.Equal("700 500 1200", String.Join(" ", Array.ConvertAll({"opening", "amt_dr", "rem"}, Function(c) CDec(cash(0)(c)).ToString("0"))))
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub OriginalLedgerFormKeepsToTheAccountRange()
        Run(Sub()
                Ledger(2039)
                Dim f = Open(DRAVOTRA.My.MyProject.Forms.FrmRpt_posted_ledgers_Form2_Original)
                f.OptDuring.Checked = True
                f.dpFromDate.Value = #6/1/2039#
                f.dpToDate.Value = #6/30/2039#
                f.Rdo_kip.Checked = True
                f.Rdo_acc_one.Checked = True
                ' The from and to codes are both cash, so the range covers one account.
                f.txtacc_from.Text = "11102039"
                f.txtacc_to.Text = "11102039"
                f.Rdo_LAO.Checked = True
                f.Button2.PerformClick()
                Dim rpt = Previewed()
                Assert.IsType(Of CrystalReport_posted_ledgers_Form2)(rpt)
                ' Only the June cash line is in range, with its opening of 700 and its debit of
                ' 500.
                Assert.Equal(1, rpt.Rows.Rows.Count)
                Assert.Equal("700 500", String.Join(" ", Array.ConvertAll({"opening", "amt_dr"}, Function(c) CDec(rpt.Rows.Rows(0)(c)).ToString("0"))))
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub TrialBalanceKindsTakeAdjustmentsAloneOrWithTheJournal()
        Run(Sub()
                Ledger(2040)
                ' Clears the adjustment voucher first, so a rerun does not double it.
                Q("DELETE FROM AP_ACC_adjust_Item WHERE certify = 'AJ-2040'")
                ' The adjustment on 31 December debits cash 50 and credits revenue 50.
                Q("INSERT INTO AP_ACC_adjust_Item (certify, date_work, com_id, don_id, ac_code, amt_dr, amt_cr) VALUES ('AJ-2040', '2040-12-31', '01', 'T5', '11102040', 50, 0), ('AJ-2040', '2040-12-31', '01', 'T5', '71102040', 0, 50)")
                Dim f = Open(New FrmRpt_Barnce2)
                f.OptDuring.Checked = True
                f.dpFromDate.Value = #1/1/2040#
                f.dpToDate.Value = #12/31/2040#
                f.ComboBox1.SelectedIndex = 1
                f.Button3.PerformClick()
                ' With adjustments alone there is no opening: cash has only the 50 debit.
                Assert.Equal("0 0 50 0 50 0", Balance("11102040"))
                Assert.Equal("0 0 0 50 0 50", Balance("71102040"))
                f.ComboBox1.SelectedIndex = 2
                f.Button3.PerformClick()
                ' Journal with adjustments: the debit is 500 + 50 = 550 and the closing is 1000 +
                ' 550 − 300 = 1250.
                Assert.Equal("1000 0 550 300 1250 0", Balance("11102040"))
                Assert.Equal("0 0 0 550 0 550", Balance("71102040"))
                ' With the period starting 1 July, the February and June lines move into opening.
                f.dpFromDate.Value = #7/1/2040#
                f.Button3.PerformClick()
                ' Cash opens at 1000 − 300 + 500 = 1200, the period has just the adjustment of 50,
                ' and it closes at 1250.
                Assert.Equal("1200 0 50 0 1250 0", Balance("11102040"))
                ' Revenue opens with 500 credit from June, takes 50 in the period and closes at
                ' 550 credit.
                Assert.Equal("0 500 0 50 0 550", Balance("71102040"))
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub JournalReportOfAnEmptyPeriodSaysSoAndOpensNoPreview()
        Run(Sub()
                Dim f = Open(DRAVOTRA.My.MyProject.Forms.FrmRpt_Gen_jurnal)
                f.OptDuring.Checked = True
                ' No test here writes a voucher in January 2041, so the report finds no lines.
                f.dpFromDate.Value = #1/1/2041#
                f.dpToDate.Value = #1/31/2041#
                ' Messages already recorded are cleared, so only what this click shows is checked.
                Ui.Shown.Clear()
                f.Button3.PerformClick()
                ' Exactly one message, and no preview may open.
                Assert.Equal({"Data empty"}, Ui.Shown.ToArray())
                Assert.Null(Previewed())
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub OnlyTheTickedOfficesLinesEnterTheTrialBalance()
        Run(Sub()
                Accounts("11102042", "61102042")
                ' Deleting first means the insert does not clash with rows left by an earlier run.
                Q("DELETE FROM AP_Office WHERE off_id IN ('0198', '0199')")
                Q("INSERT INTO AP_Office (off_id, off_nm) VALUES ('0198', 'ສາຂາ 98'), ('0199', 'ສາຂາ 99')")
                Try
                    Journal(#3/1/2042#, "OF-98", "61102042", 40, 0, "11102042", 0, 40)
                    Journal(#3/2/2042#, "OF-99", "61102042", 60, 0, "11102042", 0, 60)
                    ' '||' joins text, so right(certify, 2) turns com_id into '0198' and '0199',
                    ' matching the two offices.
                    Q("UPDATE gen_jn SET com_id = '01' || right(certify, 2) WHERE certify IN ('OF-98', 'OF-99')")
                    Dim f = Open(DRAVOTRA.My.MyProject.Forms.FrmRpt_Barnce_Yearly)
                    f.DT_Yearly.Value = #3/1/2042#
                    f.rdo_By_Cus.Checked = True
                    ' Only the grid row whose column 1 is office 0199 gets a "1" in column 0.
                    For r As Integer = 0 To f.FG1.Rows - 1
                        If f.FG1.TextMatrix(r, 1) = "0199" Then f.FG1.TextMatrix(r, 0) = "1"
                    Next
                    f.Button3.PerformClick()
                    ' Only voucher OF-99 enters: 60 on each side, with the 40 of OF-98 left out.
                    Assert.Equal("0 0 60 0 60 0", Balance("61102042"))
                    Assert.Equal("0 0 0 60 0 60", Balance("11102042"))
                    f.Close()
                Finally
                    ' The vouchers and offices are removed even when an assertion fails, so they
                    ' do not remain for later runs.
                    Q("DELETE FROM gen_jn WHERE certify IN ('OF-98', 'OF-99')")
                    Q("DELETE FROM AP_Office WHERE off_id IN ('0198', '0199')")
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' A dollar ledger of October opens the month without October's own lines, as the part of
    ''' the fiscal year before October holds no day; October picked through the month option and
    ''' through the month picker.
    ''' </summary>
    <Theory>
    <InlineData("FrmRpt_posted_ledgers")>
    <InlineData("FrmRpt_posted_ledgers_Curr")>
    <InlineData("FrmRpt_posted_ledgers_Form2")>
    Public Sub ALedgerOfOctoberDoesNotCountOctobersLinesInItsOpening(ByVal form As String)
        Run(Sub()
                Accounts("11102044", "71102044")
                ' On 5 October 2044, cash is debited 400 against revenue. The amounts are copied
                ' into the dollar columns below.
                Journal(#10/5/2044#, "OC-2044-1", "11102044", 400, 0, "71102044", 0, 400)
                Q("UPDATE gen_jn SET amt_USD_dr = amt_dr, amt_USD_cr = amt_cr WHERE certify = 'OC-2044-1'")
                ' MWorkSetting is shared state, so it is saved here and restored in Finally.
                Dim work = AllUser.MWorkSetting
                Try
                    AllUser.MWorkSetting = "15/10/2044"
                    Dim f = Open(NewForm(form))
                    C(f, "OptMonth").Checked = True
                    C(f, "Rdo_USD").Checked = True
                    C(f, "Rdo_acc_all").Checked = True
                    ' The first pass uses the month as the form opened it. The second pass sets it
                    ' through the picker.
                    For Each picked In {False, True}
                        ' Setting November first makes the return to October an actual change of
                        ' value.
                        If picked Then C(f, "dpMonth").Value = #11/1/2044# : C(f, "dpMonth").Value = #10/1/2044#
                        C(f, "Button2").PerformClick()
                        Dim rs = Q("SELECT opening, amt_dr, rem FROM RPT_Ledgers WHERE ac_code = '11102044'")
                        ' The October line must count only in the period: opening 0, debit 400,
                        ' remaining 400.
                        Assert.Equal("0 400 400", String.Join(" ", Array.ConvertAll({"opening", "amt_dr", "rem"}, Function(c) CDec(rs.Fields(c).Value).ToString("0"))))
                    Next
                    f.Close()
                Finally
                    AllUser.MWorkSetting = work
                End Try
            End Sub)
    End Sub

    ''' <summary>The fiscal year picked in the second year picker runs from 1 October to 30 September.</summary>
    <Theory>
    <InlineData("FrmRpt_Gen_jurnal")>
    <InlineData("FrmRpt_Barnce")>
    <InlineData("FrmRpt_Barnce_10Col")>
    <InlineData("FrmRpt_posted_ledgers")>
    <InlineData("FrmRpt_posted_ledgers_Curr")>
    <InlineData("FrmRpt_posted_ledgers_Form2")>
    <InlineData("FrmRpt_posted_ledgers_Form2_Original")>
    Public Sub TheFiscalYearPickerSetsOctoberToSeptember(ByVal form As String)
        Run(Sub()
                Dim f = Open(NewForm(form))
                PickFiscalYear(f)
                ' The expected text is the 1 October to 30 September span, written day/month/year.
                Assert.Equal("01/10/2044 - 30/09/2045", Period(f))
                f.Close()
            End Sub)
    End Sub
End Class
