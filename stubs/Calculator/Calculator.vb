' Stand-in for the system calculator (calc.exe) that the main window's calculator item starts:
' a small window that works out the arithmetic typed into it (+ - * / and brackets).
Public Class Calculator
    Inherits Form

    Private ReadOnly Entry As New TextBox With {.Dock = DockStyle.Top}
    Private ReadOnly Result As New Label With {.Dock = DockStyle.Fill, .TextAlign = Drawing.ContentAlignment.MiddleRight}

    Public Sub New()
        Text = "Calculator"
        ClientSize = New Drawing.Size(260, 70)
        Controls.Add(Result)
        Controls.Add(Entry)
        AddHandler Entry.TextChanged, Sub() Result.Text = Compute(Entry.Text)
    End Sub

    ''' <summary>The value of the expression, or "" while it is not a whole one.</summary>
    Public Shared Function Compute(ByVal expression As String) As String
        Try
            Return Convert.ToString(New Data.DataTable().Compute(expression, ""), Globalization.CultureInfo.InvariantCulture)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Shared Sub Main()
        Application.Run(New Calculator())
    End Sub
End Class
