''' <summary>
''' The report preview window: one report viewer filling the form. Callers set
''' ReportViewer.ReportSource and show the form.
''' </summary>
Public Class FrmPreview
    Inherits System.Windows.Forms.Form

    Friend WithEvents ReportViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer

    Public Sub New()
        Me.ReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.SuspendLayout()
        Me.ReportViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportViewer.Name = "ReportViewer"
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.ReportViewer)
        Me.Name = "FrmPreview"
        Me.Text = "Preview"
        Me.ResumeLayout(False)
    End Sub
End Class
