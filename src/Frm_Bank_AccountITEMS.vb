''' <summary>
''' The bank account picker of the payment and receipt forms: the accounts of AP_Bank_Account. A
''' double click hands the account back in AllUser.KIDP (id) and KNMP (name); closing without a
''' pick leaves them empty.
''' </summary>
Public Class Frm_Bank_AccountITEMS
    Dim rs As ADODB.Recordset

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Frm_Bank_AccountITEMS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AllUser.KIDP = ""
        AllUser.KNMP = ""
        If AllUser.MDLanguage = 0 Then
            Fg.FormatString = "ລ/ດ|<ເລກບັນຊີ|<ຊື່ບັນຊີ"
        Else
            Fg.FormatString = "NO|<Account ID|<Account name"
        End If
        LoadData()
    End Sub

    Private Sub LoadData()
        Fg.Rows = 1
        rs = MDConnection.Query("SELECT Account_id, Account_nm FROM AP_Bank_Account ORDER BY Account_id")
        Do While Not rs.EOF
            Fg.AddItem(CType(rs.AbsolutePosition, String) + Chr(9) + rs.Fields("Account_id").Value.ToString + Chr(9) + rs.Fields("Account_nm").Value.ToString)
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
