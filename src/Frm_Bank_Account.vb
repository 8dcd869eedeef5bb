''' <summary>
''' The bank accounts (AP_Bank_Account) that payments and receipts are drawn on, opened from the
''' main window's deposit account menu. A click on a row puts the account in the boxes for a new
''' name; Save adds a new account or renames the chosen one, and Delete removes the chosen row.
''' </summary>
Public Class Frm_Bank_Account
    Inherits Frm_BANK

    Public Sub New()
        Table = "AP_Bank_Account" : IdCol = "Account_id" : NameCol = "Account_nm"
        LaoHead = "ລ/ດ|<ເລກບັນຊີ|<ຊື່ບັນຊີ                              "
        EngHead = "NO|<Account ID|<Account name                              "
        EngId = "Account ID:" : EngName = "Account name:" : Missing = "ກະລຸນາໃສ່ ເລກບັນຊີ ແລະ ຊື່ບັນຊີ ກ່ອນ!"
        Label1.Text = "ເລກບັນຊີ:"
        Label2.Text = "ຊື່ບັນຊີ:"
        Name = "Frm_Bank_Account"
        Text = "ລາຍການບັນຊີເງິນຝາກ"
    End Sub
End Class
