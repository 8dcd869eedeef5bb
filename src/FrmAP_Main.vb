<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmAP_Main
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ໃບດນດຽງປະຈຳວນToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ໃບດນດຽງປະຈຳf6ຫອງToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ໃບດນດຽງປະຈຳປToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ລບຂມນທງໝດToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator66 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator67 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator68 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator72 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator45 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ໃບດນດຽງປະຈຳເດອນ10ຫອງToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem24 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator73 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ຂມນການໃຊງານLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ແຈງການToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator74 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ປບປງລະບບToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator75 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' editProj is Public, so code outside this form can set it. It holds False until something
    ''' assigns True.
    ''' </summary>
    Public editProj As Boolean
    ''' <summary>
    ''' Sql and Fn are both String, because one As clause at the end covers every name listed before
    ''' it. Both start as Nothing, so calling an instance member such as Trim on either before its
    ''' first assignment throws a NullReferenceException.
    ''' </summary>
    Dim Sql, Fn As String
    'Paths
    Dim StrFIlePath, StrFilename As String

    ''' <summary>
    ''' Shows the picture whose path the TblImage row '00001' holds, as the picture menu item
    ''' stores it. Without a path in that row the window keeps its plain background.
    ''' </summary>
    Private Sub LoadBackground()
        Dim rs As New ADODB.Recordset
        MDConnection.LoadRs("select * from TblImage where BackID='00001' and FileAddress<>''", rs)
        Do While rs.EOF = False
            Me.BackgroundImage = Image.FromFile(rs.Fields("FileAddress").Value.ToString())
            Me.BackgroundImageLayout = ImageLayout.Stretch
            rs.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Signed in again to change the user (FrmLogin), the open window takes the new user as at
    ''' its start: status bar, admin items and the menus the user may not use.
    ''' </summary>
    Friend Sub ShowUser()
        FrmAP_Main_Load(Me, EventArgs.Empty)
    End Sub
End Class
