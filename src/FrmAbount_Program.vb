''' <summary>About the program: its name and version, and the office it is kept for.</summary>
Public Class FrmAbount_Program
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblProgram As System.Windows.Forms.Label
    Friend WithEvents lblOffice As System.Windows.Forms.Label
    Friend WithEvents BtnOK As System.Windows.Forms.Button

    ''' <summary>
    ''' Builds the dialog in code, with no designer. The labels sit at y 20 and y 85, each 60 high,
    ''' and the button is at y 150 inside the 195-high client area. AcceptButton lets Enter close
    ''' the dialog.
    ''' </summary>
    Public Sub New()
        Me.lblProgram = New System.Windows.Forms.Label With {.Location = New System.Drawing.Point(20, 20), .Size = New System.Drawing.Size(400, 60)}
        Me.lblOffice = New System.Windows.Forms.Label With {.Location = New System.Drawing.Point(20, 85), .Size = New System.Drawing.Size(400, 60)}
        Me.BtnOK = New System.Windows.Forms.Button With {.Text = "ຕົກລົງ", .Location = New System.Drawing.Point(310, 150), .Size = New System.Drawing.Size(110, 32)}
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblProgram, Me.lblOffice, Me.BtnOK})
        Me.AcceptButton = Me.BtnOK
        Me.ClientSize = New System.Drawing.Size(440, 195)
        Me.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "FrmAbount_Program"
        Me.Text = "ຂໍ້ມູນກ່ຽວຂ້ອງ"
    End Sub

    Private Sub FrmAbount_Program_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The version is read from the assembly's info at each load, so it follows the built
        ' program.
        lblProgram.Text = "ໂປຣແກຣມບັນຊີ   Accounting System" & vbCrLf & "Version " & My.Application.Info.Version.ToString
        Dim rs As ADODB.Recordset = MDConnection.Query("SELECT off_nm, Tel FROM AP_Office WHERE off_id = ?", AllUser.Off_Id)
        ' Only the first row is read. When the signed-in user's office is not in AP_Office, the
        ' label is left blank instead of failing.
        lblOffice.Text = If(rs.RecordCount > 0, rs.Fields("off_nm").Value.ToString & vbCrLf & "Tel: " & rs.Fields("Tel").Value.ToString, "")
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Me.Close()
    End Sub
End Class
