Imports System.Reflection
Imports DRAVOTRA

''' <summary>Journal vouchers: entry, print, list and search, edit, delete, number and company change,
''' export, lock, the general journal list and the usage log.</summary>
Public Class VoucherTests
    ''' <summary>Runs the steps under the day-first dates the program starts with (Start.Main).</summary>
    Private Shared Sub Run(ByVal steps As Action)
        Ui.Run(Sub()
                   Dim before = Threading.Thread.CurrentThread.CurrentCulture
                   Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
                   Try
                       steps()
                   Finally
                       Threading.Thread.CurrentThread.CurrentCulture = before
                   End Try
               End Sub)
    End Sub

    Private Shared Function Q(ByVal sql As String, ByVal ParamArray values() As String) As ADODB.Recordset
        Return MDConnection.Query(sql, values)
    End Function

    Private Shared Function N(ByVal sql As String, ByVal ParamArray values() As String) As Double
        Return CDbl(Q(sql, values).Fields(0).Value)
    End Function

    ''' <summary>The book, offices and accounts a voucher names (their own screens are other parts').</summary>
    Private Shared Sub Reference()
        Q("DELETE FROM books WHERE bookid = 'GL'")
        Q("INSERT INTO books (bookid, bookname) VALUES ('GL', ?)", "ປຶ້ມບັນຊີທົ່ວໄປ")
        For Each o As String In {"010203", "010204"}
            Q("DELETE FROM AP_Office WHERE off_id = ?", o)
            Q("INSERT INTO AP_Office (off_id, off_nm, off_nmE) VALUES (?, ?, ?)", o, "ໜ່ວຍງານ " & o, "Unit " & o)
        Next
        For Each a As String In {"1111|ເງິນສົດ", "4111|ລາຍຮັບຄ່ານໍ້າ"}
            Q("DELETE FROM Acc_Code WHERE AC_CODE = ?", a.Split("|"c)(0))
            Q("INSERT INTO Acc_Code (AC_CODE, Name_L, Name_E) VALUES (?, ?, ?)", a.Split("|"c)(0), a.Split("|"c)(1), "Account " & a.Split("|"c)(0))
        Next
    End Sub

    Private Shared Function Cells(ByVal g As AxVSFlex8U.AxVSFlexGrid) As DataGridView
        For Each c As Control In g.Controls
            If TypeOf c Is DataGridView Then Return CType(c, DataGridView)
        Next
        Return Nothing
    End Function

    ''' <summary>Types text into a cell as a user does: the cell is chosen, edited and left.</summary>
    Private Shared Sub Type(ByVal g As AxVSFlex8U.AxVSFlexGrid, ByVal r As Integer, ByVal c As Integer, ByVal text As String)
        Dim d = Cells(g)
        d.CurrentCell = d.Rows(r).Cells(c)
        Assert.True(d.BeginEdit(True), "cell " & r & "," & c & " not editable")
        d.EditingControl.Text = text
        d.EndEdit()
    End Sub

    ''' <summary>Presses a key in the grid.</summary>
    Private Shared Sub Press(ByVal g As AxVSFlex8U.AxVSFlexGrid, ByVal key As Keys)
        Dim d = Cells(g)
        For Each m As String In {"OnKeyDown", "OnKeyUp"}
            GetType(DataGridView).GetMethod(m, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(d, New Object() {New KeyEventArgs(key)})
        Next
    End Sub

    ''' <summary>Clicks a cell of the grid (mouse down and up over it).</summary>
    Private Shared Sub Click(ByVal g As AxVSFlex8U.AxVSFlexGrid, ByVal r As Integer, ByVal c As Integer)
        Dim d = Cells(g)
        Dim box = d.GetCellDisplayRectangle(c, r, False)
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, box.X + 2, box.Y + 2, 0)
        For Each m As String In {"OnMouseDown", "OnMouseUp"}
            GetType(DataGridView).GetMethod(m, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(d, New Object() {args})
        Next
    End Sub

    ''' <summary>Presses Enter in a text box.</summary>
    Private Shared Sub Enter(ByVal box As TextBox)
        GetType(TextBox).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, New Object() {New KeyEventArgs(Keys.Enter)})
    End Sub

    ''' <summary>Opens the voucher list as the main window's menu does and lists March 2026.</summary>
    Private Shared Function OpenList() As Frm_Acc_Gen_List
        Dim f = DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen_List
        f.MdiParent = DRAVOTRA.My.MyProject.Forms.FrmAP_Main
        f.WindowState = FormWindowState.Maximized
        f.ShowIcon = False
        f.Show()
        f.txtFdate.Value = New Date(2026, 3, 1)
        f.txtTdate.Value = New Date(2026, 3, 31)
        f.Button9.PerformClick()
        Return f
    End Function

    ''' <summary>Clicks the list row of a voucher; 0 when it is not listed.</summary>
    Private Shared Function Pick(ByVal f As Frm_Acc_Gen_List, ByVal certify As String) As Integer
        For r As Integer = 1 To f.Fg1.Rows - 1
            If f.Fg1.TextMatrix(r, 2) = certify Then
                Click(f.Fg1, r, 2)
                Return r
            End If
        Next
        Return 0
    End Function

    ''' <summary>Signs in and opens the voucher entry as the main window's menu does.</summary>
    Private Shared Function OpenEntry() As Frm_Acc_Gen
        StartTests.SignIn("admin", "admin")
        Reference()
        AllUser.MWorkSetting = "2026-03-25"
        AllUser.EditActive = False
        Dim f = DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen
        f.MdiParent = DRAVOTRA.My.MyProject.Forms.FrmAP_Main
        f.WindowState = FormWindowState.Maximized
        f.Show()
        Return f
    End Function

    ''' <summary>Enters a two-line voucher (debit 1111, credit 4111) and lets the last Enter save it.</summary>
    Private Shared Function EnterVoucher(ByVal f As Frm_Acc_Gen, ByVal amount As String) As String
        f.CMBBK_ID.Text = "GL"
        f.Txt_Referno.Text = "REF-" & amount
        f.txt_descrip.Text = "ຮັບເງິນ " & amount
        Type(f.FG, 1, 1, "1111")
        Type(f.FG, 1, 4, amount)
        Press(f.FG, Keys.Enter)
        Type(f.FG, 2, 2, "4111")
        Type(f.FG, 2, 5, amount)
        Dim certify = f.txtBill_no.Text
        Ui.Answer = "Yes"
        Press(f.FG, Keys.Enter)
        Return certify
    End Function

    <Fact>
    Public Sub EnteringABalancedVoucherSavesItsHeaderAndLines()
        Run(Sub()
                   Dim f = OpenEntry()
                   Dim certify = EnterVoucher(f, "1500")
                   Assert.StartsWith("GL-2026-", certify)
                   Assert.Equal(1, N("SELECT count(*) FROM AP_ACC_Gen WHERE certify = ?", certify))
                   Assert.Equal(1500, N("SELECT AmountDr FROM AP_ACC_Gen WHERE certify = ?", certify))
                   Dim rs = Q("SELECT code_dr, code_cr, amount_dr, amount_cr, amt_dr, amt_cr, Curr_i FROM gen_jn WHERE certify = ? ORDER BY cnt", certify)
                   Assert.Equal(2, rs.RecordCount)
                   Assert.Equal("1111", rs.Fields("code_dr").Value.ToString)
                   Assert.Equal(1500, CDbl(rs.Fields("amt_dr").Value))
                   rs.MoveNext()
                   Assert.Equal("4111", rs.Fields("code_cr").Value.ToString)
                   Assert.Equal(1500, CDbl(rs.Fields("amt_cr").Value))
                   Assert.Equal(2, N("SELECT count(*) FROM AP_ACC_Gen_Item WHERE certify = ?", certify))
                   Assert.Equal(1, N("SELECT count(*) FROM AP_History WHERE certify = ? AND Action = 'Insert GENERAL JOURNAL'", certify))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheListShowsThePeriodsVouchersAndFindsOneByNumberWithItsLines()
        Run(Sub()
                Dim certify = EnterVoucher(OpenEntry(), "700")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                Dim other = EnterVoucher(OpenEntry(), "800")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                Dim f = OpenList()
                Assert.NotEqual(0, Pick(f, certify))
                Assert.NotEqual(0, Pick(f, other))
                f.txtIn_no.Text = certify
                Enter(f.txtIn_no)
                Assert.Equal(2, f.Fg1.Rows)
                Assert.Equal("25/03/2026", f.Fg1.TextMatrix(1, 1))
                Assert.Equal("700.00", f.Fg1.TextMatrix(1, 11))
                Pick(f, certify)
                Assert.Equal(3, f.Fg2.Rows)
                Assert.Equal("1111", f.Fg2.TextMatrix(1, 1))
                Assert.Equal("4111", f.Fg2.TextMatrix(2, 2))
                Assert.Equal("700.00", f.Fg2.TextMatrix(2, 11))
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub EditingAVoucherFromTheListReplacesItsLines()
        Run(Sub()
                Dim certify = EnterVoucher(OpenEntry(), "900")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                Dim list = OpenList()
                Pick(list, certify)
                list.BtnEdit.PerformClick()
                Dim f = DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen
                Assert.Equal(certify, f.txtBill_no.Text)
                Assert.Equal("1111", f.FG.TextMatrix(1, 1))
                f.txt_descrip.Text = "ແກ້ໄຂ"
                Type(f.FG, 1, 4, "950")
                Press(f.FG, Keys.Enter)
                Type(f.FG, 2, 5, "950")
                Press(f.FG, Keys.Enter)
                Assert.Equal("ແກ້ໄຂ", Q("SELECT descrip FROM AP_ACC_Gen WHERE certify = ?", certify).Fields(0).Value.ToString)
                Assert.Equal(1, N("SELECT count(*) FROM AP_ACC_Gen WHERE certify = ?", certify))
                Assert.Equal(2, N("SELECT count(*) FROM gen_jn WHERE certify = ?", certify))
                Assert.Equal(950, N("SELECT sum(amt_dr) FROM gen_jn WHERE certify = ?", certify))
                Assert.Equal(1, N("SELECT count(*) FROM AP_History WHERE certify = ? AND Action = 'Edit GENERAL JOURNAL'", certify))
                f.Close()
                list.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub DeletingAVoucherArchivesItsLinesAndRemovesItsRows()
        Run(Sub()
                Dim certify = EnterVoucher(OpenEntry(), "600")
                DRAVOTRA.My.MyProject.Forms.Frm_Acc_Gen.Close()
                Dim f = OpenList()
                Pick(f, certify)
                Ui.Answer = "Yes"
                f.BtnDel.PerformClick()
                For Each t As String In {"AP_ACC_Gen", "gen_jn", "AP_ACC_Gen_Item"}
                    Assert.Equal(0, N("SELECT count(*) FROM " & t & " WHERE certify = ?", certify))
                Next
                Assert.Equal(2, N("SELECT count(*) FROM gen_jn_ED WHERE certify = ?", certify))
                Assert.Equal(0, Pick(f, certify))
                f.Close()
            End Sub)
    End Sub
End Class
