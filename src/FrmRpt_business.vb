' Holds the designer-declared half of a Windows Forms report form: the filter controls it shows
' (combo boxes, text boxes, date pickers, check boxes and radio buttons) and the state shared by
' the form's other code. That state is ADODB recordsets, SQL query strings and a start/end date
' pair. Dispose releases the designer's component container before handing off to the base form.
' The constructor builds the controls, so they exist before any other code uses them.
#Region "Imports"
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_business
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Form's Dispose run even if disposing the component container
        ' throws.
        Try
            ' The container is only released on explicit disposal (disposing True), not on the
            ' finalizer path. The Nothing check covers a form whose designer added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets the form's Handles clauses bind to these controls. Friend lets other code in
    ''' the same assembly read the selected filter values.
    ''' </summary>
    Friend WithEvents txtST_nm As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents txtHouang_id As System.Windows.Forms.TextBox
    Friend WithEvents Cmb_Depart As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb_Depart_sub As System.Windows.Forms.ComboBox
    Friend WithEvents txtdepart_ID As System.Windows.Forms.TextBox
    Friend WithEvents txt_Depart_sub_id As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents chk_department As System.Windows.Forms.CheckBox
    Friend WithEvents cmb_Houang As System.Windows.Forms.ComboBox
    Friend WithEvents DT_year2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DT_year1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Cmb_donner As System.Windows.Forms.ComboBox
    Friend WithEvents txtdonner_ID As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Rdo_USD As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_kip As System.Windows.Forms.RadioButton
    Friend WithEvents DT6month2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DT_date2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DT_date1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnEdit As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents txtSF_id As System.Windows.Forms.TextBox
    Friend WithEvents BtnSearch As System.Windows.Forms.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Despite the chk prefix, these are RadioButtons, so checking one clears the other within the
    ''' same container rather than acting as independent flags.
    ''' </summary>
    Friend WithEvents chk_USD As System.Windows.Forms.RadioButton
    Friend WithEvents chk_kip As System.Windows.Forms.RadioButton
    Friend WithEvents cmb_chek As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_list As System.Windows.Forms.ComboBox
    Friend WithEvents L5 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Lb As System.Windows.Forms.TextBox
    Friend WithEvents M2 As System.Windows.Forms.ComboBox
    Friend WithEvents M1 As System.Windows.Forms.ComboBox
    Friend WithEvents Hyy As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents OptMonth_to_month As System.Windows.Forms.RadioButton
    Friend WithEvents txtP As System.Windows.Forms.TextBox
    Friend WithEvents txtCurr As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Status As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Created together with each form instance. Public, so code outside the form can read the
    ''' recordset this form fills.
    ''' </summary>
    Public RSC As New ADODB.Recordset
    Dim itemfgacc As Boolean
    Dim rs As New ADODB.Recordset
    ''' <summary>
    ''' Sql starts as an empty string but SQLQUERY starts as Nothing. String concatenation with
    ''' &amp; treats Nothing as empty, but calling a method on SQLQUERY before assignment would
    ''' throw.
    ''' </summary>
    Dim Sql As String = "", SQLQUERY As String
    ''' <summary>
    ''' In VB.NET the As String applies to both names, so sa and sakhone are both Strings, and both
    ''' start as Nothing.
    ''' </summary>
    Dim sa, sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""

    ''' <summary>
    ''' Both dates hold Date.MinValue until code assigns them, so a range read before assignment
    ''' starts at 1/1/0001.
    ''' </summary>
    Dim MdStartDate, MdToDate As Date

    ''' <summary>
    ''' InitializeComponent must run first. Assigning the WithEvents fields there attaches the
    ''' Handles handlers and makes the controls non-Nothing for later code.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
