''' <summary>
''' The account picker. It lists Acc_Code (code and Lao name), searched from the text box, which
''' starts with AllUser.MD_KH. A double click hands the account back through AllUser (MD_ACCODE,
''' MD_ACC_NameL, Acc_Code, Acc_NmL, AccId, AccName) and, when AllUser.MD_FROM names an open
''' form with a voucher grid FG, into that grid's current row. Closing without a pick leaves the
''' codes empty.
''' </summary>
Public Class Frm_Acccode_items
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents Fg As AxVSFlex8U.AxVSFlexGrid

    Public Sub New()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.Fg = New AxVSFlex8U.AxVSFlexGrid()
        CType(Me.Fg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.txtSearch.Location = New System.Drawing.Point(5, 5)
        Me.txtSearch.Size = New System.Drawing.Size(473, 30)
        Me.txtSearch.Name = "txtSearch"
        Me.Fg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Fg.Location = New System.Drawing.Point(5, 40)
        Me.Fg.Size = New System.Drawing.Size(473, 350)
        Me.Fg.Name = "Fg"
        Me.ClientSize = New System.Drawing.Size(484, 396)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.Fg)
        Me.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ສາລະບານບັນຊີ"
        CType(Me.Fg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Private Sub Frm_Acccode_items_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AllUser.MD_ACCODE = "" : AllUser.MD_ACC_NameL = ""
        AllUser.Acc_Code = "" : AllUser.Acc_NmL = ""
        Fg.FormatString = "ລ/ດ|<ລະຫັດບັນຊີ|<ຊື່ບັນຊີ"
        txtSearch.Text = AllUser.MD_KH
        LoadData()
    End Sub

    Private Sub LoadData()
        Fg.Rows = 1
        Dim rs As ADODB.Recordset = MDConnection.Query("SELECT AC_CODE, Name_L FROM Acc_Code WHERE AC_CODE LIKE ? OR Name_L LIKE ? ORDER BY AC_CODE", Trim(txtSearch.Text) & "%", "%" & Trim(txtSearch.Text) & "%")
        Do While Not rs.EOF
            Fg.AddItem(CType(rs.AbsolutePosition, String) + Chr(9) + rs.Fields("AC_CODE").Value.ToString + Chr(9) + rs.Fields("Name_L").Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        LoadData()
    End Sub

    Private Sub Fg_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg.DblClick
        If Fg.Row < 1 Then Exit Sub
        AllUser.MD_ACCODE = Fg.TextMatrix(Fg.Row, 1)
        AllUser.MD_ACC_NameL = Fg.TextMatrix(Fg.Row, 2)
        AllUser.Acc_Code = AllUser.MD_ACCODE : AllUser.Acc_NmL = AllUser.MD_ACC_NameL
        AllUser.AccId = AllUser.MD_ACCODE : AllUser.AccName = AllUser.MD_ACC_NameL
        Dim caller As Form = If(AllUser.MD_FROM = "", Nothing, Application.OpenForms(AllUser.MD_FROM))
        If caller IsNot Nothing AndAlso caller.Controls.Find("FG", True).Length > 0 Then
            ' The voucher grids hold the debit code in column 1, the credit code in column 2 and
            ' the account name in column 3.
            Dim grid As Object = caller.Controls.Find("FG", True)(0)
            grid.TextMatrix(grid.Row, If(grid.Col = 2, 2, 1)) = AllUser.MD_ACCODE
            grid.TextMatrix(grid.Row, 3) = AllUser.MD_ACC_NameL
        End If
        AllUser.MD_FROM = "" : AllUser.MD_KH = ""
        Me.Close()
    End Sub
End Class
