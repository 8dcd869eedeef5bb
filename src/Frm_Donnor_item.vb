Imports ADODB

''' <summary>
''' The donor picker of the vouchers. It lists AP_Donnor (id and Lao name), searched from the text
''' box. A double click hands the donor back through AllUser.KIDP (id) and AllUser.KNMP (name);
''' closing without a pick leaves KIDP empty.
''' </summary>
Public Class Frm_Donnor_item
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
        Me.Text = "ແຫລ່ງທຶນ"
        CType(Me.Fg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Private Sub Frm_Donnor_item_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AllUser.KIDP = "" : AllUser.KNMP = ""
        Fg.FormatString = "ລ/ດ|<ລະຫັດ       |<ຊື່ແຫລ່ງທຶນ                              "
        LoadData()
    End Sub

    Private Sub LoadData()
        Dim rs As ADODB.Recordset = MDConnection.Query("SELECT Don_ID, Don_Nm_L FROM AP_Donnor WHERE Don_ID LIKE ? OR Don_Nm_L LIKE ? ORDER BY Don_ID", Trim(txtSearch.Text) & "%", "%" & Trim(txtSearch.Text) & "%")
        Fg.Rows = 1
        Do While Not rs.EOF
            Fg.AddItem(CStr(rs.AbsolutePosition) & vbTab & rs.Fields("Don_ID").Value.ToString & vbTab & rs.Fields("Don_Nm_L").Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        LoadData()
    End Sub

    Private Sub Fg_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg.DblClick
        If Fg.Row < 1 Then Exit Sub
        AllUser.KIDP = Fg.TextMatrix(Fg.Row, 1)
        AllUser.KNMP = Fg.TextMatrix(Fg.Row, 2)
        Me.Close()
    End Sub
End Class
