' Captions the code names under the holders below.

Namespace Global.VELLAVIK_Library.LibLocalization
    Public Class Common_Sentence
        Public Class Dialog
            Public Shared ReadOnly [Error] As String = "Error"
        End Class
    End Class
End Namespace

''' <summary>
''' Caption of the message boxes of the workspace file.
''' </summary>
Public Class LanguageStrings
    Public Shared ReadOnly Messagebox_Error_str As String = "Error"
End Class

''' <summary>
''' Caption of the message boxes of the rule conflict window.
''' </summary>
Public Class MessageCon
    Public Shared ReadOnly MessageBox_Title_ExceptionOccured As String = "An exception occurred"
End Class

''' <summary>
''' Texts of the comments that the conversion writes beside a converted tip.
''' </summary>
Public Class CmntKeywords
    Public Class PyrmCmnt
        ''' <summary>Before the A angle.</summary>
        Public Shared ReadOnly PyrmCmnt7 As String = "A"
        ''' <summary>Before the B angle.</summary>
        Public Shared ReadOnly PyrmCmnt11 As String = " B"
        ''' <summary>Start of the alternate-tip line, before its A angle.</summary>
        Public Shared ReadOnly PyrmCmnt25 As String = "Alternate tip: A"
        ''' <summary>Caption of the error message.</summary>
        Public Shared ReadOnly PyrmCmnt27 As String = "Alternate tip"
    End Class
End Class

''' <summary>
''' Marks an enum value with a description that a view shows in place of its name.
''' </summary>
<AttributeUsage(AttributeTargets.Field)>
Public Class LocalizableDescriptionAttribute
    Inherits Attribute
    Public ReadOnly Property Description As String
    Public Sub New(ByVal description As String)
        Me.Description = description
    End Sub
End Class

Namespace PCDControlWrapper
    Public Module Module_PCDControlWrapper
        ''' <summary>
        ''' Notes in the trace that a status object became a view's data.
        ''' </summary>
        Public Sub DataContext_Changed(ByVal newContext As Object)
            Trace.WriteLine("DataContext: " & If(newContext Is Nothing, "Nothing", newContext.GetType().Name))
        End Sub
    End Module
End Namespace
