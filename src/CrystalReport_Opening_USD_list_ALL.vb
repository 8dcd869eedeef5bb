Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System

''' <summary>Typed wrapper over one report layout, located through the resource names below.</summary>
Public Class CrystalReport_Opening_USD_list_ALL
    Inherits ReportClass
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Bare file name of the layout; the empty Set block takes the implicit value parameter and
    ''' ignores it, so the getter's literal never changes.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "CrystalReport_Opening_USD_list_ALL.rpt"
        End Get
        Set
        End Set
    End Property
    
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return true
        End Get
        Set
        End Set
    End Property
    
    Public Overrides Property FullResourceName() As String
        Get
            ' Its prefix has to equal the root namespace under which this .rpt is embedded,
            ' followed by a dot and the file name; this prefix is not the one used by most other
            ' wrappers, so check it before renaming anything.
            Return "APACCOUNT.CrystalReport_Opening_USD_list_ALL.rpt"
        End Get
        Set
        End Set
    End Property
    
End Class
