Imports DRAVOTRA
Imports System.Reflection
Imports AxVSFlex8U

''' <summary>Adjustment vouchers, opening balances and the period work.</summary>
Public Class AdjustmentTests
    ' The program's default form instances (kept per thread: read on the UI thread).
    Private Shared ReadOnly Property Forms As DRAVOTRA.My.MyProject.MyForms
        Get
            Return DRAVOTRA.My.MyProject.Forms
        End Get
    End Property

    ' The unit, donor, book and accounts the vouchers are booked on.
    Private Shared Sub MakeData()
        For Each s As String In {"DELETE FROM AP_Office WHERE off_id = '010101'", "DELETE FROM AP_Donnor", "DELETE FROM books", "DELETE FROM Acc_Code WHERE AC_CODE IN ('1111', '2222', '6111')",
                         "INSERT INTO AP_Office (off_id, off_nm, ck) VALUES ('010101', 'ໜ່ວຍງານ ທົດລອງ', 1)",
                         "INSERT INTO AP_Donnor (Don_ID, Don_Nm_L, Don_Sym) VALUES ('01', 'ລັດ', 'GOV')",
                         "INSERT INTO books (bookid, bookname) VALUES ('GL', 'ປຶ້ມບັນຊີທົ່ວໄປ')",
                         "INSERT INTO Acc_Code (AC_CODE, Name_L) VALUES ('1111', 'ເງິນສົດ'), ('2222', 'ໜີ້ຕ້ອງສົ່ງ'), ('6111', 'ຄ່າໃຊ້ຈ່າຍ')"}
            MDConnection.Conn.Execute(s)
        Next
    End Sub

    ' The user's moves on a grid: a click on a cell, a key down, typing and ending the edit, a key up.
    Private Shared Sub Click(ByVal g As AxVSFlexGrid, ByVal r As Integer, ByVal c As Integer)
        Dim dgv = CType(g.Controls(0), DataGridView)
        dgv.CurrentCell = dgv.Rows(r).Cells(c)
    End Sub

    Private Shared Sub Raise(ByVal g As AxVSFlexGrid, ByVal name As String, ByVal e As EventArgs)
        GetType(VSFlex8.VSFlexGrid).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {g.Controls(0), e})
    End Sub

    Private Shared Sub Type(ByVal g As AxVSFlexGrid, ByVal r As Integer, ByVal c As Integer, ByVal text As String)
        Click(g, r, c)
        Dim dgv = CType(g.Controls(0), DataGridView)
        Raise(g, "mGrid_KeyDown", New KeyEventArgs(Keys.D1))
        If text IsNot Nothing Then
            dgv.BeginEdit(True)
            dgv.EditingControl.Text = text
            dgv.EndEdit()
        End If
        Raise(g, "mGrid_KeyUp", New KeyEventArgs(Keys.Enter))
    End Sub

    Private Shared Function Rows(ByVal sql As String, ParamArray values() As String) As ADODB.Recordset
        Return MDConnection.Query(sql, values)
    End Function

    ' A voucher of two lines through the form, as a user types it: the amount, the debit account and
    ' its amount, the credit account and its amount; the last Enter finds it balanced and saves it.
    Private Shared Function EnterVoucher(ByVal amount As String, ByVal dr As String, ByVal cr As String) As Frm_Acc_Adjust
        AllUser.EditActive = False
        Dim f = Forms.Frm_Acc_Adjust
        f.MdiParent = Forms.FrmAP_Main
        f.Show()
        f.WindowState = FormWindowState.Maximized
        f.txtAmount.Text = amount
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
                   StartTests.SignIn("admin", "admin")
                   MakeData()
                   Ui.Shown.Clear()
                   Dim f = EnterVoucher("1000", "6111", "1111")
                   Assert.Equal(1, Ui.Shown.Count)
                   Dim bill = Rows("SELECT certify FROM AP_ACC_Adjust ORDER BY last_update DESC LIMIT 1").Fields("certify").Value.ToString
                   Assert.Matches("^AJ-\d{4}-\d{5}$", bill)
                   Dim head = Rows("SELECT * FROM AP_ACC_Adjust WHERE certify = ?", bill)
                   Assert.Equal("010101", head.Fields("Com_id").Value.ToString)
                   Assert.Equal(1000.0, CDbl(head.Fields("TotalAmountDr").Value))
                   Assert.Equal("ໜຶ່ງພັນ ກີບ", head.Fields("Amount_Later").Value.ToString)
                   Dim items = Rows("SELECT ac_code, amt_dr, amt_cr, com_id FROM AP_ACC_Adjust_Item WHERE certify = ? ORDER BY ac_code", bill)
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
    Public Sub TheListReopensAVoucherWithItsLines()
        Ui.Run(Sub()
                   StartTests.SignIn("admin", "admin")
                   MakeData()
                   EnterVoucher("250", "6111", "2222").Close()
                   Dim bill = Rows("SELECT certify FROM AP_ACC_Adjust ORDER BY last_update DESC LIMIT 1").Fields("certify").Value.ToString
                   Dim list = Forms.Frm_Acc_Adjust_List
                   list.MdiParent = Forms.FrmAP_Main
                   list.WindowState = FormWindowState.Maximized
                   list.Show()
                   Dim r = Enumerable.Range(1, list.Fg1.Rows - 1).First(Function(i) list.Fg1.TextMatrix(i, 2) = bill)
                   Assert.Equal("250.00", list.Fg1.TextMatrix(r, 6))
                   Click(list.Fg1, r, 2)
                   Raise(list.Fg1, "mGrid_DoubleClick", EventArgs.Empty)
                   Dim f = Forms.Frm_Acc_Adjust
                   Assert.Equal(bill, f.txtBill_no.Text)
                   Assert.False(f.txtBill_no.Enabled)
                   Assert.Equal("6111", f.FG.TextMatrix(1, 1))
                   Assert.Equal("2222", f.FG.TextMatrix(2, 2))
                   Assert.Equal("250.00", f.FG.TextMatrix(2, 11))
                   ' Saved again, the voucher keeps its number and its two lines.
                   f.Button9.PerformClick()
                   Assert.Equal(2, CInt(Rows("SELECT count(*) AS n FROM AP_ACC_Adjust_Item WHERE certify = ?", bill).Fields("n").Value))
                   Assert.Equal(1, CInt(Rows("SELECT count(*) AS n FROM AP_ACC_Adjust WHERE certify = ?", bill).Fields("n").Value))
                   f.Close()
                   list.Close()
               End Sub)
    End Sub
End Class
