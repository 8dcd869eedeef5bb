''' <summary>
''' ຕັ້ງຄ່າ ສຳປະສິດ: the value AllUser.mformat that the journal and ledger reports select as
''' their column mformat (a number, "0" at the start).
''' </summary>
Public Class Frm_mformat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a small fixed dialog entirely in code for editing AllUser.mformat. Load copies the
    ''' current value into the box. OK accepts only numeric text, stores it in normalised form and
    ''' closes. Close leaves the value as it was.
    ''' </summary>
    Friend WithEvents txtFormat As System.Windows.Forms.TextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button

    Public Sub New()
        Me.txtFormat = New System.Windows.Forms.TextBox With {.Location = New System.Drawing.Point(20, 20), .Size = New System.Drawing.Size(230, 30)}
        Me.BtnOK = New System.Windows.Forms.Button With {.Text = "ຕົກລົງ", .Location = New System.Drawing.Point(20, 65), .Size = New System.Drawing.Size(110, 32)}
        Me.BtnClose = New System.Windows.Forms.Button With {.Text = "ປິດ", .Location = New System.Drawing.Point(140, 65), .Size = New System.Drawing.Size(110, 32)}
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtFormat, Me.BtnOK, Me.BtnClose})
        ' Enter in the text box runs the same check as clicking OK, and Escape closes through
        ' BtnClose without saving.
        Me.AcceptButton = Me.BtnOK
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(270, 110)
        Me.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "Frm_mformat"
        Me.Text = "ຕັ້ງຄ່າ ສຳປະສິດ"
    End Sub

    Private Sub Frm_mformat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtFormat.Text = AllUser.mformat
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' mformat goes into the reports' SQL as it stands, so only a number is taken.
        If Not IsNumeric(Trim(txtFormat.Text)) Then
            MsgBox("ກະລຸນາໃສ່ ຕົວເລກ!")
            txtFormat.Focus()
            Exit Sub
        End If
        ' CDbl reads the text in the current culture, but the invariant culture always writes a
        ' dot as the decimal separator. For example, "2.50" is stored as "2.5" and "007" as "7".
        AllUser.mformat = CDbl(Trim(txtFormat.Text)).ToString(Globalization.CultureInfo.InvariantCulture)
        Me.Close()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
End Class
