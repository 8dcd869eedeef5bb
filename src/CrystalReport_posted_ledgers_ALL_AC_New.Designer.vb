<Global.System.Drawing.ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedCrystalReport_posted_ledgers_ALL_AC_New
   Inherits System.ComponentModel.Component
   Implements CrystalDecisions.ReportSource.ICachedReport

#Region " CachedCrystalReport_posted_ledgers_ALL_AC_New() "
   Public Sub New()
   End Sub
#End Region

#Region " IsCacheable "
   Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
      Get
         Return True
      End Get
      Set(ByVal Value As Boolean)
      End Set
   End Property
#End Region

#Region " ShareDBLogonInfo "
   Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
      Get
         Return False
      End Get
      Set(ByVal Value As Boolean)
      End Set
   End Property
#End Region

#Region " CacheTimeOut "
   Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
      Get
         Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
      End Get
      Set(ByVal Value As TimeSpan)
      End Set
   End Property
#End Region

#Region " CreateReport "
   Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport

      Dim _report As CrystalReport_posted_ledgers_ALL_AC_New
      _report = New CrystalReport_posted_ledgers_ALL_AC_New
      _report.Site = Site

      Return _report
   End Function
#End Region

#Region " getCustomizedCacheKey implementation "
   Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
      Dim key As String = Nothing
      Return key
   End Function
#End Region

End Class

Public Class CrystalReport_posted_ledgers_ALL_AC_New_E
   Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

   Public Sub New()
      MyBase.New()
   End Sub

   Public Overrides Property ResourceName() As String
      Get
         Return "CrystalReport_posted_ledgers_ALL_AC_New_E.rpt"
      End Get
      Set(ByVal value As String)
         ' Do nothing
      End Set
   End Property

   Public Overrides Property NewGenerator() As Boolean
      Get
         Return True
      End Get
      Set(ByVal value As Boolean)
         ' Do nothing
      End Set
   End Property

   Public Overrides Property FullResourceName() As String
      Get
         Return "DRAVOTRA.CrystalReport_posted_ledgers_ALL_AC_New_E.rpt"
      End Get
      Set(ByVal value As String)
         ' Do nothing
      End Set
   End Property

   <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property [Section1]() As CrystalDecisions.CrystalReports.Engine.Section
      Get
         Return Me.ReportDefinition.Sections(0)
      End Get
   End Property

   <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property [Section2]() As CrystalDecisions.CrystalReports.Engine.Section
      Get
         Return Me.ReportDefinition.Sections(1)
      End Get
   End Property

   <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property [GroupHeaderSection1]() As CrystalDecisions.CrystalReports.Engine.Section
      Get
         Return Me.ReportDefinition.Sections(2)
      End Get
   End Property

   <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property [Section3]() As CrystalDecisions.CrystalReports.Engine.Section
      Get
         Return Me.ReportDefinition.Sections(3)
      End Get
   End Property

   <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property [GroupFooterSection1]() As CrystalDecisions.CrystalReports.Engine.Section
      Get
         Return Me.ReportDefinition.Sections(4)
      End Get
   End Property

   <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property [Section4]() As CrystalDecisions.CrystalReports.Engine.Section
      Get
         Return Me.ReportDefinition.Sections(5)
      End Get
   End Property

   <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public ReadOnly Property [Section5]() As CrystalDecisions.CrystalReports.Engine.Section
      Get
         Return Me.ReportDefinition.Sections(6)
      End Get
   End Property

End Class

<Global.System.Drawing.ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedCrystalReport_posted_ledgers_ALL_AC_New_E
   Inherits System.ComponentModel.Component
   Implements CrystalDecisions.ReportSource.ICachedReport

#Region " CachedCrystalReport_posted_ledgers_ALL_AC_New_E() "
   Public Sub New()
   End Sub
#End Region

#Region " IsCacheable "
   Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
      Get
         Return True
      End Get
      Set(ByVal Value As Boolean)
      End Set
   End Property
#End Region

#Region " ShareDBLogonInfo "
   Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
      Get
         Return False
      End Get
      Set(ByVal Value As Boolean)
      End Set
   End Property
#End Region

#Region " CacheTimeOut "
   Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
      Get
         Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
      End Get
      Set(ByVal Value As TimeSpan)
      End Set
   End Property
#End Region

#Region " CreateReport "
   Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport

      Dim _report As CrystalReport_posted_ledgers_ALL_AC_New_E
      _report = New CrystalReport_posted_ledgers_ALL_AC_New_E
      _report.Site = Site

      Return _report
   End Function
#End Region

#Region " getCustomizedCacheKey implementation "
   Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
      Dim key As String = Nothing
      Return key
   End Function
#End Region

End Class
