' Declares the designer-generated half of a Windows Form that holds date pickers, combo boxes,
' text boxes, check boxes and radio buttons grouped in panels, plus form-level state for the
' form's other partial code. That state is a public and a private ADO recordset, several SQL text
' buffers, a flag, a counter and a start/end date pair. The constructor calls InitializeComponent
' before anything else can use the controls. Dispose releases the component container and then the
' base form.
Imports DRAVOTRA.Class_Convert_Number
Imports CrystalDecisions.CrystalReports.Engine

Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_Barnce_10Col
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means any handler declared with Handles on one of these controls is attached when
    ''' the field is assigned and detached when it is reassigned or set to Nothing.
    ''' </summary>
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
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents OptMonth_to_month As System.Windows.Forms.RadioButton
    Friend WithEvents Hyy As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents M2 As System.Windows.Forms.ComboBox
    Friend WithEvents M1 As System.Windows.Forms.ComboBox
    Friend WithEvents L5 As System.Windows.Forms.TextBox
    Friend WithEvents Lb As System.Windows.Forms.TextBox
    Friend WithEvents txtP As System.Windows.Forms.TextBox
    Friend WithEvents txtCurr As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtopen_in As System.Windows.Forms.TextBox
    Friend WithEvents txtopen As System.Windows.Forms.TextBox
    Friend WithEvents txtCurren As System.Windows.Forms.TextBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents RDO_By_ac As System.Windows.Forms.RadioButton
    Friend WithEvents RDONormal As System.Windows.Forms.RadioButton
    Friend WithEvents RDO_For_Book As System.Windows.Forms.RadioButton
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Rdo_LAO_EN As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_EN As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_LAO As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' The New in the declaration creates the recordset when the form instance is built, before the
    ''' constructor body runs. Being Public, it can be read from outside the form.
    ''' </summary>
    Public RSC As New ADODB.Recordset
    Dim itemfgacc As Boolean
    Dim rs As New ADODB.Recordset
    ''' <summary>
    ''' Sql, SQL_Query_sub_Cus and Sql2 start as empty strings. SQLQUERY, sa and sakhone start as
    ''' Nothing until assigned.
    ''' </summary>
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa, sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    ''' <summary>
    ''' ch_cmb starts at zero for each new form instance.
    ''' </summary>
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""

    ''' <summary>
    ''' MdStartDate and MdToDate hold Date.MinValue until code assigns them, so reading them earlier
    ''' gives that default rather than an error.
    ''' </summary>
    Dim MdStartDate As Date
    Dim MdToDate As Date

    ''' <summary>
    ''' The implicit base constructor call and the field initializers above run first, then
    ''' InitializeComponent.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the container throws.
        Try
            ' Managed components are released only on an explicit Dispose (disposing is True) and
            ' only when the container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
