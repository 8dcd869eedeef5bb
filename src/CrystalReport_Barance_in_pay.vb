''' <summary>
''' Overrides the name properties of the base report class with constants so it locates one embedded
''' layout by its full manifest name; writes to those properties have no effect.
''' </summary>
Public Class CrystalReport_Barance_in_pay
   Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

   Public Sub New()
      MyBase.New()
   End Sub

   Public Overrides Property ResourceName() As String
      Get
         Return "CrystalReport_Barance_in_pay.rpt"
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
         ' Prefix plus file name must equal the compiled resource.
         Return "DRAVOTRA.CrystalReport_Barance_in_pay.rpt"
      End Get
      Set(ByVal value As String)
         ' Do nothing
      End Set
   End Property
End Class
