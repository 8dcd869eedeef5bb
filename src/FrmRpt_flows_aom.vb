Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_flows_aom
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtT4 As System.Windows.Forms.TextBox
    Friend WithEvents txtT3 As System.Windows.Forms.TextBox
    Friend WithEvents txtT2 As System.Windows.Forms.TextBox
    Friend WithEvents txtT1 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' RSC is public and created with the form, so it starts as an empty, closed recordset that
    ''' outside code can reach.
    ''' </summary>
    Public RSC As New ADODB.Recordset()
    Dim itemfgacc As Boolean

    ''' <summary>
    ''' One recordset is shared by every method of the form. ADODB raises an error when Open is
    ''' called on a recordset that is already open, so each use must close it first.
    ''' </summary>
    Dim rs As New ADODB.Recordset()
    Dim Sql As String = ""
    ''' <summary>
    ''' SQLQUERY, sa and brimetro start as Nothing, unlike the strings set to an empty string. VB's
    ''' &amp; and = treat Nothing like an empty string, but calling a member such as Length on them
    ''' throws.
    ''' </summary>
    Dim SQLQUERY As String
    Dim sa As String
    Dim brimetro As String
    Dim SQL_Query_sub_Cus As String = "" ' Query for custumer sub id for custumer id 
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""

    ''' <summary>
    ''' Both dates hold Date.MinValue until they are assigned. A query built from them before that
    ''' gets a range starting at that minimum.
    ''' </summary>
    Dim MdStartDate As Date
    Dim MdToDate As Date

    ''' <summary>
    ''' InitializeComponent must run before any other code uses the controls below. Until it does
    ''' they are Nothing and no Handles clause is attached.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The disposing flag is False when called from the finalizer, where other managed
            ' objects must not be touched. The container is Nothing when the designer added no
            ' components, and AndAlso keeps that case from throwing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This runs in Finally so the base form still releases its window handle and child
            ' controls even if disposing the component container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
