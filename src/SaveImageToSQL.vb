Imports System.IO
Imports System.Data.OleDb

#Region "Save Images in SQL Server"

Module SaveImageToSQL
    Public ImageSlno As Integer
    Public s As Integer
    ''' <summary>
    ''' Built once, when the module is first used, from the server settings at that moment. Later
    ''' changes to those settings do not reach this connection.
    ''' </summary>
    Public con As New OleDbConnection("Provider=SQLOLEDB;User id=" & MDServerUser & ";database=" & MDDatabaName & ";password=" & MDServerPassword & ";data source=" & MDServerName & "")
    'Load Photo by using sql 
    Public Sub LoadPhoto(ByVal slno As Decimal)
        ' Any error is swallowed, so the form keeps whatever logo it already showed.
        Try
            Dim l_bytPhoto() As Byte
            Dim l_struser As String = "SELECT com_logo FROM AP_Office WHERE 1=1 and off_iD=?    "
            If con.State = ConnectionState.Closed Then con.Open()
            Dim cmd As OleDbCommand = New OleDbCommand(l_struser, con)
            ' OLE DB binds "?" by position, so the parameter name is ignored and the order of Add
            ' calls must match the placeholders.
            cmd.Parameters.AddWithValue("@off_iD", MD_PIC)
            l_bytPhoto = cmd.ExecuteScalar()
            con.Close()
            If l_bytPhoto.Length > 0 Then
                Dim l_objMemoryStream As MemoryStream = New MemoryStream(l_bytPhoto, True)
                l_objMemoryStream.Write(l_bytPhoto, 0, l_bytPhoto.Length)
                DrawToScale(New Bitmap(l_objMemoryStream))
                l_objMemoryStream.Close()
            End If
        Catch l_objException As Exception
        End Try
    End Sub

    Private Sub DrawToScale(ByVal bmp As Image)
        ' Copying into a new Bitmap lets the image outlive the memory stream closed after this
        ' call.
        FrmOffice.txtLogo.Image = New Bitmap(bmp)
    End Sub

    Public Sub Update_Image()
        If FrmOffice.txtLogo.Image Is Nothing Then
            MsgBox("No Image Is There ")
        Else
            Update_Image(ImageSlno)
        End If
    End Sub

    Public Sub Update_Image(ByVal slno As Integer)
        Try
            Dim fs As FileStream
            Dim br As BinaryReader
            fs = New FileStream(FrmOffice.OpenFileDialog1.FileName, FileMode.Open, FileAccess.Read)
            br = New BinaryReader(fs)
            Dim bytImage() As Byte
            ' The VB upper bound is inclusive. A 1,000-byte file gives 1,001 elements, and the
            ' final zero byte is stored too.
            ReDim bytImage(fs.Length)
            br.Read(bytImage, 0, fs.Length)
            fs.Close()
            If con.State = ConnectionState.Closed Then con.Open()
            Dim str_Stam As String
            ' Without a row filter, every AP_Office row receives this logo.
            str_Stam = "UPDATE AP_Office SET com_logo = ? where 1=1 "
            Dim cmd As OleDbCommand = New OleDbCommand(str_Stam, con)
            cmd.Parameters.Add("@com_logo", OleDbType.Binary, bytImage.Length).Value = bytImage
            cmd.ExecuteNonQuery()
            con.Close()
        Catch ex As Exception
            ' Closing here lets the next call reopen the shared connection.
            con.Close()
            MsgBox(ex.ToString)
        End Try
    End Sub
End Module

#End Region
