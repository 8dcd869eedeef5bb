''' <summary>
''' The working date (AllUser.MWorkSetting): the date the report and entry forms start their
''' date pickers at. The main window sets it to today at its start.
''' </summary>
Public Class Set_date_working
    Inherits System.Windows.Forms.Form

    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button

    Public Sub New()
        ' The date shows day first, the same order as the en-GB culture that Start sets for the
        ' thread.
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker With {.Format = System.Windows.Forms.DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy", .Location = New System.Drawing.Point(20, 20), .Size = New System.Drawing.Size(230, 30)}
        Me.BtnOK = New System.Windows.Forms.Button With {.Text = "ຕົກລົງ", .Location = New System.Drawing.Point(20, 65), .Size = New System.Drawing.Size(110, 32)}
        Me.BtnClose = New System.Windows.Forms.Button With {.Text = "ປິດ", .Location = New System.Drawing.Point(140, 65), .Size = New System.Drawing.Size(110, 32)}
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.DateTimePicker1, Me.BtnOK, Me.BtnClose})
        ' Enter takes the shown date just as OK does; Esc closes without touching the working
        ' date.
        Me.AcceptButton = Me.BtnOK
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(270, 110)
        Me.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "Set_date_working"
        Me.Text = "ຕັ້ງວັນທີ່ເຮັດວຽກ"
    End Sub

    Private Sub Set_date_working_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A value that IsDate rejects leaves the picker at its starting value, the current date
        ' and time. CDate reads text day first under the thread's culture.
        If IsDate(AllUser.MWorkSetting) Then DateTimePicker1.Value = CDate(AllUser.MWorkSetting)
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' Date drops the time of day, so the picker's starting time never ends up in the working
        ' date.
        AllUser.MWorkSetting = DateTimePicker1.Value.Date
        Me.Close()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        ' Closing this way leaves AllUser.MWorkSetting as it was.
        Me.Close()
    End Sub
End Class
