''' <summary>
''' The unit picker of the payment and receipt forms: the units (AP_Unit) of the project the caller
''' put in AllUser.MD_KID. A double click hands the unit back in AllUser.KIDP (id) and KNMP (name);
''' closing without a pick leaves them empty. Frm_Bank_AccountITEMS is this picker on the bank accounts.
''' </summary>
Public Class Frm_Unit_ITEMS
    Dim rs As ADODB.Recordset
    ' The grid headings, Lao and English.
    Protected LaoHead As String = "ລ/ດ|<ລະຫັດໜ່ວຍງານ|<ຊື່ໜ່ວຍງານ", EngHead As String = "NO|<Unit ID|<Unit name"

    ''' <summary>The rows listed: id and name.</summary>
    Protected Overridable Function Rows() As ADODB.Recordset
        Return MDConnection.Query("SELECT Unit_id, U_name FROM AP_Unit WHERE K_id = ? ORDER BY Unit_id", AllUser.MD_KID)
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Frm_Unit_ITEMS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AllUser.KIDP = ""
        AllUser.KNMP = ""
        If AllUser.MDLanguage = 0 Then
            Fg.FormatString = LaoHead
        Else
            Fg.FormatString = EngHead
        End If
        LoadData()
    End Sub

    Private Sub LoadData()
        Fg.Rows = 1
        rs = Rows()
        Do While Not rs.EOF
            Fg.AddItem(CType(rs.AbsolutePosition, String) + Chr(9) + rs.Fields(0).Value.ToString + Chr(9) + rs.Fields(1).Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    Private Sub Fg_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg.DblClick
        If Fg.Row < 1 Then Exit Sub
        AllUser.KIDP = Fg.TextMatrix(Fg.Row, 1)
        AllUser.KNMP = Fg.TextMatrix(Fg.Row, 2)
        Me.Close()
    End Sub
End Class
