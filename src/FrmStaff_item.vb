''' <summary>
''' Lets the user pick a staff member from a grid filled from AP_Staffs and hands the choice back
''' through AllUser.StaffID and AllUser.StaffNm. Load fills the full list, sets captions by language
''' and clears both shared fields. A key press in either text box refills the grid with exact
''' matches on ID or name. Clicking a row records it, and a double-click records it and closes.
''' </summary>
Public Class FrmStaff_item
    Public RSC As New ADODB.Recordset
    Dim itemfgacc As Boolean
    Dim rs As New ADODB.Recordset, Sql As String
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub FrmStaff_item_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadData()
        If AllUser.MDLanguage = 0 Then
            LngLao()
        Else
            Lngs()
        End If
      
        ' These are cleared after loading, so a caller that reads them once the form closes gets
        ' empty values unless a row was clicked.
        AllUser.StaffID = ""
        AllUser.StaffNm = ""
    End Sub
    Sub Lngs()
        Label1.Text = "Staff ID:"
        Label2.Text = "Staff name:"
        Fg.FormatString = "NO|<Staff ID|<Staff name"
    End Sub
    Sub LngLao()
        Label1.Text = "ລະຫັດ ພ/ງ:"
        Label2.Text = "ຊື່ພະນັກງານ:"
        Fg.FormatString = "ລ/ດ|<ລະຫັດພະນັກງານ|<ຊື່ພະນັກງານ"

    End Sub
    Private Sub LoadData()
        ' Setting Rows to 1 keeps only the header row and drops earlier results before the grid is
        ' refilled.
        Fg.Rows = 1
        With rs
            LoadRs("select *  from AP_Staffs WHERE Stff_Id<>'' " & Sql & " order by Stff_Id", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' AbsolutePosition is the record's 1-based place in the recordset, so column 0
                    ' numbers rows 1, 2, 3. Chr(9) separates the three grid columns.
                    Fg.AddItem(CType(.AbsolutePosition, String) + Chr(9) + .Fields("Stff_Id").Value.ToString + Chr(9) + .Fields("Stff_nmL").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub
    Private Sub txtStaffID_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStaffID.KeyPress
        Fg.Rows = 1
        With rs
            ' KeyPress fires before the typed character reaches the box, so the match uses the
            ' text as it stood before this key. Doubling quotes keeps an apostrophe inside the SQL
            ' literal.
            LoadRs("select *  from AP_Staffs WHERE Stff_Id='" & Replace(txtStaffID.Text, "'", "''") & "'", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    Fg.AddItem(CType(.AbsolutePosition, String) + Chr(9) + .Fields("Stff_Id").Value.ToString + Chr(9) + .Fields("Stff_nmL").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub

    Private Sub txtStaffNm_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStaffNm.KeyPress
        Fg.Rows = 1
        With rs
            LoadRs("select *  from AP_Staffs WHERE Stff_nmL='" & Replace(txtStaffNm.Text, "'", "''") & "'", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    Fg.AddItem(CType(.AbsolutePosition, String) + Chr(9) + .Fields("Stff_Id").Value.ToString + Chr(9) + .Fields("Stff_nmL").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub

    Private Sub Fg_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg.DblClick
        ' Column 1 holds the ID and column 2 the name. Column 0 is only the row number.
        AllUser.StaffID = Fg.TextMatrix(Fg.Row, 1)
        AllUser.StaffNm = Fg.TextMatrix(Fg.Row, 2)
        Me.Close()
   
    End Sub

    Private Sub Fg_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles Fg.MouseUpEvent
        ' A single click records the row without closing, so leaving by Button1 still returns that
        ' choice.
        AllUser.StaffID = Fg.TextMatrix(Fg.Row, 1)
        AllUser.StaffNm = Fg.TextMatrix(Fg.Row, 2)
    End Sub

    Private Sub Fg_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg.SelChange

    End Sub

    Private Sub txtStaffID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStaffID.TextChanged

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        AllUser.Staff_Add_New = 1
        FrmStaff.ShowDialog()
    End Sub
End Class
