''' <summary>
''' Sets the default printer, where the reports print (PrintToPrinter). The printers are the
''' system's; the choice is handed to the print system (CUPS: lpoptions -d).
''' </summary>
Public Class FrmSet_as_default_printer
    Inherits System.Windows.Forms.Form

    Friend WithEvents CmbPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button

    Public Sub New()
        ' DropDownList allows only the listed names to be chosen, so once an item is selected,
        ' CmbPrinter.Text is one of the installed printers.
        Me.CmbPrinter = New System.Windows.Forms.ComboBox With {.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList, .Location = New System.Drawing.Point(20, 20), .Size = New System.Drawing.Size(330, 30)}
        Me.BtnOK = New System.Windows.Forms.Button With {.Text = "ຕົກລົງ", .Location = New System.Drawing.Point(120, 65), .Size = New System.Drawing.Size(110, 32)}
        Me.BtnClose = New System.Windows.Forms.Button With {.Text = "ປິດ", .Location = New System.Drawing.Point(240, 65), .Size = New System.Drawing.Size(110, 32)}
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.CmbPrinter, Me.BtnOK, Me.BtnClose})
        ' Setting CancelButton makes Esc close the dialog the same way BtnClose does.
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(370, 110)
        Me.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "FrmSet_as_default_printer"
        Me.Text = "ຕັ້ງຄ່າເຄື່ອງພີມ"
    End Sub

    Private Sub FrmSet_as_default_printer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CmbPrinter.Items.Clear()
        For Each p As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            CmbPrinter.Items.Add(p)
        Next
        ' A new PrinterSettings starts on the current default printer, so that printer is
        ' preselected. If its name is not in the list, nothing is selected and SelectedIndex stays
        ' at -1, which makes BtnOK ask for a choice.
        CmbPrinter.SelectedItem = New System.Drawing.Printing.PrinterSettings().PrinterName
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        If CmbPrinter.SelectedIndex < 0 Then
            MsgBox("ກະລຸນາເລືອກ ເຄື່ອງພີມ ກ່ອນ!")
            Exit Sub
        End If
        ' The name is wrapped in double quotes so that a printer name containing spaces reaches
        ' lpoptions as one argument. UseShellExecute False starts the program directly rather than
        ' through the shell. WaitForExit holds the dialog until lpoptions finishes, and only then
        ' does it close.
        Dim p As Process = Process.Start(New ProcessStartInfo("lpoptions", "-d """ & CmbPrinter.Text & """") With {.UseShellExecute = False})
        p.WaitForExit()
        Me.Close()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
End Class
