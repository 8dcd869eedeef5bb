Imports ADODB
''' <summary>
''' Helpers the forms share: quoting for SQL literals, filling combo lists, and the office's
''' signatories that a report header falls back to.
''' </summary>
Module Functions
    ' Signatories 1 to 4 and the place of signing, as Sig_office leaves them.
    Public Sig1 As String = "", Sig2 As String = "", Sig3 As String = "", Sig4 As String = "", place As String = ""

    ''' <summary>Doubles each single quote, so the text can stand inside a '...' SQL literal.</summary>
    Function Apostrophe(ByVal text As String) As String
        Return Replace(text, "'", "''")
    End Function

    ''' <summary>Adds column fieldName of every row of sql to the combo's list; the list is not cleared.</summary>
    Sub load_Cmb(ByVal sql As String, ByVal fieldName As String, ByVal cmb As ComboBox)
        Dim rs As Recordset = Nothing
        MDConnection.LoadRs(sql, rs)
        Do While Not rs.EOF
            cmb.Items.Add(rs.Fields(fieldName).Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Fills Sig1 to Sig4 and place with the signatories and place of the signed-in office
    ''' (AP_Office of AllUser.Off_Id); all blank when the office has no row.
    ''' </summary>
    Sub Sig_office()
        Dim rs As Recordset = MDConnection.Query("SELECT Signatur_1, Signatur_2, Signatur_3, Signatur_4, Locate_Bill FROM AP_Office WHERE off_id = ?", AllUser.Off_Id)
        Sig1 = "" : Sig2 = "" : Sig3 = "" : Sig4 = "" : place = ""
        If rs.RecordCount > 0 Then
            Sig1 = rs.Fields("Signatur_1").Value.ToString
            Sig2 = rs.Fields("Signatur_2").Value.ToString
            Sig3 = rs.Fields("Signatur_3").Value.ToString
            Sig4 = rs.Fields("Signatur_4").Value.ToString
            place = rs.Fields("Locate_Bill").Value.ToString
        End If
    End Sub

    ''' <summary>
    ''' Run by a child window's exit button before it closes: the main window shows its shortcut
    ''' panel again, which opening a child hid.
    ''' </summary>
    Sub CloseFrom()
        FrmAP_Main.Panel2.Visible = True
        AllUser.Apimage = True
    End Sub
End Module
