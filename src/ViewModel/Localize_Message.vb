Namespace ViewModel
    ''' <summary>
    ''' Texts and titles of the message boxes for one language, read from the resources on each
    ''' access.
    ''' </summary>
    Public Class Localize_Message

        ''' <summary>
        ''' This is the language code given to the constructor and passed to every Read_ResX call.
        ''' It is set only there, so one instance serves one language and a language switch needs a
        ''' new instance.
        ''' </summary>
        Private i_Language As String

        ''' <summary>
        ''' SelectedLanguage is stored without any check, and a code such as LANG_DE ("de") or
        ''' LANG_EN ("gb") is handed to Read_ResX unchanged on each read.
        ''' </summary>
        Public Sub New(ByVal SelectedLanguage As String)
            i_Language = SelectedLanguage
        End Sub

#Region "Strings - Entries"

        ''' <summary>
        ''' Nothing is cached: each read calls m_Res.Read_ResX, so the text follows the current
        ''' resources. m_Res must already be set, or the getter throws a NullReferenceException.
        ''' </summary>
        Public ReadOnly Property SaveWorkspace_Messagebox_Text As String
            Get
                ' The key is the property's own name, so a property and its resource entry have to
                ' be renamed together.
                Return m_Res.Read_ResX(i_Language, "SaveWorkspace_Messagebox_Text")
            End Get
        End Property

        Public ReadOnly Property SaveWorkspace_Messagebox_Title As String
            Get
                Return m_Res.Read_ResX(i_Language, "SaveWorkspace_Messagebox_Title")
            End Get
        End Property

        ''' <summary>
        ''' The properties come in pairs for the same message box, one reading a key ending in _Text
        ''' and the other a key ending in _Title.
        ''' </summary>
        Public ReadOnly Property ApplicationIsRunningAlready_Messagebox_Text As String
            Get
                Return m_Res.Read_ResX(i_Language, "ApplicationIsRunningAlready_Messagebox_Text")
            End Get
        End Property

        Public ReadOnly Property ApplicationIsRunningAlready_Messagebox_Title As String
            Get
                Return m_Res.Read_ResX(i_Language, "ApplicationIsRunningAlready_Messagebox_Title")
            End Get
        End Property

        Public ReadOnly Property LoadConvertRuleFromFilesystem_Messagebox_Text As String
            Get
                Return m_Res.Read_ResX(i_Language, "LoadConvertRuleFromFilesystem_Messagebox_Text")
            End Get
        End Property

        Public ReadOnly Property LoadConvertRuleFromFilesystem_Messagebox_Title As String
            Get
                Return m_Res.Read_ResX(i_Language, "LoadConvertRuleFromFilesystem_Messagebox_Title")
            End Get
        End Property

        Public ReadOnly Property RemoveConvertRuleFromFilesystem_Messagebox_Text As String
            Get
                Return m_Res.Read_ResX(i_Language, "RemoveConvertRuleFromFilesystem_Messagebox_Text")
            End Get
        End Property

        Public ReadOnly Property RemoveConvertRuleFromFilesystem_Messagebox_Title As String
            Get
                Return m_Res.Read_ResX(i_Language, "RemoveConvertRuleFromFilesystem_Messagebox_Title")
            End Get
        End Property

        Public ReadOnly Property SaveIDConvertRule_Messagebox_Text As String
            Get
                Return m_Res.Read_ResX(i_Language, "SaveIDConvertRule_Messagebox_Text")
            End Get
        End Property

        Public ReadOnly Property SaveIDConvertRule_Messagebox_Title As String
            Get
                Return m_Res.Read_ResX(i_Language, "SaveIDConvertRule_Messagebox_Title")
            End Get
        End Property

        Public ReadOnly Property IDConvertRuleExistAlready_Messagebox_Text As String
            Get
                Return m_Res.Read_ResX(i_Language, "IDConvertRuleExistAlready_Messagebox_Text")
            End Get
        End Property

        Public ReadOnly Property IDConvertRuleExistAlready_Messagebox_Title As String
            Get
                Return m_Res.Read_ResX(i_Language, "IDConvertRuleExistAlready_Messagebox_Title")
            End Get
        End Property

        ''' <summary>
        ''' The German key names, including the umlaut in KeinMessprogrammGeöffnet, are the resource
        ''' keys as written. The property name and the key string must keep the same spelling.
        ''' </summary>
        Public ReadOnly Property KeinMessprogrammGeöffnet_Messagebox_Text As String
            Get
                Return m_Res.Read_ResX(i_Language, "KeinMessprogrammGeöffnet_Messagebox_Text")
            End Get
        End Property

        Public ReadOnly Property KeinMessprogrammGeöffnet_Messagebox_Title As String
            Get
                Return m_Res.Read_ResX(i_Language, "KeinMessprogrammGeöffnet_Messagebox_Title")
            End Get
        End Property

        Public ReadOnly Property MessprogrammWirdGespeichert_Messagebox_Text As String
            Get
                Return m_Res.Read_ResX(i_Language, "MessprogrammWirdGespeichert_Messagebox_Text")
            End Get
        End Property

        Public ReadOnly Property MessprogrammWirdGespeichert_Messagebox_Title As String
            Get
                Return m_Res.Read_ResX(i_Language, "MessprogrammWirdGespeichert_Messagebox_Title")
            End Get
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Captions of the error messages of the workspace files for one language.
    ''' </summary>
    Public Class Localize_Error

        ''' <summary>
        ''' This class works like Localize_Message but holds its own copy of the language code.
        ''' Instances of the two classes can therefore be created for the same language or for
        ''' different ones.
        ''' </summary>
        Private i_Language As String

        Public Sub New(ByVal SelectedLanguage As String)
            i_Language = SelectedLanguage
        End Sub

        ''' <summary>
        ''' Unlike the message properties, the key here is not the property's name: OpenWorkspace
        ''' reads Error_OpenWorkspace and SaveWorkspace reads Error_SaveWorkspace.
        ''' </summary>
        Public ReadOnly Property OpenWorkspace As String
            Get
                Return m_Res.Read_ResX(i_Language, "Error_OpenWorkspace")
            End Get
        End Property

        Public ReadOnly Property SaveWorkspace As String
            Get
                Return m_Res.Read_ResX(i_Language, "Error_SaveWorkspace")
            End Get
        End Property

    End Class
End Namespace
