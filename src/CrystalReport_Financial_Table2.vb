Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' Typed wrapper over one report layout; the layout itself is located through the resource name below.
''' </summary>
Public Class CrystalReport_Financial_Table2
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "CrystalReport_Financial_Table2.rpt"
        End Get
        Set(ByVal value As String)
            'Do nothing
        End Set
    End Property
End Class
