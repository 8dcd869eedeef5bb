' Stand-in for the VSFlexGrid ActiveX grid: the control the designers place (namespace AxVSFlex8U),
' its event-argument classes and the handler delegates of its events.
Imports System.ComponentModel

Namespace AxVSFlex8U

    ''' <summary>The grid as the forms hold it. The grid itself is VSFlex8.VSFlexGrid; this class
    ''' adds what the designers set (OcxState, DataSource, ISupportInitialize, all taken and not
    ''' used) and the get_/set_ spellings of the indexed properties that the code calls.</summary>
    Public Class AxVSFlexGrid
        Inherits VSFlex8.VSFlexGrid
        Implements ISupportInitialize

        Public Property OcxState As AxHost.State
        Public Property DataSource As Object

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Shadows Function get_TextMatrix(ByVal row As Integer, ByVal col As Integer) As String
            Return TextMatrix(row, col)
        End Function

        Public Shadows Sub set_TextMatrix(ByVal row As Integer, ByVal col As Integer, ByVal value As String)
            TextMatrix(row, col) = value
        End Sub

        Public Shadows Function get_ValueMatrix(ByVal row As Integer, ByVal col As Integer) As Double
            Return ValueMatrix(row, col)
        End Function

        Public Shadows Sub set_ColDataType(ByVal col As Integer, ByVal value As VSFlex8U.DataTypeSettings)
            ColDataType(col) = value
        End Sub

        Public Shadows Sub set_ColHidden(ByVal col As Integer, ByVal value As Boolean)
            ColHidden(col) = value
        End Sub
    End Class

    ''' <summary>Mouse button (1 left, 2 right, 4 middle), shift state (1 Shift, 2 Ctrl, 4 Alt)
    ''' and position in twips.</summary>
    Public Class _IVSFlexGridEvents_MouseDownEvent
        Inherits EventArgs
        Public button As Short, shift As Short, x As Single, y As Single
        Public Sub New(ByVal button As Short, ByVal shift As Short, ByVal x As Single, ByVal y As Single)
            Me.button = button : Me.shift = shift : Me.x = x : Me.y = y
        End Sub
    End Class

    Public Class _IVSFlexGridEvents_MouseUpEvent
        Inherits EventArgs
        Public button As Short, shift As Short, x As Single, y As Single
        Public Sub New(ByVal button As Short, ByVal shift As Short, ByVal x As Single, ByVal y As Single)
            Me.button = button : Me.shift = shift : Me.x = x : Me.y = y
        End Sub
    End Class

    Public Class _IVSFlexGridEvents_KeyDownEvent
        Inherits EventArgs
        Public keyCode As Short, shift As Short
        Public Sub New(ByVal keyCode As Short, ByVal shift As Short)
            Me.keyCode = keyCode : Me.shift = shift
        End Sub
    End Class

    Public Class _IVSFlexGridEvents_KeyUpEvent
        Inherits EventArgs
        Public keyCode As Short, shift As Short
        Public Sub New(ByVal keyCode As Short, ByVal shift As Short)
            Me.keyCode = keyCode : Me.shift = shift
        End Sub
    End Class

    ''' <summary>The cell whose edit has just ended.</summary>
    Public Class _IVSFlexGridEvents_AfterEditEvent
        Inherits EventArgs
        Public row As Integer, col As Integer
        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.row = row : Me.col = col
        End Sub
    End Class

    Public Delegate Sub _IVSFlexGridEvents_MouseDownEventHandler(ByVal sender As Object, ByVal e As _IVSFlexGridEvents_MouseDownEvent)
    Public Delegate Sub _IVSFlexGridEvents_MouseUpEventHandler(ByVal sender As Object, ByVal e As _IVSFlexGridEvents_MouseUpEvent)
    Public Delegate Sub _IVSFlexGridEvents_KeyDownEventHandler(ByVal sender As Object, ByVal e As _IVSFlexGridEvents_KeyDownEvent)
    Public Delegate Sub _IVSFlexGridEvents_KeyUpEventHandler(ByVal sender As Object, ByVal e As _IVSFlexGridEvents_KeyUpEvent)
    Public Delegate Sub _IVSFlexGridEvents_AfterEditEventHandler(ByVal sender As Object, ByVal e As _IVSFlexGridEvents_AfterEditEvent)

End Namespace
