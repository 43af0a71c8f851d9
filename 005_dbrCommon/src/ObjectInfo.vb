''' <summary>
''' One object of a user's menu or history, as Home, the history panel, the taskbar, DataView and
''' the Excel output hand it on. A fresh value has every field empty.
''' </summary>
Public Structure ObjectInfo
    ''' <summary>
    ''' The type number of typeN2S: 0 ROOT, 1 FOLDER, 2 TABLE, 3 VIEW, 4 SYNONYM, 5 SCRIPT.
    ''' </summary>
    Public [Type] As Integer
    Public [Object] As String
    Public Name As String
    Public Info As String
    Public [Date] As Date

    Public Enum ObjectType
        Root
        Folder
        Table
        View
        Synonym
        Script
    End Enum

    ''' <summary>
    ''' OdbcInfo's function codes for what belongs to an object.
    ''' </summary>
    Public Enum SubObjectType
        ObjectComment = 9
    End Enum
End Structure

''' <summary>
''' What the Security plug-in's Run returns to the login window.
''' </summary>
Public Enum eRtn
    Fail = 0
End Enum
