''' <summary>
''' The database connection settings MDConnection reads from DRAVOTRA.ini beside the program
''' (Server, Database, User, Password). New settings are tried first; they are written only when
''' a connection with them opens, and the program then reconnects with them.
''' </summary>
Public Class FrmData_server
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents txtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button

    ''' <summary>
    ''' No AcceptButton is set, so Enter never saves; only BtnSave does. CancelButton lets Esc close
    ''' the dialog.
    ''' </summary>
    Public Sub New()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.txtDatabase = New System.Windows.Forms.TextBox()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox With {.PasswordChar = "*"c}
        Me.BtnSave = New System.Windows.Forms.Button With {.Text = "ບັນທຶກ", .Location = New System.Drawing.Point(140, 165), .Size = New System.Drawing.Size(110, 32)}
        Me.BtnClose = New System.Windows.Forms.Button With {.Text = "ປິດ", .Location = New System.Drawing.Point(260, 165), .Size = New System.Drawing.Size(110, 32)}
        Me.SuspendLayout()
        AddRow("Server:", Me.txtServer, 0)
        AddRow("Database:", Me.txtDatabase, 1)
        AddRow("User:", Me.txtUser, 2)
        AddRow("Password:", Me.txtPassword, 3)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.BtnSave, Me.BtnClose})
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(400, 210)
        Me.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "FrmData_server"
        Me.Text = "ການເຊື່ອມຕໍ່ກັບຖານຂໍ້ມູນ"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Uses the same layout as the password dialog, with row n at y = 15 + n * 36. The fourth row
    ''' (n = 3) starts at 123 and ends at 153, above the buttons at 165.
    ''' </summary>
    Private Sub AddRow(ByVal caption As String, ByVal box As System.Windows.Forms.Control, ByVal row As Integer)
        Me.Controls.Add(New System.Windows.Forms.Label With {.Text = caption, .TextAlign = System.Drawing.ContentAlignment.MiddleRight, .Location = New System.Drawing.Point(10, 15 + row * 36), .Size = New System.Drawing.Size(120, 30)})
        box.Location = New System.Drawing.Point(140, 15 + row * 36)
        box.Size = New System.Drawing.Size(230, 30)
        Me.Controls.Add(box)
    End Sub

    Private Sub FrmData_server_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ConnectDB runs before the boxes are filled, so they show the AllUser settings as that
        ' call leaves them.
        MDConnection.ConnectDB()
        txtServer.Text = AllUser.MDServerName
        txtDatabase.Text = AllUser.MDDatabaName
        txtUser.Text = AllUser.MDServerUser
        txtPassword.Text = AllUser.MDServerPassword
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' Server and database are required, while user and password may stay empty.
        If Trim(txtServer.Text) = "" Or Trim(txtDatabase.Text) = "" Then
            MsgBox("ກະລຸນາໃສ່ Server ແລະ Database ກ່ອນ!")
            Exit Sub
        End If
        ' A throwaway connection tests the settings apart from MDConnection.Conn, so a failed try
        ' leaves the connection in use untouched. Server, database and user are trimmed but the
        ' password is not, matching what gets written.
        Dim test As New ADODB.Connection
        Try
            test.Open("Provider=SQLOLEDB;Data Source=" & Trim(txtServer.Text) & ";Initial Catalog=" & Trim(txtDatabase.Text) & ";User ID=" & Trim(txtUser.Text) & ";Password=" & txtPassword.Text)
            ' Closed at once, since the test only needs to show that the settings can open a
            ' connection.
            test.Close()
        Catch ex As Exception
            ' On failure nothing is written, and the dialog stays open with the entered values for
            ' another try.
            MsgBox("ເຊື່ອມຕໍ່ຖານຂໍ້ມູນບໍ່ໄດ້: " & ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
        ' Rewrites the whole file as four Key=value lines, dropping anything else it held. The
        ' values match the ones just tested.
        IO.File.WriteAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DRAVOTRA.ini"), New String() {"Server=" & Trim(txtServer.Text), "Database=" & Trim(txtDatabase.Text), "User=" & Trim(txtUser.Text), "Password=" & txtPassword.Text})
        ' Closed, the connection opens again with the file's settings at its next use.
        MDConnection.Conn.Close()
        MsgBox("ບັນທຶກສຳເລັດ")
        Me.Close()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
End Class
