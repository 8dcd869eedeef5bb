' Holds a Windows Forms form's control fields and per-instance state: two ADODB recordsets, SQL
' text strings and a start and end date. The constructor builds the controls through
' InitializeComponent, and Dispose frees the designer's component container before the base form.
Imports Microsoft.Win32
Imports ADODB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_BLS_liability
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents txtT4 As System.Windows.Forms.TextBox
    Friend WithEvents txtT3 As System.Windows.Forms.TextBox
    Friend WithEvents txtT2 As System.Windows.Forms.TextBox
    Friend WithEvents txtT1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents txtac_code_P As System.Windows.Forms.TextBox
    Friend WithEvents txtac_code As System.Windows.Forms.TextBox
    Friend WithEvents BtnDel As System.Windows.Forms.Button

    Public RSC As New ADODB.Recordset
    Dim itemfgacc As Boolean
    Dim rs As New ADODB.Recordset
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa As String
    Dim sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    Private MdStartDate As DateTime
    Private MdToDate As DateTime

    ''' <summary>
    ''' WithEvents controls stay Nothing, with no handlers attached, until InitializeComponent has
    ''' run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is Nothing when no designer component needed it; disposing is False on
            ' the finalizer path, where managed objects must be left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Inside Finally so the base form is disposed even if freeing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
