' Declares a Windows Forms window and its controls: buttons, four txtSig text boxes and other text
' fields, an ActiveX flex grid, date pickers, radio buttons, a check box and combo boxes.
' Alongside the controls it keeps form-level state: ADODB recordsets, SQL text fields and a pair
' of dates. The constructor builds the controls through InitializeComponent. Dispose releases the
' designer's component container before handing off to the base form.
Imports ADODB
Imports System.Data.OleDb
Imports System.Globalization.CultureInfo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_Barnce_Yearly
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls. They stay Nothing until
    ''' InitializeComponent assigns them, so no handler or method may touch them before the
    ''' constructor has run.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtSig4 As System.Windows.Forms.TextBox
    Friend WithEvents txtSig3 As System.Windows.Forms.TextBox
    Friend WithEvents txtSig2 As System.Windows.Forms.TextBox
    Friend WithEvents txtSig1 As System.Windows.Forms.TextBox
    Friend WithEvents txtNo_id As System.Windows.Forms.TextBox
    Friend WithEvents txtheader1 As System.Windows.Forms.TextBox
    Friend WithEvents txtplace As System.Windows.Forms.TextBox
    ''' <summary>
    ''' FG1 is an ActiveX grid hosted through a COM interop wrapper, so it depends on that control
    ''' being registered on the machine, unlike the native WinForms controls around it.
    ''' </summary>
    Friend WithEvents FG1 As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Cmb_donner As System.Windows.Forms.ComboBox
    Friend WithEvents txtdonner_ID As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Rdo_USD As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_kip As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents dpFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Rdo_barance_after As System.Windows.Forms.RadioButton
    Friend WithEvents chk_121_129 As System.Windows.Forms.CheckBox
    Friend WithEvents Rdo_barance_Befor As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_barance_in_pay_after As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_barance_in_pay_Befor As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_barance_income As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_barance_Fro_code_book As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_barance_Group As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_barance_normal As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents DT_Yearly As System.Windows.Forms.DateTimePicker
    Friend WithEvents Rdo_barance_Edit As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents rdo_By_Cus As System.Windows.Forms.RadioButton
    Friend WithEvents rdo_All_Cus As System.Windows.Forms.RadioButton
    Friend WithEvents Panel4 As System.Windows.Forms.Panel

    ''' <summary>
    ''' RSC is Public and created with New when the form is built, so outside code can read it as
    ''' soon as the form object exists, even before any query has filled it.
    ''' </summary>
    Public RSC As New Recordset
    Dim itemfgacc As Boolean
    Dim rs As New Recordset
    ''' <summary>
    ''' Starting Sql at an empty string rather than Nothing lets later concatenation or length
    ''' checks run without a null test.
    ''' </summary>
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa As String
    Dim sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0
    Private Sql2 As String = ""
    ''' <summary>
    ''' An unassigned Date holds Date.MinValue, 1 January of year 1, so these two stay at that value
    ''' until code sets them.
    ''' </summary>
    Dim MdStartDate As Date
    Dim MdToDate As Date

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form still releases its window handle even if
        ' disposing the container throws.
        Try
            ' components is Nothing when the designer added no container items, and disposing is
            ' False on the finalizer path, where managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
