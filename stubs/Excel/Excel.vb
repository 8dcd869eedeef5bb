' Stand-in for Excel (Microsoft.Office.Interop.Excel), a host program that is not to be had here.
' A workbook keeps its cell values in memory; Worksheet.SaveAs writes them to that file as
' tab-separated text (UTF-8, rows 1 to the last used row in order, one line per row, columns 1 to
' the last used column, values in the invariant culture), so that an export can be read back.
Imports System.Globalization
Imports System.IO

Namespace Microsoft.Office.Interop.Excel

    Public Class ApplicationClass
        Public ReadOnly Property Workbooks As New Workbooks

        Public Sub Quit()
            ' Nothing keeps running once the workbooks are dropped.
        End Sub
    End Class

    Public Class Workbooks
        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            Return New Workbook
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly Sheet1 As New Worksheet

        ''' <summary>The new workbook's one sheet, by its name (case ignored).</summary>
        Public ReadOnly Property Sheets(ByVal Index As Object) As Worksheet
            Get
                Return If(String.Equals(Index, "Sheet1", StringComparison.OrdinalIgnoreCase), Sheet1, Nothing)
            End Get
        End Property

        Public Sub Close()
        End Sub
    End Class

    Public Class Worksheet
        Friend ReadOnly Values As New Dictionary(Of (Row As Integer, Col As Integer), Object)

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1)
            End Get
        End Property

        Public Sub SaveAs(ByVal Filename As String)
            Dim rows, cols As Integer
            For Each key In Values.Keys
                rows = Math.Max(rows, key.Row) : cols = Math.Max(cols, key.Col)
            Next
            Dim lines(rows - 1) As String
            For r As Integer = 1 To rows
                Dim line(cols - 1) As String
                For c As Integer = 1 To cols
                    line(c - 1) = Convert.ToString(New Range(Me, r, c).Value, CultureInfo.InvariantCulture)
                Next
                lines(r - 1) = String.Join(vbTab, line)
            Next
            File.WriteAllLines(Filename.Replace("\"c, Path.DirectorySeparatorChar), lines)
        End Sub
    End Class

    ''' <summary>A cell, or the block of cells that starts at it (Item counts from it, 1-based).</summary>
    Public Class Range
        Private ReadOnly sheet As Worksheet
        Private ReadOnly row, col As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal row As Integer, ByVal col As Integer)
            Me.sheet = sheet : Me.row = row : Me.col = col
        End Sub

        Default Public Property Item(ByVal RowIndex As Object, ByVal ColumnIndex As Object) As Object
            Get
                Return New Range(sheet, row + RowIndex - 1, col + ColumnIndex - 1)
            End Get
            Set(ByVal value As Object)
                Item(RowIndex, ColumnIndex).Value = value
            End Set
        End Property

        Public Property Value As Object
            Get
                Dim v As Object = Nothing
                sheet.Values.TryGetValue((row, col), v)
                Return v
            End Get
            Set(ByVal v As Object)
                sheet.Values((row, col)) = v
            End Set
        End Property
    End Class

End Namespace
