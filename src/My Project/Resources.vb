' The resource images the forms use are not in the sources: each one here is a blank
' placeholder of the usual button size.
Namespace My.Resources
    Friend Module Resources
        ''' <summary>
        ''' Each call makes a new bitmap, so every property read returns its own object; nothing is
        ''' cached, and two reads never give the same instance.
        ''' </summary>
        Private Function Blank() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(16, 16)
        End Function
        ''' <summary>
        ''' Every property below returns Blank(), so buttons that show different images in the
        ''' designer all look the same here, and a caller may dispose the image it got without
        ''' affecting any other.
        ''' </summary>
        Friend ReadOnly Property APIS() As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend ReadOnly Property AddNew() As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend ReadOnly Property Booking() As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend ReadOnly Property Close_Form() As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend ReadOnly Property Delete2() As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend ReadOnly Property Edit() As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend ReadOnly Property MenuService() As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend ReadOnly Property Mystery_Network_Neighborhood() As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
        Friend ReadOnly Property New2() As System.Drawing.Bitmap
            Get
                Return Blank()
            End Get
        End Property
    End Module
End Namespace
