' Stand-in for the Crystal Reports engine (CrystalDecisions.CrystalReports.Engine), a renderer that is not
' to be had here. No .rpt is read or drawn: a report keeps the rows given to SetDataSource and the text
' objects the code sets, so that CrystalReportViewer can show them.
Imports System.ComponentModel
Imports System.Data

Namespace CrystalDecisions.CrystalReports.Engine

    Public Class ReportDocument
        Inherits Component

        Public ReadOnly Property ReportDefinition As New ReportDefinition
        Public ReadOnly Property Subreports As New ReportItems(Of ReportDocument)(Function(name) New ReportDocument)
        ''' <summary>The rows of the data source, as they were when SetDataSource was called.</summary>
        Public ReadOnly Property Rows As New DataTable

        ''' <summary>Takes a recordset, read late-bound.</summary>
        Public Sub SetDataSource(ByVal rs As Object)
            _Rows = New DataTable
            For i As Integer = 0 To rs.Fields.Count - 1
                Dim name As String = rs.Fields.Item(i).Name, unique As String = name, n As Integer = 1
                Do While _Rows.Columns.Contains(unique)
                    n += 1 : unique = name & "_" & n
                Loop
                _Rows.Columns.Add(unique, GetType(Object))
            Next
            If rs.RecordCount = 0 Then Return
            rs.MoveFirst()
            Do Until rs.EOF
                Dim row As DataRow = _Rows.NewRow
                For i As Integer = 0 To _Rows.Columns.Count - 1
                    row(i) = If(rs.Fields.Item(i).Value, DBNull.Value)
                Next
                _Rows.Rows.Add(row)
                rs.MoveNext()
            Loop
            rs.MoveFirst()
        End Sub

        Public Sub Refresh()
            ' The data was taken by SetDataSource; there is no layout to run again.
        End Sub

        Public Sub PrintToPrinter(ByVal nCopies As Integer, ByVal collated As Boolean, ByVal startPageN As Integer, ByVal endPageN As Integer)
            ' No printer: a printed report goes nowhere.
        End Sub
    End Class

    ''' <summary>Base of the typed report classes, which name the embedded .rpt they were made from.</summary>
    Public Class ReportClass
        Inherits ReportDocument

        Public Overridable Property ResourceName As String
        Public Overridable Property NewGenerator As Boolean
        Public Overridable Property FullResourceName As String
    End Class

    Public Class ReportDefinition
        Public ReadOnly Property Sections As New ReportItems(Of Section)(Function(name) New Section)
        Public ReadOnly Property ReportObjects As New ReportItems(Of TextObject)(Function(name) New TextObject With {.Name = name})
    End Class

    Public Class Section
    End Class

    Public Class TextObject
        Public Property Name As String
        Public Property Text As String = ""
    End Class

    ''' <summary>
    ''' Parts of a report found by name or by position. With no .rpt to list them, a part that is asked
    ''' for and not there yet is made then.
    ''' </summary>
    Public Class ReportItems(Of T)
        Implements IEnumerable(Of T)

        Private ReadOnly make As Func(Of String, T)
        Private ReadOnly names As New List(Of String)
        Private ReadOnly items As New List(Of T)

        Friend Sub New(ByVal make As Func(Of String, T))
            Me.make = make
        End Sub

        Default Public ReadOnly Property Item(ByVal key As Object) As T
            Get
                If TypeOf key Is String Then
                    Dim i As Integer = names.FindIndex(Function(n) String.Equals(n, key, StringComparison.OrdinalIgnoreCase))
                    If i >= 0 Then Return items(i)
                    names.Add(key) : items.Add(make(key))
                    Return items(items.Count - 1)
                End If
                Do While items.Count <= key
                    names.Add(Nothing) : items.Add(make(Nothing))
                Loop
                Return items(key)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

End Namespace
