' Lets a user move Opening records tied to their sale id from one office id to another. On load,
' the current office from AllUser.Com_pany fills the first combo, and the offices reachable from
' the user's Off_Id fill the second. Choosing an entry in either combo copies its office id into
' the matching text box. The new id can also be typed, and it is checked against AP_Office on
' Enter and when the box loses focus. The update button then rewrites com_id from the old id to
' the new one, so both id boxes must be filled first.
Imports ADODB
Public Class Frm_Chang_Com_Open
    Dim rs As New Recordset
    Private Sub Frm_Chang_Com_Open_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtac_code.Text = [AllUser].AccCD
        txtac_nm.Text = [AllUser].Accnm

        txtcertify.Text = [AllUser].SaleID
        Dim At As String
        Dim rs As Recordset
        ' Office_code is stored on the shared AllUser and appended after "where 1=1" in the second
        ' query below, so each branch starts it with "and".
        If [AllUser].Off_Id = "00" Then
            AllUser.Office_code = "  and  len(AP_Office.off_id)=6 or  len(AP_Office.off_id)=8  or len(AP_Office.off_id)=10 and  AP_Office.off_id <>'" & [AllUser].Off_Id & "'  "
        Else
            ' Both branches keep offices whose first Len(Off_Id) characters equal Off_Id, because
            ' the >= and <= bounds are the same value. The second branch also drops ids of 4 or
            ' fewer characters, so Off_Id "1234" keeps "123401" but not "1234".
            If Len([AllUser].Off_Id) = 6 Or Len([AllUser].Off_Id) = 8 Or Len([AllUser].Off_Id) = 10 Then
                AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len([AllUser].Off_Id) & "')>='" & [AllUser].Off_Id & "' and  left(AP_Office.off_id,'" & Len([AllUser].Off_Id) & "')<='" & [AllUser].Off_Id & "'       "
            Else
                AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len([AllUser].Off_Id) & "')>='" & [AllUser].Off_Id & "' and  left(AP_Office.off_id,'" & Len([AllUser].Off_Id) & "')<='" & [AllUser].Off_Id & "'    and  len(AP_Office.off_id)>4       "
            End If
        End If

        rs = New ADODB.Recordset
        At = "select off_id,off_nm from AP_Office  where 1=1 and  off_id='" & Trim([AllUser].Com_pany) & "'      order by off_id "
        MDConnection.LoadRs(At, rs)
        If rs.RecordCount > 0 Then
            Me.Cmb_Component.Items.Clear()
            While Not rs.EOF
                ' Each item pads the id to 11 characters, then adds a space and the name. For
                ' example, "123456" gets 5 spaces, so the name starts at column 13. The selection
                ' handlers rely on this layout to read the id back with Left(pp, 11).
                Cmb_Component.Items.Add(Trim(rs.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(rs.Fields("off_id").Value.ToString))) & " " & Trim(rs.Fields("off_nm").Value.ToString))
                rs.MoveNext()
            End While
            ' Setting SelectedIndex raises SelectedIndexChanged, which fills txt_Component_id with
            ' this office's id.
            Cmb_Component.SelectedIndex = 0
        End If

        At = "select off_id,off_nm from AP_Office  where 1=1  " & AllUser.Office_code & "      order by off_id "
        MDConnection.LoadRs(At, rs)
        If rs.RecordCount > 0 Then
            Me.Cmb_Component_New.Items.Clear()
            While Not rs.EOF
                Cmb_Component_New.Items.Add(Trim(rs.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(rs.Fields("off_id").Value.ToString))) & " " & Trim(rs.Fields("off_nm").Value.ToString))
                rs.MoveNext()
            End While
            ' As above, this fills txt_Component_id_New through the combo's SelectedIndexChanged
            ' handler.
            Cmb_Component_New.SelectedIndex = 0
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim At As String
        ' Only Opening rows whose com_id is the old id and whose Bill_Auto is the shown sale id
        ' change. Single quotes are doubled so typed values stay inside the string literals.
        At = " update Opening set  com_id =N'" & Replace(Trim(txt_Component_id_New.Text), "'", "''") & "'  where com_id=N'" & Replace(Trim(txt_Component_id.Text), "'", "''") & "'  and  Bill_Auto = N'" & Replace(Trim(txtcertify.Text), "'", "''") & "' "

        MDConnection.Conn.Execute(At)
        ' The message is shown whenever Execute returns, even when no row matched.
        MsgBox("ປ່ຽນລະຫັດສຳເລັດ")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Cmb_Component_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_Component.SelectedIndexChanged
        Dim pp As String = Trim(Cmb_Component.Text)
        Dim ss As String
        ' The first 11 characters hold the padded id, and Trim drops the padding, leaving the
        ' office id.
        ss = "Select * From AP_Office Where off_id=N'" & Replace(Trim(Strings.Left(pp, 11)), "'", "''") & "'   "
        ' The lookup goes into the shared AllUser.RSC recordset rather than a local one.
        MDConnection.LoadRs(ss, AllUser.RSC)
        If AllUser.RSC.RecordCount > 0 Then
            ' If no office has this id, the id box keeps its previous value.
            txt_Component_id.Text = Trim(AllUser.RSC.Fields("off_id").Value)
        End If
    End Sub

    Private Sub Cmb_Component_New_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_Component_New.SelectedIndexChanged
        Dim pp As String = Trim(Cmb_Component_New.Text)
        Dim ss As String
        ' This works like the Cmb_Component handler but fills the new id box.
        ss = "Select * From AP_Office Where off_id=N'" & Replace(Trim(Strings.Left(pp, 11)), "'", "''") & "'   "
        MDConnection.LoadRs(ss, AllUser.RSC)
        If AllUser.RSC.RecordCount > 0 Then
            txt_Component_id_New.Text = Trim(AllUser.RSC.Fields("off_id").Value)
        End If
    End Sub

    Private Sub txt_Component_id_New_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Component_id_New.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            Dim rs As New Recordset
            Dim At As String
            ' Only ids longer than 5 characters match. On a match, the combo text is rewritten in
            ' the list's padded layout; otherwise focus stays on the box.
            At = "SELECT *  FROM AP_Office WHERE off_id='" & Replace(Trim(txt_Component_id_New.Text), "'", "''") & "'  and  len(AP_Office.off_id)>5 "
            MDConnection.LoadRs(At, rs)
            If rs.RecordCount > 0 Then
                Cmb_Component_New.Text = Trim(rs.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(rs.Fields("off_id").Value.ToString))) & " " & Trim(rs.Fields("off_nm").Value.ToString)
            Else
                txt_Component_id_New.Focus()
            End If
        End If
    End Sub

    Private Sub txt_Component_id_New_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Component_id_New.LostFocus
        ' An id shorter than 6 characters is rejected before any query, in line with the len>5
        ' filter below. Focus is sent back so the user must correct it before moving on.
        If Len(txt_Component_id_New.Text) < 6 Then
            MsgBox("Invalid office ID")
            txt_Component_id_New.Focus()
            Exit Sub
        End If

        Dim A As New Recordset
        MDConnection.LoadRs("SELECT *  FROM AP_Office WHERE off_id='" & Replace(Trim(txt_Component_id_New.Text), "'", "''") & "'  and  len(AP_Office.off_id)>5 ", A)
        If A.RecordCount > 0 Then
            Cmb_Component_New.Text = Trim(A.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(A.Fields("off_id").Value.ToString))) & " " & Trim(A.Fields("off_nm").Value.ToString)
        Else
            MsgBox("Invalid office ID")
            txt_Component_id_New.Focus()
        End If
    End Sub

    Private Sub txt_Component_id_New_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Component_id_New.TextChanged

    End Sub
End Class
