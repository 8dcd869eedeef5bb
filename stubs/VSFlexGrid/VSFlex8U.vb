' Stand-in for the VSFlexGrid ActiveX grid: the setting enums the forms use (namespace VSFlex8U).
Namespace VSFlex8U

    ''' <summary>Whether the user may type into the grid's cells.</summary>
    Public Enum EditableSettings
        flexEDNone = 0
        flexEDKbdMouse = 2
    End Enum

    ''' <summary>A column's data type; a Boolean column shows a check box in each cell.</summary>
    Public Enum DataTypeSettings
        flexDTBoolean = 11
    End Enum

    ''' <summary>Whether the grid repaints; the code also sets True/-1 (on) and False (off).</summary>
    Public Enum RedrawSettings
        flexRDNone = 0
        flexRDDirect = 1
    End Enum

End Namespace
