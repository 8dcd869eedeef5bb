Imports DRAVOTRA

''' <summary>
''' Budget entry, account code changes, donor and group id changes, a new account, payments and
''' receipts with their pickers, the monthly water entry and the staff picker. Each is opened
''' inside the main window as the menus open theirs.
''' </summary>
Public Class OtherScreenTests
    ''' <summary>
    ''' Seeds one project: a K_id row named after the id, two units whose ids are the project id
    ''' plus -1 and -2 and whose names differ, and a bank account whose id ends in -B. For "P801"
    ''' that gives units P801-1 and P801-2 and account P801-B, and the tests pick units by name or
    ''' by id from these rows. Only the units carry the project id; the bank account row has no
    ''' project column here.
    ''' </summary>
    Private Shared Sub Project(ByVal id As String)
        Q("INSERT INTO AP_K (K_id, K_Nm) VALUES (?, ?)", id, "ໂຄງການ " & id)
        Q("INSERT INTO AP_Unit (Unit_id, U_name, K_id) VALUES (?, ?, ?)", id & "-1", "ໜ່ວຍ ກ", id)
        Q("INSERT INTO AP_Unit (Unit_id, U_name, K_id) VALUES (?, ?, ?)", id & "-2", "ໜ່ວຍ ຂ", id)
        Q("INSERT INTO AP_Bank_Account (Account_id, Account_nm) VALUES (?, ?)", id & "-B", "ທະນາຄານ " & id)
    End Sub

    <Fact>
    Public Sub APaymentWithItsUnitAndBankIsSavedInWordsAndLoadsBack()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Project("P801")
                   ' EditActive is a shared flag read when the form opens: False makes it start a
                   ' new entry, and True makes it load the record named by SaleID. Each test sets
                   ' it before Open and puts it back to False afterwards, because later tests read
                   ' the same flag.
                   AllUser.EditActive = False
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_Payment)
                   f.txt_Referno.Text = "PV-801"
                   f.txt_kid.Text = "P801"
                   ' The unit picker is matched by name in its second column. The first unit of
                   ' the project carries that name, so the stored row must hold P801-1. The bank
                   ' picker below is matched by id in its first column instead.
                   InDialog(Of Frm_Unit_ITEMS)(AddressOf f.Button2.PerformClick, Sub(p) ClickRow(p.Fg, 2, "ໜ່ວຍ ກ", True))
                   InDialog(Of Frm_Bank_AccountITEMS)(AddressOf f.Button3.PerformClick, Sub(p) ClickRow(p.Fg, 1, "P801-B", True))
                   ' RadioButton2 is the choice that the stored Curr of USD is checked against
                   ' below.
                   f.RadioButton2.Checked = True
                   f.txtBill_Amt.Text = "1250.50"
                   ' Enter on the amount box fills the derived figures. The words and the kip
                   ' total checked after saving depend on the form having computed them before
                   ' BtnSave.
                   Key(f.txtBill_Amt, Keys.Enter)
                   f.BtnSave.PerformClick()
                   ' Corrected and saved again, the payment takes the correction.
                   f.txt_Remark.Text = "ແກ້ໄຂ"
                   ' The second save on the same open form must change the existing row. The query
                   ' below expects exactly one PV-801 row, and that row must carry the corrected
                   ' remark.
                   f.BtnSave.PerformClick()
                   ' The rate is read from the form rather than fixed, so the kip check follows
                   ' whatever rate the form used. With a rate of 21000, the expected Bill_Amt_LAK
                   ' would be 1250.5 × 21000 = 26,260,500.
                   Dim rate = CDbl(f.txtRate.Text)
                   f.Close()

                   Dim rs = Q("SELECT * FROM AP_Payment WHERE Referno = ?", "PV-801")
                   Assert.Equal(1, rs.RecordCount)
                   Assert.Equal("ແກ້ໄຂ", rs!Remark.Value)
                   Assert.Equal("P801-1", rs!Unit_id.Value)
                   Assert.Equal("P801-B", rs!Account_id.Value)
                   Assert.Equal("USD", rs!Curr.Value)
                   Assert.Equal(1250.5, CDbl(rs!Bill_Amt.Value))
                   Assert.Equal(1250.5 * rate, CDbl(rs!Bill_Amt_LAK.Value))
                   Assert.Equal("ໜຶ່ງພັນສອງຮ້ອຍຫ້າສິບຈຸດຫ້າ ໂດລາ", rs!Amount_Later.Value)

                   ' Reopening for editing: SaleID takes the Bill_id of the stored row. The form
                   ' must then show the unit and bank names, not only their ids, with the amount
                   ' formatted with a thousands separator and two decimals.
                   AllUser.EditActive = True
                   AllUser.SaleID = rs!Bill_id.Value.ToString
                   f = Open(DRAVOTRA.My.MyProject.Forms.Frm_Payment)
                   Assert.Equal("ໜ່ວຍ ກ", f.txtU_nm.Text)
                   Assert.Equal("ທະນາຄານ P801", f.txtBAnk_nm.Text)
                   Assert.Equal("1,250.50", f.txtBill_Amt.Text)
                   f.Close()
                   AllUser.EditActive = False
               End Sub)
    End Sub

    ' A dollar payment opened for editing: Enter in the amount box writes the words in dollars.
    <Fact>
    Public Sub ADollarPaymentOpenedForEditingKeepsItsCurrencyInWords()
        ' The payment is inserted directly, not through the form: Curr USD, Rate 21000, Bill_Amt
        ' 12 and Bill_Amt_LAK 252000, which is 12 × 21000. Opened by SaleID 00803 in edit mode,
        ' the currency must come from that row. The words written after Enter must therefore end
        ' with the same currency word as the first test's expected text.
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Project("P803")
                   Q("INSERT INTO AP_Payment (Bill_ID, Stff_Id, Account_id, K_id, Unit_id, ST, Referno, Bill_Dt, Curr, Rate, Bill_Amt, Bill_Amt_LAK) " &
                     "VALUES ('00803', 'admin', 'P803-B', 'P803', 'P803-1', 0, 'PV-803', '2026-03-05', 'USD', 21000, 12, 252000)")
                   AllUser.EditActive = True
                   AllUser.SaleID = "00803"
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_Payment)
                   Key(f.txtBill_Amt, Keys.Enter)
                   Assert.EndsWith(" ໂດລາ", f.txtAmount_Later.Text)
                   Assert.Equal("USD", f.txt_Curr.Text)
                   f.Close()
                   AllUser.EditActive = False
               End Sub)
    End Sub

    <Fact>
    Public Sub AReceiptTakesTheNextNumberAndNeedsAReferenceAndAProject()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Project("P802")
                   AllUser.EditActive = False
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_RecIn)
                   ' Shown is cleared after the form has opened, so the comparison below holds
                   ' only what the unit button and the save produce.
                   Ui.Shown.Clear()
                   ' Button2 is the unit picker button used in the loop below, pressed here while
                   ' no project is set. Together with the save that follows, exactly two entries
                   ' are expected in that order, and no receipt for 21 may be stored.
                   f.Button2.PerformClick()
                   f.txtBill_Amt.Text = "21"
                   Key(f.txtBill_Amt, Keys.Enter)
                   f.BtnSave.PerformClick()
                   Assert.Equal({"ກະລຸນາເລືອກໂຄງການກ່ອນ", "ກະລຸນາໃສ່ເລກທີ່ກ່ອນ"}, Ui.Shown.ToArray())
                   Assert.Equal(0, Q("SELECT Bill_id FROM AP_Rein WHERE Bill_Amt = 21").RecordCount)

                   ' Two receipts are entered in a row, each started by BtnAddNew, and their
                   ' Bill_id values must be consecutive. If the first gets 00007, Format(7 + 1,
                   ' "00000") makes the second 00008.
                   For Each ref As String In {"RC-802a", "RC-802b"}
                       f.BtnAddNew.PerformClick()
                       f.txt_Referno.Text = ref
                       f.txt_kid.Text = "P802"
                       ' This picker is matched by id in its first column, so the second unit,
                       ' P802-2, is taken.
                       InDialog(Of Frm_Unit_ITEMS)(AddressOf f.Button2.PerformClick, Sub(p) ClickRow(p.Fg, 1, "P802-2", True))
                       f.txtBill_Amt.Text = "21"
                       Key(f.txtBill_Amt, Keys.Enter)
                       f.BtnSave.PerformClick()
                   Next
                   ' Corrected and saved again, the last receipt takes the correction.
                   f.txt_Remark.Text = "ແກ້ໄຂ"
                   f.BtnSave.PerformClick()
                   f.Close()
                   Dim rs = Q("SELECT * FROM AP_Rein WHERE Referno LIKE ? ORDER BY Referno", "RC-802%")
                   Assert.Equal(2, rs.RecordCount)
                   Dim first = CInt(rs!Bill_id.Value)
                   Assert.Equal("ຊາວເອັດ ກີບ", rs!Amount_Later.Value)
                   ' A kip receipt stores a kip total equal to the amount typed, 21, with its
                   ' words in kip.
                   Assert.Equal(21.0, CDbl(rs!Bill_Amt_LAK.Value))
                   Assert.Equal("P802-2", rs!Unit_id.Value)
                   rs.MoveNext()
                   Assert.Equal(Format(first + 1, "00000"), rs!Bill_id.Value)
                   Assert.Equal("ແກ້ໄຂ", rs!Remark.Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub ABudgetIsSpreadOverTheMonthsAndSavedOnceAYear()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Q("INSERT INTO ACC_CODE (AC_CODE, Name_L) VALUES (?, ?)", "6801", "ຄ່າສານເຄມີ")
                   Q("INSERT INTO ACC_CODE (AC_CODE, Name_L) VALUES (?, ?)", "6804", "ຄ່າອຸປະກອນ")
                   Q("INSERT INTO AP_Donnor (Don_ID, Don_Nm_L) VALUES (?, ?)", "801", "ລັດຖະບານ")
                   Q("INSERT INTO AP_Office (off_id, off_nm) VALUES (?, ?)", "010801", "ໜ່ວຍງານ ນ້ຳ 801")
                   AllUser.EditActive = False
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_Budget)
                   ' The office is chosen by its name in the combo box, and the stored plan is
                   ' then found under that office's id, 010801.
                   f.Cmb_Component.Text = "ໜ່ວຍງານ ນ້ຳ 801"
                   InDialog(Of Frm_Acccode_items)(AddressOf f.Button1.PerformClick, Sub(p) ClickRow(p.Fg, 1, "6801", True))
                   f.txtAmt.Text = "1000"
                   ' Enter spreads the amount over twelve months: 1000 / 12 = 83.333, shown as
                   ' 83.33 in each month box such as the seventh. Since 12 × 83.33 = 999.96,
                   ' txtDift shows the remaining 0.04.
                   Key(f.txtAmt, Keys.Enter)
                   Assert.Equal("83.33", f.txtT7.Text)
                   Assert.Equal("0.04", f.txtDift.Text)
                   ' The first save stores the plan. The second, with the same account, office and
                   ' year, is refused, and its entry is the first one in Shown after clearing.
                   f.Button2.PerformClick()
                   Ui.Shown.Clear()
                   f.Button2.PerformClick()
                   Assert.Contains("ມີແລ້ວ", Ui.Shown(0))
                   ' The plan number is kept to compare with the stored Auto_no, which starts with
                   ' the work year and a dash.
                   Dim no = f.txt_no.Text
                   ' A second plan added after it and saved without Enter keeps no half-year sums of the first;
                   ' picked for the next year, it takes that year's first number.
                   f.Badd.PerformClick()
                   f.DT_year1.Value = f.DT_year1.Value.AddYears(1)
                   f.txtAcc_code.Text = "6804"
                   Key(f.txtAcc_code, Keys.Enter)
                   f.txtAmt.Text = "600"
                   f.Button2.PerformClick()
                   f.Close()
                   ' The second plan's half-year sum is stored as 0 rather than carried over from
                   ' the first plan. Its number restarts at 000001 under the following year.
                   Assert.Equal(0.0, CDbl(Scalar("SELECT sum6_ton FROM AP_Budget WHERE Ac_code = ?", "6804")))
                   Assert.Equal(Year(CDate(AllUser.MWorkSetting)) + 1 & "-000001", Scalar("SELECT Auto_no FROM AP_Budget WHERE Ac_code = ?", "6804"))

                   Dim rs = Q("SELECT * FROM AP_Budget WHERE Ac_code = ? AND com_ID = ?", "6801", "010801")
                   Assert.Equal(1, rs.RecordCount)
                   Assert.Equal(no, rs!Auto_no.Value)
                   Assert.Equal(Year(CDate(AllUser.MWorkSetting)) & "-", Left(no, 5))
                   Assert.Equal(1000.0, CDbl(rs!Amt.Value))
                   Assert.Equal(83.33, CDbl(rs!T1.Value))
                   ' Total is the sum of the rounded months, 999.96. sum6_ton holds 500, which is
                   ' half of Amt, rather than six rounded months (499.98).
                   Assert.Equal(999.96, CDbl(rs!Total.Value))
                   Assert.Equal(500.0, CDbl(rs!sum6_ton.Value))
                   ' Saving writes one history row whose certify is the plan number.
                   Assert.Equal(1, Q("SELECT certify FROM AP_History WHERE certify = ? AND Action = ?", no, "ບັນທຶກ ແຜນການລາຍຈ່າຍ").RecordCount)
               End Sub)
    End Sub

    <Fact>
    Public Sub ABudgetOpenedForEditingIsReplacedAndAnEmptyAccountIsRefused()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Q("INSERT INTO ACC_CODE (AC_CODE, Name_L) VALUES (?, ?)", "6802", "ຄ່າໄຟຟ້າ")
                   Q("INSERT INTO AP_Donnor (Don_ID, Don_Nm_L) VALUES (?, ?)", "802", "ອົງການ 802")
                   Q("INSERT INTO AP_Office (off_id, off_nm) VALUES (?, ?)", "010802", "ໜ່ວຍງານ ນ້ຳ 802")
                   AllUser.EditActive = False
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_Budget)
                   Ui.Shown.Clear()
                   ' With no account entered, the save is refused with a single entry and nothing
                   ' else.
                   f.Button2.PerformClick()
                   Assert.Equal({"ໃສ່ລະຫັດ ບັນຊີ ກ່ອນ"}, Ui.Shown.ToArray())
                   f.Cmb_Component.Text = "ໜ່ວຍງານ ນ້ຳ 802"
                   f.txtAcc_code.Text = "6802"
                   ' Enter on the account box looks the code up in ACC_CODE and fills in its name.
                   Key(f.txtAcc_code, Keys.Enter)
                   Assert.Equal("ຄ່າໄຟຟ້າ", f.txtAcc_nm.Text)
                   f.txtAmt.Text = "1200"
                   Key(f.txtAmt, Keys.Enter)
                   f.Button2.PerformClick()
                   f.Close()

                   ' Editing is selected by three shared values: the account in Acc_Code, the
                   ' office id in SaleID_PO and the year in MDOffice.Acc1. Here the year is the
                   ' work year the plan was saved under.
                   AllUser.EditActive = True
                   AllUser.Acc_Code = "6802"
                   AllUser.SaleID_PO = "010802"
                   MDOffice.Acc1 = Year(CDate(AllUser.MWorkSetting))
                   f = Open(DRAVOTRA.My.MyProject.Forms.Frm_Budget)
                   Assert.Equal("1,200.00", f.txtAmt.Text)
                   f.txtAmt.Text = "2400"
                   ' The new amount is spread again: 2400 / 12 = 200 per month, checked through
                   ' T5. The query expects one row, so the save replaces the stored plan instead
                   ' of adding another.
                   Key(f.txtAmt, Keys.Enter)
                   f.Button2.PerformClick()
                   f.Close()
                   AllUser.EditActive = False
                   Dim rs = Q("SELECT Amt, T5 FROM AP_Budget WHERE Ac_code = ? AND com_ID = ?", "6802", "010802")
                   Assert.Equal(1, rs.RecordCount)
                   Assert.Equal(2400.0, CDbl(rs!Amt.Value))
                   Assert.Equal(200.0, CDbl(rs!T5.Value))
               End Sub)
    End Sub

    ' Opened for editing on a plan that is not found, the boxes stay empty; the amount typed
    ' without Enter leaves the months empty, so the save stops, and the stored plan stays.
    <Fact>
    Public Sub ABudgetReplacedWithEmptyMonthsKeepsTheStoredPlan()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Q("INSERT INTO ACC_CODE (AC_CODE, Name_L) VALUES (?, ?)", "6803", "ຄ່ານ້ຳມັນ")
                   Q("INSERT INTO AP_Office (off_id, off_nm) VALUES (?, ?)", "010803", "ໜ່ວຍງານ ນ້ຳ 803")
                   AllUser.EditActive = False
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_Budget)
                   f.Cmb_Component.Text = "ໜ່ວຍງານ ນ້ຳ 803"
                   f.txtAcc_code.Text = "6803"
                   Key(f.txtAcc_code, Keys.Enter)
                   f.txtAmt.Text = "1200"
                   Key(f.txtAmt, Keys.Enter)
                   f.Button2.PerformClick()
                   f.Close()

                   AllUser.EditActive = True
                   AllUser.Acc_Code = "6803"
                   ' 010899 is an office id with no plan, so the form opens for editing with
                   ' nothing loaded.
                   AllUser.SaleID_PO = "010899"
                   MDOffice.Acc1 = Year(CDate(AllUser.MWorkSetting))
                   f = Open(DRAVOTRA.My.MyProject.Forms.Frm_Budget)
                   f.Cmb_Component.Text = "ໜ່ວຍງານ ນ້ຳ 803"
                   f.txtAcc_code.Text = "6803"
                   Key(f.txtAcc_code, Keys.Enter)
                   f.txtAmt.Text = "2400"
                   ' With empty month boxes the save is expected to throw InvalidCastException.
                   ' The only plan for 010803 must still hold 1200 afterwards.
                   Assert.Throws(Of InvalidCastException)(AddressOf f.Button2.PerformClick)
                   f.Close()
                   AllUser.EditActive = False
                   Dim rs = Q("SELECT Amt FROM AP_Budget WHERE Ac_code = ? AND com_ID = ?", "6803", "010803")
                   Assert.Equal(1, rs.RecordCount)
                   Assert.Equal(1200.0, CDbl(rs!Amt.Value))
               End Sub)
    End Sub

    <Fact>
    Public Sub ChangingAnAccountCodeMovesItsJournalAndOpeningLines()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Q("INSERT INTO ACC_CODE (AC_CODE, Name_L) VALUES (?, ?)", "5801", "ເງິນສົດ 801")
                   Q("INSERT INTO ACC_CODE (AC_CODE, Name_L) VALUES (?, ?)", "5809", "ເງິນສົດ 809")
                   ' Two journal lines use 5801. The first has it as AC_CODE and debit code, with
                   ' 5809 as credit. The second has it as credit code, with 5809 as AC_CODE and
                   ' debit code.
                   Q("INSERT INTO gen_jn (AC_CODE, code_dr, code_cr) VALUES (?, ?, ?)", "5801", "5801", "5809")
                   Q("INSERT INTO gen_jn (AC_CODE, code_dr, code_cr) VALUES (?, ?, ?)", "5809", "5809", "5801")
                   Q("INSERT INTO Opening (Acc_code) VALUES (?)", "5801")
                   AllUser.EditActive = True
                   AllUser.Acc_Code = "5801"
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_ChangeAcc)
                   Ui.Shown.Clear()
                   f.txtAc_codenew.Text = "5809"
                   ' 5809 already exists, so the change is refused and 5801 stays in ACC_CODE.
                   f.BtnSave.PerformClick()
                   Assert.Contains("ມີໃນຖານຂໍ້ມູນແລ້ວ", Ui.Shown(0))
                   Assert.Equal(1, Q("SELECT AC_CODE FROM ACC_CODE WHERE AC_CODE = ?", "5801").RecordCount)
                   f.txtAc_codenew.Text = "5802"
                   ' 5802 is a free code. The account row is renamed and keeps its name, and each
                   ' journal column that held 5801 now holds 5802, which gives the two lines
                   ' counted below. The opening line moves as well.
                   f.BtnSave.PerformClick()
                   f.Close()
                   AllUser.EditActive = False

                   Assert.Equal(0, Q("SELECT AC_CODE FROM ACC_CODE WHERE AC_CODE = ?", "5801").RecordCount)
                   Assert.Equal("ເງິນສົດ 801", Q("SELECT Name_L FROM ACC_CODE WHERE AC_CODE = ?", "5802")!Name_L.Value)
                   Assert.Equal(2, Q("SELECT AC_CODE FROM gen_jn WHERE code_dr = ? OR code_cr = ?", "5802", "5802").RecordCount)
                   Assert.Equal(0, Q("SELECT AC_CODE FROM gen_jn WHERE AC_CODE = ? OR code_dr = ? OR code_cr = ?", "5801", "5801", "5801").RecordCount)
                   Assert.Equal(1, Q("SELECT Acc_code FROM Opening WHERE Acc_code = ?", "5802").RecordCount)
               End Sub)
    End Sub

    <Fact>
    Public Sub AnAccountCodeIsNotChangedToAnEmptyOne()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Q("INSERT INTO ACC_CODE (AC_CODE, Name_L) VALUES (?, ?)", "5811", "ເງິນສົດ 811")
                   Q("INSERT INTO gen_jn (AC_CODE, code_dr, code_cr) VALUES (?, ?, ?)", "5811", "5811", "5811")
                   AllUser.EditActive = True
                   AllUser.Acc_Code = "5811"
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_ChangeAcc)
                   Ui.Shown.Clear()
                   f.txtAc_codenew.Text = ""
                   ' An empty new code is refused with one entry. The account row and the journal
                   ' line that uses 5811 in all three columns stay as they were.
                   f.BtnSave.PerformClick()
                   f.Close()
                   AllUser.EditActive = False
                   Assert.Equal("ກະລຸນາໃສ່ ລະຫັດບັນຊີ ກ່ອນ!", Ui.Shown.Single())
                   Assert.Equal(1, Q("SELECT AC_CODE FROM ACC_CODE WHERE AC_CODE = ?", "5811").RecordCount)
                   Assert.Equal(1, Q("SELECT AC_CODE FROM gen_jn WHERE AC_CODE = ? AND code_dr = ? AND code_cr = ?", "5811", "5811", "5811").RecordCount)
               End Sub)
    End Sub

    <Fact>
    Public Sub ANewAccountIsSavedWithItsLevelNamesOnceAndEditedInPlace()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   AllUser.EditActive = False
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_NewAcc)
                   Ui.Shown.Clear()
                   ' A save on the empty form gives the first entry, the refusal for a missing
                   ' account code.
                   f.BtnSave.PerformClick()
                   ' Three entries are made. The first is the parent 4801, whose level-one code is
                   ' itself, and the second is the detail 4801.01 under it. The third is the same
                   ' code again with another name, which must be refused and leave the first name
                   ' stored.
                   For Each a As String() In {New String() {"4801", "ລາຍຮັບ ຄ່ານ້ຳ", "4801"}, New String() {"4801.01", "ລາຍຮັບ ຄ່ານ້ຳ ເມືອງ", "4801"}, New String() {"4801.01", "ຊ້ຳ", "4801"}}
                       f.BtnAddNew.PerformClick()
                       f.txtAc_code.Text = a(0)
                       f.txtAc_NmL.Text = a(1)
                       f.txt_H1.Text = a(2)
                       f.BtnSave.PerformClick()
                   Next
                   f.Close()
                   Assert.Equal("ກະລຸນາໃສ່ ລະຫັດບັນຊີ ກ່ອນ!", Ui.Shown(0))
                   ' The refusal of the duplicate is expected at index 3, with three earlier
                   ' entries ahead of it.
                   Assert.Contains("4801.01 ມີໃນຖານຂໍ້ມູນແລ້ວ", Ui.Shown(3))
                   Dim rs = Q("SELECT * FROM ACC_CODE WHERE AC_CODE = ?", "4801.01")
                   Assert.Equal(1, rs.RecordCount)
                   Assert.Equal("ລາຍຮັບ ຄ່ານ້ຳ ເມືອງ", rs!Name_L.Value)
                   ' The new code is stored as a detail account carrying the name of its level-one
                   ' account. 4801 is marked as a parent, and the detail also gets a row in
                   ' ACC_CODE2.
                   Assert.Equal("Detail Account", rs!Acc_TypeE.Value)
                   Assert.Equal("ລາຍຮັບ ຄ່ານ້ຳ", rs!H1_nm.Value)
                   Assert.Equal("Parent Account", Q("SELECT Acc_TypeE FROM ACC_CODE WHERE AC_CODE = ?", "4801")!Acc_TypeE.Value)
                   Assert.Equal(1, Q("SELECT AC_CODE FROM ACC_CODE2 WHERE AC_CODE = ?", "4801.01").RecordCount)

                   ' The account is edited in place. The new name must reach both ACC_CODE and
                   ' ACC_CODE2, and the history then holds two rows for 4801.01, which the count
                   ' below expects.
                   AllUser.EditActive = True
                   AllUser.Acc_Code = "4801.01"
                   f = Open(DRAVOTRA.My.MyProject.Forms.Frm_NewAcc)
                   f.txtAc_NmL.Text = "ລາຍຮັບ ຄ່ານ້ຳ ນະຄອນ"
                   f.BtnSave.PerformClick()
                   f.Close()
                   AllUser.EditActive = False
                   Assert.Equal("ລາຍຮັບ ຄ່ານ້ຳ ນະຄອນ", Q("SELECT Name_L FROM ACC_CODE WHERE AC_CODE = ?", "4801.01")!Name_L.Value)
                   Assert.Equal("ລາຍຮັບ ຄ່ານ້ຳ ນະຄອນ", Q("SELECT Name_L FROM ACC_CODE2 WHERE AC_CODE = ?", "4801.01")!Name_L.Value)
                   Assert.Equal(2, Q("SELECT certify FROM AP_History WHERE certify = ?", "4801.01").RecordCount)
               End Sub)
    End Sub

    <Fact>
    Public Sub AnAccountEditedWithoutTouchingItsNegativeBoxKeepsIt()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   ' The account starts with chk_id "1", and editing only the name must save that
                   ' value back unchanged.
                   Q("INSERT INTO ACC_CODE (AC_CODE, Name_L, chk_id, office_id) VALUES (?, ?, ?, ?)", "4811", "ຄ່າເສື່ອມ", "1", "01")
                   AllUser.EditActive = True
                   AllUser.Acc_Code = "4811"
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_NewAcc)
                   f.txtAc_NmL.Text = "ຄ່າເສື່ອມ ສະສົມ"
                   f.BtnSave.PerformClick()
                   f.Close()
                   AllUser.EditActive = False
                   Dim rs = Q("SELECT Name_L, chk_id FROM ACC_CODE WHERE AC_CODE = ?", "4811")
                   Assert.Equal("ຄ່າເສື່ອມ ສະສົມ", rs!Name_L.Value)
                   Assert.Equal("1", rs!chk_id.Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub ADonorIdChangesOnlyToAFreeIdAndWhenConfirmed()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Q("INSERT INTO AP_Donnor (Don_ID, Don_Nm_L) VALUES (?, ?)", "811", "ຜູ້ໃຫ້ທຶນ 811")
                   Q("INSERT INTO AP_Donnor (Don_ID, Don_Nm_L) VALUES (?, ?)", "812", "ຜູ້ໃຫ້ທຶນ 812")
                   AllUser.EditActive = True
                   AllUser.SaleID = "811"
                   ' The form is shown directly rather than through Open. In edit mode it fills
                   ' the old id from SaleID.
                   Dim f = DRAVOTRA.My.MyProject.Forms.Frm_Donnor_ChangID
                   f.Show()
                   Assert.Equal("811", f.txtCat_id_Old.Text)
                   Ui.Shown.Clear()
                   ' Each try sets a new id and an Answer of Yes or No. 812 belongs to another
                   ' donor and is refused, 813 is tried with No and must not be stored, and 814 is
                   ' tried with Yes.
                   For Each tryId As String() In {New String() {"812", "Yes"}, New String() {"813", "No"}, New String() {"814", "Yes"}}
                       f.txtCat_id_New.Text = tryId(0)
                       Ui.Answer = tryId(1)
                       f.Button1.PerformClick()
                   Next
                   Ui.Answer = "Yes"
                   f.Close()
                   AllUser.EditActive = False
                   Assert.Contains("ມີຢູ່ໃນຖານຂໍ້ມູນແລ້ວ", Ui.Shown(0))
                   ' Only 814 takes effect: the donor keeps its name under the new id, and neither
                   ' 811 nor 813 exists afterwards. One change row records the old id, the new id
                   ' and the signed-in user.
                   Assert.Equal("ຜູ້ໃຫ້ທຶນ 811", Q("SELECT Don_Nm_L FROM AP_Donnor WHERE Don_ID = ?", "814")!Don_Nm_L.Value)
                   Assert.Equal(0, Q("SELECT Don_ID FROM AP_Donnor WHERE Don_ID IN (?, ?)", "811", "813").RecordCount)
                   Dim rs = Q("SELECT * FROM AP_Donnor_Change_ID WHERE don_id_Old = ?", "811")
                   Assert.Equal(1, rs.RecordCount)
                   Assert.Equal("814", rs!don_id_New.Value)
                   Assert.Equal(AllUser.MUserName, rs!lst_usr.Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub NoDonorIdChangeIsRecordedWhenNoDonorHasTheOldId()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   AllUser.EditActive = True
                   AllUser.SaleID = "819"
                   Dim f = DRAVOTRA.My.MyProject.Forms.Frm_Donnor_ChangID
                   f.Show()
                   ' No donor 819 exists, so the old id box is set by hand and a change to 820 is
                   ' still tried. This must leave the change table without a row for 819.
                   f.txtCat_id_Old.Text = "819"
                   f.txtCat_id_New.Text = "820"
                   f.Button1.PerformClick()
                   f.Close()
                   AllUser.EditActive = False
                   Assert.Equal(0, Q("SELECT don_id_Old FROM AP_Donnor_Change_ID WHERE don_id_Old = ?", "819").RecordCount)
               End Sub)
    End Sub

    <Fact>
    Public Sub MonthlyWaterFiguresAreSavedListedPreviewedAndDeleted()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_Monthly_water)
                   ' Two months are saved with the same figures except the paid plan quantity: 700
                   ' + 3 × 25 = 775 for month 3 and 700 + 4 × 25 = 800 for month 4. The integer
                   ' reaches Text through an implicit conversion.
                   For Each m As Integer In {3, 4}
                       f.DT_Month.Value = New Date(2026, m, 1)
                       f.txtQty_lit_plan.Text = "1000"
                       f.txtAmt_lit_plan.Text = "5000"
                       f.txtQty_Pay_plan.Text = 700 + m * 25
                       f.txtAmt_pay_plan.Text = "4000"
                       f.txtQty_lit.Text = "900"
                       f.txtQty_Pay.Text = "750"
                       ' Enter in the waste percentage box makes the form compute the derived
                       ' figures before each save.
                       Key(f.txtpercen_Waste_plan, Keys.Enter)
                       f.BtnSave.PerformClick()
                   Next
                   ' RadioButton2 lists the saved months: a header row plus one row per month.
                   ' Column 6 is the planned waste, 1000 − 775 = 225 for month 3 and 1000 − 800 =
                   ' 200 for month 4, matching the stored Qty_Waste_plan. Column 7 is its share of
                   ' the plan, 225 / 1000 × 100 = 22.50, and txtQty_lit_Dift shows 1000 − 900 =
                   ' 100.
                   f.RadioButton2.Checked = True
                   Assert.Equal(3, f.fg.Rows)
                   Assert.Equal("03/2026", f.fg.TextMatrix(1, 1))
                   Assert.Equal("225.00", f.fg.TextMatrix(1, 6))
                   Assert.Equal("22.50", f.fg.TextMatrix(1, 7))
                   Assert.Equal("200.00", f.fg.TextMatrix(2, 6))
                   Assert.Equal("100.00", f.txtQty_lit_Dift.Text)

                   ' The preview is taken as the last open FrmPreview, and its grid must have one
                   ' row per saved month.
                   f.Button3.PerformClick()
                   Dim preview = Application.OpenForms.OfType(Of FrmPreview)().Last()
                   Assert.Equal(2, preview.ReportViewer.Grid.Rows.Count)
                   preview.Close()

                   ' Row 1 is month 3. The click is raised on the grid's first child control so
                   ' that Button7 deletes that month, leaving only month 4 with its waste plan of
                   ' 200.
                   f.fg.Row = 1
                   Raise(f.fg.Controls(0), "OnClick", EventArgs.Empty)
                   f.Button7.PerformClick()
                   f.Close()
                   Dim rs = Q("SELECT DT_Month, Qty_Waste_plan FROM Monthly_water WHERE com_id = ? ORDER BY DT_Month", AllUser.Off_Id)
                   Assert.Equal(1, rs.RecordCount)
                   Assert.Equal(New Date(2026, 4, 1), CDate(rs!DT_Month.Value))
                   Assert.Equal(200.0, CDbl(rs!Qty_Waste_plan.Value))
               End Sub)
    End Sub

    ' With nothing saved, the list shows one blank row: clicking it keeps the month shown.
    <Fact>
    Public Sub ClickingTheBlankRowOfAnEmptyMonthlyWaterListKeepsTheMonth()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   ' All rows are removed first, so the list is empty. It still has two rows, the
                   ' header and one blank row, and clicking the blank row must leave DT_Month as
                   ' it was when the form opened.
                   Q("DELETE FROM Monthly_water")
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_Monthly_water)
                   Dim month = f.DT_Month.Value
                   Assert.Equal(2, f.fg.Rows)
                   f.fg.Row = 1
                   Raise(f.fg.Controls(0), "OnClick", EventArgs.Empty)
                   Assert.Equal(month, f.DT_Month.Value)
                   f.Close()
               End Sub)
    End Sub

    ' The monthly water screen's change-id button is hidden in its design: the dialog is opened
    ' as that button's code opens it.
    <Fact>
    Public Sub AGroupIdIsChanged()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Q("INSERT INTO AP_Group_Accc (Grp_Ac_ID) VALUES (?)", "81")
                   AllUser.EditActive = True
                   AllUser.SaleID = "81"
                   ' SaleID 81 fills the old id. Confirming 82 must rename the group row and
                   ' record both the old and the new id in the change table.
                   InDialog(Of Frm_Group_ACC_ChangID)(Sub() DRAVOTRA.My.MyProject.Forms.Frm_Group_ACC_ChangID.ShowDialog(), Sub(d)
                                                                                                                            Assert.Equal("81", d.txtCat_id_Old.Text)
                                                                                                                            d.txtCat_id_New.Text = "82"
                                                                                                                            d.Button1.PerformClick()
                                                                                                                        End Sub)
                   AllUser.EditActive = False
                   Assert.Equal(0, Q("SELECT Grp_Ac_ID FROM AP_Group_Accc WHERE Grp_Ac_ID = ?", "81").RecordCount)
                   Assert.Equal(1, Q("SELECT Grp_Ac_ID FROM AP_Group_Accc WHERE Grp_Ac_ID = ?", "82").RecordCount)
                   Assert.Equal("82", Q("SELECT Grp_Ac_ID_New FROM AP_Group_ACC_Change_ID WHERE Grp_Ac_ID_Old = ?", "81")!Grp_Ac_ID_New.Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub TheStaffPickerAddsAStaffMemberAndHandsOneBack()
        Ui.Run(Sub()
                   SignIn("admin", "admin")
                   Q("INSERT INTO AP_Staffs (Stff_Id, Stff_nmL) VALUES (?, ?)", "S801", "ສົມຈິດ")
                   ' The picker's Button2 opens the staff form as a nested dialog, where S802 is
                   ' saved. Back in the picker, the row for S801 is chosen, so the shared StaffID
                   ' and StaffNm must hold S801's values, not those of the staff member just
                   ' added.
                   InDialog(Of FrmStaff_item)(Sub() DRAVOTRA.My.MyProject.Forms.FrmStaff_item.ShowDialog(), Sub(f)
                                                                                                            InDialog(Of FrmStaff)(AddressOf f.Button2.PerformClick, Sub(s)
                                                                                                                                                                        s.txtStaffID.Text = "S802"
                                                                                                                                                                        s.txtStaffNm.Text = "ບຸນມີ"
                                                                                                                                                                        s.BtnSave.PerformClick()
                                                                                                                                                                    End Sub)
                                                                                                            ClickRow(f.Fg, 1, "S801", True)
                                                                                                        End Sub)
                   Assert.Equal("S801", AllUser.StaffID)
                   Assert.Equal("ສົມຈິດ", AllUser.StaffNm)
                   Assert.Equal("ບຸນມີ", Q("SELECT Stff_nmL FROM AP_Staffs WHERE Stff_Id = ?", "S802")!Stff_nmL.Value)
               End Sub)
    End Sub
End Class
