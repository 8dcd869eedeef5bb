''' <summary>
''' The bank account picker of the payment and receipt forms: the accounts of AP_Bank_Account. A
''' double click hands the account back in AllUser.KIDP (id) and KNMP (name); closing without a
''' pick leaves them empty.
''' </summary>
Public Class Frm_Bank_AccountITEMS
    Inherits Frm_Unit_ITEMS

    Public Sub New()
        LaoHead = "ລ/ດ|<ເລກບັນຊີ|<ຊື່ບັນຊີ"
        EngHead = "NO|<Account ID|<Account name"
        Name = "Frm_Bank_AccountITEMS"
        Text = "Bank item"
    End Sub

    Protected Overrides Function Rows() As ADODB.Recordset
        Return MDConnection.Query("SELECT Account_id, Account_nm FROM AP_Bank_Account ORDER BY Account_id")
    End Function
End Class
