' Designer-side part of a Windows Forms report form. It declares the filter controls (a status
' combo box, year text boxes, a check box and two date pickers) and keeps ADODB recordsets, SQL
' strings and a start/end date as form-level state. It builds the controls on construction and
' frees designer components on dispose.
Imports ADODB

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_In_come_Core_Out
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Cmb_Status As System.Windows.Forms.ComboBox
    Friend WithEvents txty0 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents txty4 As System.Windows.Forms.TextBox
    Friend WithEvents txtyear As System.Windows.Forms.TextBox
    Friend WithEvents DD2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DD1 As System.Windows.Forms.DateTimePicker

    ''' <summary>
    ''' Public and created along with the form, so outside code can reach this recordset through the
    ''' form instance.
    ''' </summary>
    Public RSC As New Recordset
    Dim itemfgacc As Boolean
    Dim rs As New Recordset
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa As String
    Dim sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    Dim MdStartDate As Date
    Dim MdToDate As Date

    ''' <summary>
    ''' The controls are created in InitializeComponent, so they only exist after it has run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even when disposing the component
        ' container throws.
        Try
            ' The check is needed because components stays Nothing if the form never gets a
            ' designer component that needs a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
