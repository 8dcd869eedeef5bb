Imports System.Reflection
Imports DRAVOTRA

''' <summary>
''' The list forms the main window's menus open: banks, bank accounts, books, units, account
''' groups, the chart of accounts, payments, receipts and notices. Each is opened inside the main
''' window as its menu opens it, driven by its buttons, and read back from the database.
''' </summary>
Public Class ListFormTests
    Private Shared Function Q(ByVal sql As String, ByVal ParamArray values() As String) As ADODB.Recordset
        Return MDConnection.Query(sql, values)
    End Function

    Private Shared Function Open(Of T As Form)(ByVal f As T) As T
        f.MdiParent = DRAVOTRA.My.MyProject.Forms.FrmAP_Main
        f.WindowState = FormWindowState.Maximized
        f.Show()
        Return f
    End Function

    ' Clicks (or double-clicks) the grid row whose column col reads text.
    Private Shared Sub Pick(ByVal g As AxVSFlex8U.AxVSFlexGrid, ByVal col As Integer, ByVal text As String, Optional ByVal twice As Boolean = False)
        For r As Integer = 1 To g.Rows - 1
            If g.TextMatrix(r, col) = text Then
                g.Row = r
                g.Controls(0).GetType().GetMethod(If(twice, "OnDoubleClick", "OnClick"), BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g.Controls(0), New Object() {EventArgs.Empty})
                Return
            End If
        Next
        Throw New Exception(text & " is not in the list")
    End Sub

    Private Shared Function Column(ByVal g As AxVSFlex8U.AxVSFlexGrid, ByVal col As Integer) As String
        Dim s As String = ""
        For r As Integer = 1 To g.Rows - 1
            s &= g.TextMatrix(r, col) & ";"
        Next
        Return s
    End Function

    <Fact>
    Public Sub BanksAreAddedRenamedAndDeleted()
        Ui.Run(Sub()
                   StartTests.SignIn("admin", "admin")
                   Dim f = Open(DRAVOTRA.My.MyProject.Forms.Frm_BANK)
                   For Each b In {"B901|ທະນາຄານ ການຄ້າ", "B902|ທະນາຄານ ພັດທະນາ"}
                       f.BtnAddNew.PerformClick()
                       f.txtID.Text = b.Split("|"c)(0)
                       f.txtName.Text = b.Split("|"c)(1)
                       f.BtnSave.PerformClick()
                   Next
                   Assert.Contains("B901;B902;", Column(f.Fg, 1))
                   Pick(f.Fg, 1, "B902")
                   f.txtName.Text = "ທະນາຄານ ຮ່ວມພັດທະນາ"
                   f.BtnSave.PerformClick()
                   Pick(f.Fg, 1, "B901")
                   f.BtnDel.PerformClick()
                   f.Close()
                   Dim rs = Q("SELECT Bank_id, Bank_nm FROM AP_Bank WHERE Bank_id LIKE 'B90%'")
                   Assert.Equal(1, rs.RecordCount)
                   Assert.Equal("ທະນາຄານ ຮ່ວມພັດທະນາ", rs!Bank_nm.Value)
               End Sub)
    End Sub
End Class
