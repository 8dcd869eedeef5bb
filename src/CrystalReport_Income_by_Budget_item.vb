''' <summary>
''' Typed wrapper of the report layout CrystalReport_Income_by_Budget_item.rpt.
''' </summary>
Public Class CrystalReport_Income_by_Budget_item
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Plain .rpt file name with no namespace; the setter has an empty body, so writes to this
    ''' property are accepted and then have no effect.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "CrystalReport_Income_by_Budget_item.rpt"
        End Get
        Set(ByVal value As String)
            'Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
            'Do nothing
        End Set
    End Property

    ''' <summary>
    ''' The embedded layout is looked up by this manifest name, namespace plus file name; renaming
    ''' either the .rpt or the project's root namespace means editing this string too.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "DRAVOTRA.CrystalReport_Income_by_Budget_item.rpt"
        End Get
        Set(ByVal value As String)
            'Do nothing
        End Set
    End Property
End Class
