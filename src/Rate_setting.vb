''' <summary>
''' The exchange rates of the AP_Rate row in use (status = 1), which MDRateSetting.RateSetting
''' reads into the shared rate fields; they are read again after a save.
''' </summary>
Public Class Rate_setting
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    ' The AP_Rate columns edited here, each in a text box named "txt" & column.
    Private ReadOnly Cols() As String = {"THB_LAK", "USD_LAK", "EUR_LAK", "CNY_LAK", "VND_LAK", "SGD_LAK", "KRW_LAK", "CHF_LAK", "JPY_LAK", "EUR_THB", "USD_THB", "EUR_USD"}
    ''' <summary>
    ''' There is one box for each entry of Cols, in the same order. BtnSave_Click relies on index i
    ''' of Txt, Cols and the bound values all naming the same column, so the bound 11 must follow
    ''' the length of Cols.
    ''' </summary>
    Friend Txt(11) As System.Windows.Forms.TextBox

    Public Sub New()
        Me.SuspendLayout()
        For i As Integer = 0 To Cols.Length - 1
            ' The boxes sit in two columns of six rows: i \ 6 picks the column and i Mod 6 the
            ' row. For example, i = 7 (CHF_LAK) lands at x = 260, y = 49, with the label "CHF /
            ' LAK:" to the left of its box.
            Dim x As Integer = 10 + (i \ 6) * 250, y As Integer = 15 + (i Mod 6) * 34
            Me.Controls.Add(New System.Windows.Forms.Label With {.Text = Replace(Cols(i), "_", " / ") & ":", .Location = New System.Drawing.Point(x, y), .Size = New System.Drawing.Size(100, 28), .TextAlign = System.Drawing.ContentAlignment.MiddleRight})
            Txt(i) = New System.Windows.Forms.TextBox With {.Name = "txt" & Cols(i), .Location = New System.Drawing.Point(x + 105, y), .Size = New System.Drawing.Size(120, 28), .TextAlign = System.Windows.Forms.HorizontalAlignment.Right}
            Me.Controls.Add(Txt(i))
        Next
        Me.BtnSave = New System.Windows.Forms.Button With {.Text = "ບັນທຶກ", .Location = New System.Drawing.Point(260, 225), .Size = New System.Drawing.Size(110, 32)}
        Me.BtnClose = New System.Windows.Forms.Button With {.Text = "ປິດ", .Location = New System.Drawing.Point(380, 225), .Size = New System.Drawing.Size(110, 32)}
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.BtnSave, Me.BtnClose})
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(505, 270)
        Me.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "Rate_setting"
        Me.Text = "ຕັ້ງຄ່າ ອັດຕາແລກປ່ຽນ"
        Me.ResumeLayout(False)
    End Sub

    Private Sub Rate_setting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' No values follow the SQL, so no markers are bound. When no row has status 1, every box
        ' is left empty.
        Dim rs As ADODB.Recordset = MDConnection.Query("SELECT * FROM AP_Rate WHERE status = 1")
        For i As Integer = 0 To Cols.Length - 1
            Txt(i).Text = If(rs.RecordCount > 0, rs.Fields(Cols(i)).Value.ToString, "")
        Next
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim sets As String = ""
        For i As Integer = 0 To Cols.Length - 1
            ' Checking stops at the first box that is not a number, and that box gets the focus;
            ' nothing is saved until all twelve pass.
            If Not IsNumeric(Trim(Txt(i).Text)) Then
                MsgBox("ກະລຸນາໃສ່ ອັດຕາແລກປ່ຽນ " & Cols(i) & " ເປັນຕົວເລກ!")
                Txt(i).Focus()
                Exit Sub
            End If
            ' Builds "THB_LAK = ?, USD_LAK = ?, ..." in the order of Cols.
            sets &= If(i = 0, "", ", ") & Cols(i) & " = ?"
        Next
        ' The trimmed texts are bound in Txt order, which is the same order as the markers built
        ' above, and every row with status 1 takes them.
        MDConnection.Query("UPDATE AP_Rate SET " & sets & " WHERE status = 1", Array.ConvertAll(Txt, Function(t) Trim(t.Text)))
        ' This runs only after the update returns; an update that throws leaves the rates unread
        ' and the form open.
        MDRateSetting.RateSetting()
        MsgBox("ບັນທຶກສຳເລັດ")
        Me.Close()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
End Class
