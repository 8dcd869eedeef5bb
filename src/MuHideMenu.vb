''' <summary>
''' Hides the main window's menu items the signed-in user may not use.
''' </summary>
Module MuHideMenu
    ' The items hidden for the user signed in before, shown again at the next sign-in.
    Private Hidden As New List(Of ToolStripItem)

    ''' <summary>
    ''' Each Ap_Section_Item row of the user with Ints = 0 names one menu item of FrmAP_Main
    ''' (Menu_Nm is the item's Name), which is hidden. User "a" keeps every item, as
    ''' FrmAP_Main.load_hiden_Bt does. The items hidden for the previous user come back first;
    ''' those the designer hides stay hidden.
    ''' </summary>
    Sub HideMenu()
        For Each item As ToolStripItem In Hidden
            item.Visible = True
        Next
        Hidden.Clear()
        If AllUser.MUserID = "a" Then Exit Sub
        Dim rs As ADODB.Recordset = MDConnection.Query("select Menu_Nm from Ap_Section_Item where Ints = 0 and Usr_Id = ?", AllUser.MUserID)
        Do While Not rs.EOF
            HideItem(FrmAP_Main.MenuStrip1.Items, rs.Fields("Menu_Nm").Value.ToString)
            HideItem(FrmAP_Main.MenuStrip2.Items, rs.Fields("Menu_Nm").Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    ' Searches the items and their drop-downs by name.
    Private Sub HideItem(ByVal items As ToolStripItemCollection, ByVal name As String)
        For Each item As ToolStripItem In items
            If item.Name = name AndAlso item.Available Then
                item.Visible = False
                Hidden.Add(item)
            End If
            If TypeOf item Is ToolStripDropDownItem Then HideItem(CType(item, ToolStripDropDownItem).DropDownItems, name)
        Next
    End Sub
End Module
