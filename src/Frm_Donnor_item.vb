''' <summary>
''' The donor picker of the vouchers. It lists AP_Donnor (id and Lao name), searched from the text
''' box. A double click hands the donor back through AllUser.KIDP (id) and AllUser.KNMP (name);
''' closing without a pick leaves KIDP empty. The change-id button hands the chosen id to
''' Frm_Donnor_ChangID. Frm_Of_component_Item is this picker on the units.
''' </summary>
Public Class Frm_Donnor_item
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents Fg As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Protected Head As String = "ລ/ດ|<ລະຫັດ       |<ຊື່ແຫລ່ງທຶນ                              "

    ''' <summary>The rows (id, name) whose id starts with, or whose name holds, the text searched.</summary>
    Protected Overridable Function Rows(ByVal s As String) As ADODB.Recordset
        Return MDConnection.Query("SELECT Don_ID, Don_Nm_L FROM AP_Donnor WHERE Don_ID LIKE ? OR Don_Nm_L LIKE ? ORDER BY Don_ID", s & "%", "%" & s & "%")
    End Function

    ''' <summary>Hands the pick back; "" for none.</summary>
    Protected Overridable Sub HandBack(ByVal id As String, ByVal name As String)
        AllUser.KIDP = id : AllUser.KNMP = name
    End Sub

    Public Sub New()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.Fg = New AxVSFlex8U.AxVSFlexGrid()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.Fg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.txtSearch.Location = New System.Drawing.Point(5, 5)
        Me.txtSearch.Size = New System.Drawing.Size(369, 30)
        Me.txtSearch.Name = "txtSearch"
        Me.Button1.Image = Global.DRAVOTRA.My.Resources.Resources.Edit
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(378, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 31)
        Me.Button1.Text = "ປ່ຽນລະຫັດ"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Fg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Fg.Location = New System.Drawing.Point(5, 40)
        Me.Fg.Size = New System.Drawing.Size(473, 350)
        Me.Fg.Name = "Fg"
        Me.ClientSize = New System.Drawing.Size(484, 396)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.Fg)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ແຫລ່ງທຶນ"
        CType(Me.Fg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Private Sub Frm_Donnor_item_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HandBack("", "")
        Fg.FormatString = Head
        LoadData()
    End Sub

    Private Sub LoadData()
        Dim rs As ADODB.Recordset = Rows(Trim(txtSearch.Text))
        Fg.Rows = 1
        Do While Not rs.EOF
            Fg.AddItem(rs.AbsolutePosition & vbTab & rs.Fields(0).Value.ToString & vbTab & rs.Fields(1).Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        LoadData()
    End Sub

    Private Sub Fg_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg.DblClick
        If Fg.Row < 1 Then Exit Sub
        HandBack(Fg.TextMatrix(Fg.Row, 1), Fg.TextMatrix(Fg.Row, 2))
        Me.Close()
    End Sub

    ''' <summary>
    ''' Frm_Donnor_ChangID loads the donor named by SaleID when EditActive is set; it is let go once
    ''' closed, so the next change loads the donor chosen then. EditActive is put back as it was,
    ''' since the voucher that opened the picker reads it as its own edit mode.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Fg.Rows = 1 Or Fg.Row < 1 Then Exit Sub
        Dim edit As Boolean = AllUser.EditActive
        AllUser.EditActive = True
        AllUser.SaleID = Fg.TextMatrix(Fg.Row, 1)
        Frm_Donnor_ChangID.ShowDialog()
        Frm_Donnor_ChangID.Dispose()
        AllUser.EditActive = edit
        LoadData()
    End Sub
End Class
