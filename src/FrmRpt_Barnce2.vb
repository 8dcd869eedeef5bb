' A designer-generated Windows Forms form that holds filter controls, ADO recordsets and query
' text as form-level state. The controls include combo boxes paired with ID text boxes, check
' boxes, date pickers and radio buttons. The control fields stay Nothing until something assigns
' them, so the constructor must run InitializeComponent before any of them is used. Dispose
' releases the component container before handing off to the base form's cleanup.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_Barnce2
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, any Handles clauses on them stay attached when
    ''' a field is given a new control.
    ''' </summary>
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents txtST_id As System.Windows.Forms.TextBox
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
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents DateTimePicker5 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker4 As System.Windows.Forms.DateTimePicker

    ''' <summary>
    ''' RSC is public and created with the form, so it starts as a closed recordset object rather
    ''' than Nothing.
    ''' </summary>
    Public RSC As ADODB.Recordset = New ADODB.Recordset
    Dim itemfgacc As Boolean
    Dim rs As ADODB.Recordset = New ADODB.Recordset
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa As String
    Dim sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    ''' <summary>
    ''' ch_cmb starts at 0 for every new form instance.
    ''' </summary>
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    ''' <summary>
    ''' Both dates hold Date.MinValue until they are assigned.
    ''' </summary>
    Dim MdStartDate As Date
    Dim MdToDate As Date

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only when disposing is True, meaning Dispose was
            ' called directly rather than from the finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this call sits in Finally, the base form is still disposed even if
            ' components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
