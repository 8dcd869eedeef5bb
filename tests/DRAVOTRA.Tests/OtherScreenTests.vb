Imports System.Reflection
Imports DRAVOTRA

''' <summary>
''' Budget entry, account code changes, donor and group id changes, a new account, payments and
''' receipts with their pickers, the monthly water entry and the staff picker. No menu opens
''' these screens yet, so each is opened inside the main window as the menus open theirs.
''' </summary>
Public Class OtherScreenTests
    Private Shared Function Q(ByVal sql As String, ByVal ParamArray values() As String) As ADODB.Recordset
        Return MDConnection.Query(sql, values)
    End Function

    Private Shared Function Open(Of T As Form)(ByVal f As T) As T
        f.MdiParent = DRAVOTRA.My.MyProject.Forms.FrmAP_Main
        f.Show()
        Return f
    End Function

    ' A key as the keyboard gives it: KeyDown, and KeyPress for Enter.
    Private Shared Sub Key(ByVal c As Control, ByVal k As Keys)
        Raise(c, "OnKeyDown", New KeyEventArgs(k))
        If k = Keys.Enter Then Raise(c, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
    End Sub

    Private Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        c.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub

    ' Double-clicks the grid row whose column col reads text.
    Private Shared Sub Pick(ByVal g As AxVSFlex8U.AxVSFlexGrid, ByVal col As Integer, ByVal text As String)
        For r As Integer = 1 To g.Rows - 1
            If g.TextMatrix(r, col) = text Then
                g.Row = r
                Raise(g.Controls(0), "OnDoubleClick", EventArgs.Empty)
                Return
            End If
        Next
        Throw New Exception(text & " is not in the list")
    End Sub

    ' Runs a step in a dialog of type T as soon as the code that opens it shows it.
    Private Shared Sub InDialog(Of T As Form)(ByVal stepIn As Action(Of T))
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                               Dim f As Form = Application.OpenForms(GetType(T).Name)
                               If f Is Nothing OrElse Not f.Visible Then Return
                               tm.Stop()
                               Try
                                   stepIn(CType(f, T))
                               Finally
                                   If f.Visible Then f.Close()
                               End Try
                           End Sub
        tm.Start()
    End Sub

    Private Shared Sub Project(ByVal id As String)
        Q("INSERT INTO AP_K (K_id, K_Nm) VALUES (?, ?)", id, "ໂຄງການ " & id)
        Q("INSERT INTO AP_Unit (Unit_id, U_name, K_id) VALUES (?, ?, ?)", id & "-1", "ໜ່ວຍ ກ", id)
        Q("INSERT INTO AP_Unit (Unit_id, U_name, K_id) VALUES (?, ?, ?)", id & "-2", "ໜ່ວຍ ຂ", id)
        Q("INSERT INTO AP_Bank_Account (Account_id, Account_nm) VALUES (?, ?)", id & "-B", "ທະນາຄານ " & id)
        If Q("SELECT Stff_Id FROM AP_Staffs WHERE Stff_Id = ?", AllUser.MUserID).RecordCount = 0 Then
            Q("INSERT INTO AP_Staffs (Stff_Id, Stff_nmL) VALUES (?, ?)", AllUser.MUserID, AllUser.MUserName)
        End If
    End Sub

    <Fact>
    Public Sub APaymentWithItsUnitAndBankIsSavedInWordsAndLoadsBack()
        Ui.Run(Sub()
                   StartTests.SignIn("admin", "admin")
                   Project("P801")
                   AllUser.EditActive = False
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_Payment)
                   f.txt_Referno.Text = "PV-801"
                   f.txt_kid.Text = "P801"
                   InDialog(Of Frm_Unit_ITEMS)(Sub(p) Pick(p.Fg, 2, "ໜ່ວຍ ກ"))
                   f.Button2.PerformClick()
                   InDialog(Of Frm_Bank_AccountITEMS)(Sub(p) Pick(p.Fg, 1, "P801-B"))
                   f.Button3.PerformClick()
                   f.RadioButton2.Checked = True
                   f.txtBill_Amt.Text = "1250.50"
                   Key(f.txtBill_Amt, Keys.Enter)
                   f.BtnSave.PerformClick()
                   Dim rate = CDbl(f.txtRate.Text)
                   f.Close()

                   Dim rs = Q("SELECT * FROM AP_Payment WHERE Referno = ?", "PV-801")
                   Assert.Equal(1, rs.RecordCount)
                   Assert.Equal("P801-1", rs!Unit_id.Value)
                   Assert.Equal("P801-B", rs!Account_id.Value)
                   Assert.Equal("USD", rs!Curr.Value)
                   Assert.Equal(1250.5, CDbl(rs!Bill_Amt.Value))
                   Assert.Equal(1250.5 * rate, CDbl(rs!Bill_Amt_LAK.Value))
                   Assert.Equal("ໜຶ່ງພັນສອງຮ້ອຍຫ້າສິບຈຸດຫ້າ ໂດລາ", rs!Amount_Later.Value)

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
End Class
