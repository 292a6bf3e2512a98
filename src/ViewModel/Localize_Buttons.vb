' Supplies button captions for one language. The constructor stores the language, and each
' property passes it with its own fixed numeric key to m_Res.Read_ResX on every read, so no result
' is cached.
Namespace ViewModel
Public Class Localize_Buttons
    Private i_Language As String
    Sub New(SelectedLanguage As String)
        ' Stored as given, with no check for Nothing or an empty value.
        i_Language = SelectedLanguage
    End Sub
    Public ReadOnly Property Cancel As String
        Get
            Return m_Res.Read_ResX(i_Language, 30980)
        End Get
    End Property
    Public ReadOnly Property Ok As String
        Get
            Return m_Res.Read_ResX(i_Language, 31026)
        End Get
    End Property
    Public ReadOnly Property AssignIDRuleToWorkspace As String
        Get
            Return m_Res.Read_ResX(i_Language, 31064)
        End Get
    End Property
    Public ReadOnly Property AssignIDRuleToWorkspaceAndFilesystem As String
        Get
            Return m_Res.Read_ResX(i_Language, 31144)
        End Get
    End Property
End Class
End Namespace
