Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' Typed wrapper over one report layout; the layout itself is located through the resource name below.
''' </summary>
Public Class CrystalReport_water_volume
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "CrystalReport_water_volume.rpt"
        End Get
        Set(ByVal value As String)
            'Do nothing
        End Set
    End Property
End Class
