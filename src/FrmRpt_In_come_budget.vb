' Designer half of a partial Windows Form that holds ADODB recordsets, SQL text fields and date
' fields for code elsewhere in the class, and declares its status combo box, year text boxes,
' check box and two date pickers; Dispose frees the designer's component container before the base
' form.
Imports VB = Microsoft.VisualBasic
Imports ADODB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_In_come_budget
    Inherits System.Windows.Forms.Form

    Public RSC As New Recordset
    Dim itemfgacc As Boolean
    Dim rs As New ADODB.Recordset
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa, sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    ''' <summary>
    ''' Both Date fields hold Date.MinValue until something assigns them.
    ''' </summary>
    Dim MdStartDate, MdToDate As Date

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base form dispose even if the container throws.
        Try
            ' The container is Nothing when the designer created no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Cmb_Status As System.Windows.Forms.ComboBox
    Friend WithEvents txty0 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents txty4 As System.Windows.Forms.TextBox
    Friend WithEvents DD2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DD1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtyear As System.Windows.Forms.TextBox
End Class
