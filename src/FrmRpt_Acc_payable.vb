' Declares a Windows form's controls and its working state. The constructor builds the controls,
' Dispose releases the component container before the base form, and the fields hold ADODB
' recordsets, SQL text and a pair of dates.
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_Acc_payable
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form przesłania metodę dispose, aby wyczyścić listę składników.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if disposing the components
        ' throws.
        Try
            ' The container is released only on explicit disposal, and only when the designer
            ' created it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wymagane przez Projektanta formularzy systemu Windows
    Private components As System.ComponentModel.IContainer
    Friend WithEvents txtT4 As TextBox
    Friend WithEvents txtT3 As TextBox
    Friend WithEvents txtT2 As TextBox
    Friend WithEvents txtT1 As TextBox
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label13 As Label
    Friend WithEvents txtac_code_P As TextBox
    Friend WithEvents BtnAdd As Button
    Friend WithEvents txtac_code As TextBox
    Friend WithEvents BtnDel As Button

    ''' <summary>
    ''' Each form instance gets its own public recordset object, created with the form.
    ''' </summary>
    Public RSC As New Recordset

    Dim itemfgacc As Boolean
    Dim rs As Recordset = New Recordset
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa, sakhone As String
    Private SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    Dim MdStartDate, MdToDate As Date

End Class
