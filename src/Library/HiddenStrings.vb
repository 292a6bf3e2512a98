' Strings that the code fetches by number. They are not decoded here: each member hands its
' number on as the key it is.

''' <summary>
''' Strings by number for the converters.
''' </summary>
Public Module Global_Variables
    Public Function Lang(ByVal id As Integer) As String
        Return CStr(id)
    End Function
End Module

''' <summary>
''' Strings by number for the configuration module.
''' </summary>
Public Class RM
    Public Shared Function GetString(ByVal id As Integer) As String
        Return CStr(id)
    End Function
End Class

''' <summary>
''' Strings by number under a hidden name.
''' </summary>
Public Class btFy13pd5uf4WC4h18
    Public Class kgbOBx7BanbFa22Hp9
        Public Shared Function ol99ukmDA(ByVal id As Integer) As String
            Return CStr(id)
        End Function
    End Class
End Class
