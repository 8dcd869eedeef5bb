' Stand-in for the Crystal Reports viewer control (CrystalDecisions.Windows.Forms.CrystalReportViewer).
' It draws no pages: it shows the report's name and its text objects (also in its Text, one
' "name: text" line each after the name) above a grid of the report's rows.
Imports CrystalDecisions.CrystalReports.Engine

Namespace CrystalDecisions.Windows.Forms
    Public Class CrystalReportViewer
        Inherits UserControl

        Private ReadOnly header As New TextBox With {.Dock = DockStyle.Top, .Height = 120, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
        Public ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}
        Private source As Object

        Public Sub New()
            Controls.Add(Grid)
            Controls.Add(header)
        End Sub

        Public Property DisplayGroupTree As Boolean

        Public Property ReportSource As Object
            Get
                Return source
            End Get
            Set(ByVal value As Object)
                source = value
                Dim report As ReportDocument = TryCast(value, ReportDocument)
                Dim lines As New List(Of String)
                If report IsNot Nothing Then
                    lines.Add(report.GetType().Name)
                    For Each t As TextObject In report.ReportDefinition.ReportObjects
                        lines.Add(t.Name & ": " & t.Text)
                    Next
                    Grid.DataSource = report.Rows
                Else
                    Grid.DataSource = Nothing
                End If
                Text = String.Join(vbCrLf, lines)
                header.Text = Text
            End Set
        End Property

        Public Sub Zoom(ByVal percent As Integer)
            ' Rows are shown in a grid; there are no pages to scale.
        End Sub

        Public Sub PrintReport()
            ' No printer: a printed report goes nowhere.
        End Sub
    End Class
End Namespace
