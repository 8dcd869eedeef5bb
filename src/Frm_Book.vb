''' <summary>
''' The journal books (books) that vouchers are entered in, opened from the main window's open
''' journal book menu. A click on a row puts the book in the boxes for a new name; Save adds a new
''' book or renames the chosen one, and Delete removes the chosen row.
''' </summary>
Public Class Frm_Book
    Dim rs As ADODB.Recordset

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    Private Sub Frm_Book_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If AllUser.MDLanguage = 0 Then
            Fg.FormatString = "ລ/ດ|<ລະຫັດປຶ້ມ|<ຊື່ປຶ້ມບັນຊີ                              "
        Else
            Label1.Text = "Book ID:"
            Label2.Text = "Book name:"
            Fg.FormatString = "NO|<Book ID|<Book name                              "
        End If
        LoadData()
    End Sub

    Private Sub LoadData()
        Fg.Rows = 1
        rs = MDConnection.Query("SELECT bookid, bookname FROM books ORDER BY bookid")
        Do While Not rs.EOF
            Fg.AddItem(CType(rs.AbsolutePosition, String) + Chr(9) + rs.Fields("bookid").Value.ToString + Chr(9) + rs.Fields("bookname").Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    ''' <summary>An enabled id box means a new one: Save then refuses an id that is taken.</summary>
    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNew.Click
        txtID.Text = ""
        txtName.Text = ""
        txtID.Enabled = True
        txtID.Focus()
    End Sub

    Private Sub Fg_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg.ClickEvent
        If Fg.Row < 1 Then Exit Sub
        txtID.Text = Fg.TextMatrix(Fg.Row, 1)
        txtName.Text = Fg.TextMatrix(Fg.Row, 2)
        txtID.Enabled = False
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        If Trim(txtID.Text) = "" Or Trim(txtName.Text) = "" Then
            MsgBox("ກະລຸນາໃສ່ ລະຫັດ ແລະ ຊື່ປຶ້ມບັນຊີ ກ່ອນ!")
            txtID.Focus()
            Exit Sub
        End If
        Dim found As Boolean = MDConnection.Query("SELECT bookid FROM books WHERE bookid = ?", Trim(txtID.Text)).RecordCount > 0
        If found And txtID.Enabled Then
            MsgBox("ລະຫັດ : " & Trim(txtID.Text) & " ມີໃນຖານຂໍ້ມູນແລ້ວ ກະລຸນາປ່ຽນ!")
            txtID.Focus()
            Exit Sub
        End If
        If found Then
            MDConnection.Query("UPDATE books SET bookname = ? WHERE bookid = ?", Trim(txtName.Text), Trim(txtID.Text))
        Else
            MDConnection.Query("INSERT INTO books (bookid, bookname) VALUES (?, ?)", Trim(txtID.Text), Trim(txtName.Text))
        End If
        txtID.Enabled = False
        MsgBox("ບັນທຶກສຳເລັດ")
        LoadData()
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        If Fg.Rows = 1 Or Fg.Row < 1 Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການ : " & Fg.TextMatrix(Fg.Row, 1) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            MDConnection.Query("DELETE FROM books WHERE bookid = ?", Fg.TextMatrix(Fg.Row, 1))
            BtnAddNew_Click(sender, e)
            LoadData()
        End If
    End Sub
End Class
