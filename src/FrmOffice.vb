''' <summary>
''' The office's data (the AP_Office row of the signed-in user's office): its names, address,
''' numbers and logo. SaveImageToSQL loads the logo into txtLogo and saves the file chosen in
''' OpenFileDialog1. The main window sets its language through LngLao and Lngs.
''' </summary>
Public Class FrmOffice
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtLogo As System.Windows.Forms.PictureBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents BtnLogo As System.Windows.Forms.Button
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    ' The AP_Office columns edited here, each in a text box named "txt" & column, with its caption.
    Private ReadOnly Cols() As String = {"off_nm", "off_nmE", "off_StrtL", "off_NoL", "off_VillageL", "Off_DistL", "Off_ProvL", "Tel", "Fax", "TIN"}
    ''' <summary>
    ''' CapLao and CapEng match Cols by index, and Txt(9) and Lbl(9) hold elements 0 to 9, so all
    ''' five must keep ten entries. Adding a column means growing each of them.
    ''' </summary>
    Private ReadOnly CapLao() As String = {"ຊື່ສຳນັກງານ:", "ຊື່ (ອັງກິດ):", "ຖະໜົນ:", "ເລກທີ:", "ບ້ານ:", "ເມືອງ:", "ແຂວງ:", "ໂທລະສັບ:", "ແຟັກ:", "ເລກອາກອນ:"}
    Private ReadOnly CapEng() As String = {"Office name:", "Name (English):", "Street:", "No.:", "Village:", "District:", "Province:", "Tel:", "Fax:", "TIN:"}
    Friend Txt(9) As System.Windows.Forms.TextBox
    Private Lbl(9) As System.Windows.Forms.Label

    Public Sub New()
        Me.SuspendLayout()
        For i As Integer = 0 To Cols.Length - 1
            Lbl(i) = New System.Windows.Forms.Label With {.Location = New System.Drawing.Point(10, 15 + i * 34), .Size = New System.Drawing.Size(150, 28), .TextAlign = System.Drawing.ContentAlignment.MiddleRight}
            ' Each box is named after its column, e.g. txtoff_nm for off_nm. Rows are 34 pixels
            ' apart, so row 9 starts at y 321 and ends at 349, above the buttons at 360.
            Txt(i) = New System.Windows.Forms.TextBox With {.Name = "txt" & Cols(i), .Location = New System.Drawing.Point(165, 15 + i * 34), .Size = New System.Drawing.Size(300, 28)}
            Me.Controls.Add(Lbl(i))
            Me.Controls.Add(Txt(i))
        Next
        ' Zoom scales the logo to fit the 160-pixel square without changing its shape.
        Me.txtLogo = New System.Windows.Forms.PictureBox With {.Location = New System.Drawing.Point(480, 15), .Size = New System.Drawing.Size(160, 160), .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle, .SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom}
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog With {.Filter = "Images|*.jpg;*.jpeg;*.png;*.bmp;*.gif"}
        Me.BtnLogo = New System.Windows.Forms.Button With {.Location = New System.Drawing.Point(480, 180), .Size = New System.Drawing.Size(160, 32)}
        Me.BtnSave = New System.Windows.Forms.Button With {.Location = New System.Drawing.Point(250, 360), .Size = New System.Drawing.Size(100, 32)}
        Me.BtnClose = New System.Windows.Forms.Button With {.Location = New System.Drawing.Point(365, 360), .Size = New System.Drawing.Size(100, 32)}
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtLogo, Me.BtnLogo, Me.BtnSave, Me.BtnClose})
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(660, 405)
        Me.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "FrmOffice"
        Me.ResumeLayout(False)
    End Sub

    Private Sub FrmOffice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' MDLanguage 0 picks the Lao captions, and any other value picks the English ones.
        If AllUser.MDLanguage = 0 Then LngLao() Else Lngs()
        Dim rs As ADODB.Recordset = MDConnection.Query("SELECT * FROM AP_Office WHERE off_id = ?", AllUser.Off_Id)
        For i As Integer = 0 To Cols.Length - 1
            ' With no AP_Office row for the office, every box is emptied. Null columns show as
            ' empty text.
            Txt(i).Text = If(rs.RecordCount > 0, rs.Fields(Cols(i)).Value.ToString, "")
        Next
        ' Cleared so that BtnSave writes a logo only when one was chosen during this opening. The
        ' picture from an earlier opening is removed before LoadPhoto runs.
        OpenFileDialog1.FileName = ""
        txtLogo.Image = Nothing
        AllUser.MD_PIC = AllUser.Off_Id
        SaveImageToSQL.LoadPhoto(0)
    End Sub

    Sub LngLao()
        Me.Text = "ຂໍ້ມູນສໍານັກງານ"
        For i As Integer = 0 To Cols.Length - 1
            Lbl(i).Text = CapLao(i)
        Next
        BtnLogo.Text = "ເລືອກໂລໂກ້..."
        BtnSave.Text = "ບັນທຶກ"
        BtnClose.Text = "ປິດ"
    End Sub

    Sub Lngs()
        Me.Text = "Office"
        For i As Integer = 0 To Cols.Length - 1
            Lbl(i).Text = CapEng(i)
        Next
        BtnLogo.Text = "Logo..."
        BtnSave.Text = "Save"
        BtnClose.Text = "Close"
    End Sub

    Private Sub BtnLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLogo.Click
        ' Cancelling the dialog leaves the picture and FileName as they were. Image.FromFile keeps
        ' the chosen file open while the image is in use.
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then txtLogo.Image = Image.FromFile(OpenFileDialog1.FileName)
    End Sub

    ''' <summary>Saves the office's row, and the logo when a file was chosen.</summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' Only the office name is required; the other fields may be saved empty.
        If Trim(Txt(0).Text) = "" Then
            MsgBox("ກະລຸນາໃສ່ ຊື່ສຳນັກງານ ກ່ອນ!")
            Txt(0).Focus()
            Exit Sub
        End If
        Dim values As New System.Collections.Generic.List(Of String)
        Dim sets As String = ""
        ' Builds the SET list and its values in the same order. For example, i = 0 gives "off_nm =
        ' ?" and i = 1 appends ", off_nmE = ?", for ten placeholders in all.
        For i As Integer = 0 To Cols.Length - 1
            sets &= If(i = 0, "", ", ") & Cols(i) & " = ?"
            values.Add(Trim(Txt(i).Text))
        Next
        ' The office id goes last, to fill the eleventh placeholder, the one in WHERE off_id = ?.
        values.Add(AllUser.Off_Id)
        MDConnection.Query("UPDATE AP_Office SET " & sets & " WHERE off_id = ?", values.ToArray())
        ' The logo is saved only after the row, and only when a file was chosen. FileName is then
        ' reset so that a second Save without a new choice does not save the logo again.
        If OpenFileDialog1.FileName <> "" Then SaveImageToSQL.Update_Image()
        OpenFileDialog1.FileName = ""
        MsgBox("ບັນທຶກສຳເລັດ")
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
End Class
