' Stores and shows the company logo held as binary data in the AP_Office table. The logo is
' displayed in FrmOffice's picture box, and new images come from that form's file dialog.
' LoadPhoto reads the stored bytes and shows them as a bitmap. Update_Image checks that an image
' is present, then writes the selected file's bytes back.
Imports System.IO

#Region "Save Images in SQL Server"

Module SaveImageToSQL
    Public ImageSlno As Integer
    Public s As Integer
    'Load Photo by using sql 
    Public Sub LoadPhoto(ByVal slno As Decimal)
        Try
            Dim l_bytPhoto() As Byte
            Dim l_struser As String = "SELECT com_logo FROM AP_Office WHERE 1=1 and off_iD=?    "
            ' Runs through the program's own connection; "?" is bound by position.
            l_bytPhoto = MDConnection.Query(l_struser, MD_PIC).Fields(0).Value
            ' An empty logo skips drawing, and any exception here is swallowed, leaving the
            ' picture box unchanged.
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
            ' ReDim takes an upper bound, so a 1000-byte file yields a 1001-element array whose
            ' last byte stays zero, and all 1001 bytes are sent.
            ReDim bytImage(fs.Length)
            br.Read(bytImage, 0, fs.Length)
            fs.Close()
            Dim str_Stam As String
            ' With only 1=1 as the condition, every AP_Office row receives the logo.
            str_Stam = "UPDATE AP_Office SET com_logo = ? where 1=1 "
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = MDConnection.Conn
            cmd.CommandText = str_Stam
            cmd.Parameters.Append(cmd.CreateParameter("@com_logo", ADODB.DataTypeEnum.adVarBinary, ADODB.ParameterDirectionEnum.adParamInput, bytImage.Length, bytImage))
            cmd.Execute()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
End Module

#End Region
