''' <summary>
''' The journal books (books) that vouchers are entered in, opened from the main window's open
''' journal book menu. A click on a row puts the book in the boxes for a new name; Save adds a new
''' book or renames the chosen one, and Delete removes the chosen row.
''' </summary>
Public Class Frm_Book
    Inherits Frm_BANK

    Public Sub New()
        Table = "books" : IdCol = "bookid" : NameCol = "bookname"
        LaoHead = "ລ/ດ|<ລະຫັດປຶ້ມ|<ຊື່ປຶ້ມບັນຊີ                              "
        EngHead = "NO|<Book ID|<Book name                              "
        EngId = "Book ID:" : EngName = "Book name:" : Missing = "ກະລຸນາໃສ່ ລະຫັດ ແລະ ຊື່ປຶ້ມບັນຊີ ກ່ອນ!"
        Label1.Text = "ລະຫັດປຶ້ມ:"
        Label2.Text = "ຊື່ປຶ້ມບັນຊີ:"
        Name = "Frm_Book"
        Text = "ເປີດປຶ້ມບັນຊີປະຈຳວັນ"
    End Sub
End Class
