' Collects the localized strings for one language. The constructor hands the same language code to
' each category object. The read-write properties expose those objects and let callers replace
' them. The remaining read-only properties look up a single resource key through m_Res.Read_ResX
' with the stored code each time they are read, so nothing is cached. CultureInfo turns the same
' code into a culture for formatting. The language is fixed at construction, since no member here
' changes it.
Namespace ViewModel
    Public Class Localize

#Region " Member variables "

        ''' <summary>
        ''' Language code given to the constructor. Every direct key lookup below and CultureInfo
        ''' read it, and replacing a category object through its setter leaves it unchanged.
        ''' </summary>
        Protected _Language As String

        ''' <summary>
        ''' Never-browsable hides the backing fields in the debugger's variable windows, so each
        ''' category shows once, through its public property.
        ''' </summary>
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _Activity As Localize_Activity
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _Message As Localize_Message

        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _TaskDialogResult As Localize_TaskDialogResult

        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ToolTips As Localize_ToolTips
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _MenuItems As Localize_MenuItems

        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _Text As Localize_Text
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _Title As Localize_Title
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _Header As Localize_Header
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _Buttons As Localize_Buttons

#End Region

#Region " Constructor "

        ''' <summary>
        ''' SelectedLanguage is neither checked nor normalized. The same string, even Nothing, is
        ''' stored and forwarded to all nine category objects, so they share one language until a
        ''' setter swaps one.
        ''' </summary>
        Public Sub New(ByVal SelectedLanguage As String)
            _Language = SelectedLanguage
            _ToolTips = New Localize_ToolTips(SelectedLanguage)
            _MenuItems = New Localize_MenuItems(SelectedLanguage)
            _Title = New Localize_Title(SelectedLanguage)
            _Buttons = New Localize_Buttons(SelectedLanguage)
            _Activity = New Localize_Activity(SelectedLanguage)
            _Header = New Localize_Header(SelectedLanguage)
            _Text = New Localize_Text(SelectedLanguage)
            _Message = New Localize_Message(SelectedLanguage)
            _TaskDialogResult = New Localize_TaskDialogResult(SelectedLanguage)
        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' The category setters raise no change notification and do not touch _Language, so a
        ''' replacement built for another language mixes languages with the direct lookups below.
        ''' </summary>
        Public Property Activity() As Localize_Activity
            Get
                Return _Activity
            End Get
            Set(value As Localize_Activity)
                _Activity = value
            End Set
        End Property

        Public Property Message() As Localize_Message
            Get
                Return _Message
            End Get
            Set(value As Localize_Message)
                _Message = value
            End Set
        End Property

        Public Property TaskDialogResult() As Localize_TaskDialogResult
            Get
                Return _TaskDialogResult
            End Get
            Set(value As Localize_TaskDialogResult)
                _TaskDialogResult = value
            End Set
        End Property

        Public Property ToolTip() As Localize_ToolTips
            Get
                Return _ToolTips
            End Get
            Set(value As Localize_ToolTips)
                _ToolTips = value
            End Set
        End Property

        Public Property MenuItems() As Localize_MenuItems
            Get
                Return _MenuItems
            End Get
            Set(value As Localize_MenuItems)
                _MenuItems = value
            End Set
        End Property

        Public Property Text() As Localize_Text
            Get
                Return _Text
            End Get
            Set(value As Localize_Text)
                _Text = value
            End Set
        End Property

        Public Property Title() As Localize_Title
            Get
                Return _Title
            End Get
            Set(value As Localize_Title)
                _Title = value
            End Set
        End Property

        Public Property Header() As Localize_Header
            Get
                Return _Header
            End Get
            Set(value As Localize_Header)
                _Header = value
            End Set
        End Property

        Public Property Buttons() As Localize_Buttons
            Get
                Return _Buttons
            End Get
            Set(value As Localize_Buttons)
                _Buttons = value
            End Set
        End Property

        ''' <summary>
        ''' Each read calls Read_ResX again with the stored language. The key is literal text, so
        ''' renaming the property alone leaves the lookup working.
        ''' </summary>
        ReadOnly Property Header_PartProgram As String
            Get
                Return m_Res.Read_ResX(_Language, "Header_PartProgram")
            End Get
        End Property

        ''' <summary>
        ''' The key OpenFileDialog_Workspace_Title differs from the property name, so searching the
        ''' resources by property name will not find it.
        ''' </summary>
        ReadOnly Property OpenDialog_Workspace_Title As String
            Get
                Return m_Res.Read_ResX(_Language, "OpenFileDialog_Workspace_Title")
            End Get
        End Property

        ''' <summary>
        ''' Reads key Label_Workspace, again not the property name.
        ''' </summary>
        ReadOnly Property Workspace As String
            Get
                Return m_Res.Read_ResX(_Language, "Label_Workspace")
            End Get
        End Property

        ''' <summary>
        ''' Unlike the other categories, Error is not kept in a field: each read builds a fresh
        ''' Localize_Error for the stored language.
        ''' </summary>
        ReadOnly Property [Error] As Localize_Error
            Get
                Return New Localize_Error(_Language)
            End Get
        End Property

        ReadOnly Property Action_SaveAs As String
            Get
                Return m_Res.Read_ResX(_Language, "Action_SaveAs")
            End Get
        End Property

        ''' <summary>
        ''' The culture of the selected language: German for "de", else English.
        ''' </summary>
        ReadOnly Property CultureInfo As Globalization.CultureInfo
            Get
                ' Only the exact code "de" selects de-DE. Any other value, for example "de-AT" or
                ' "fr", yields en-GB, and a new CultureInfo is created on every read.
                Return New Globalization.CultureInfo(If(_Language = "de", "de-DE", "en-GB"))
            End Get
        End Property

        ''' <summary>
        ''' These three keys repeat the property names letter for letter, including their spellings,
        ''' so key and name must change together.
        ''' </summary>
        ReadOnly Property WorkSpce_MB_LoadConfigurationError_Title As String
            Get
                Return m_Res.Read_ResX(_Language, "WorkSpce_MB_LoadConfigurationError_Title")
            End Get
        End Property

        ReadOnly Property CnvRle_MB_ReadConvertRuleErrorMessage_Tittle As String
            Get
                Return m_Res.Read_ResX(_Language, "CnvRle_MB_ReadConvertRuleErrorMessage_Tittle")
            End Get
        End Property

        ReadOnly Property CnvRle_MB_EditConvertRuleErrorMessage_Tittle As String
            Get
                Return m_Res.Read_ResX(_Language, "CnvRle_MB_EditConvertRuleErrorMessage_Tittle")
            End Get
        End Property

#End Region

    End Class
End Namespace
