'------------------------------------------------------------------------------
' The strings of Resources.resx and the program's icon, typed for My.Resources.
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The program's resources: the strings of Resources.resx and the icon.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("PCDMIS_RenameTool.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        ''' <summary>
        ''' The program's icon, embedded as Resources\PCDRenameTool.ico.
        ''' </summary>
        Friend ReadOnly Property PCDRenameTool() As Global.System.Drawing.Icon
            Get
                Using stream = GetType(Resources).Assembly.GetManifestResourceStream("PCDMIS_RenameTool.PCDRenameTool.ico")
                    Return New Global.System.Drawing.Icon(stream)
                End Using
            End Get
        End Property

        Friend ReadOnly Property ExecutingCloseApplicationCommand() As String
            Get
                Return ResourceManager.GetString("ExecutingCloseApplicationCommand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Error_Messagebox_Title() As String
            Get
                Return ResourceManager.GetString("Error_Messagebox_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExecutingCanExecuteSaveCommand() As String
            Get
                Return ResourceManager.GetString("ExecutingCanExecuteSaveCommand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExecutingSaveCommand() As String
            Get
                Return ResourceManager.GetString("ExecutingSaveCommand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExecutingCanExecuteSaveAsCommand() As String
            Get
                Return ResourceManager.GetString("ExecutingCanExecuteSaveAsCommand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExecutingSaveAsCommand() As String
            Get
                Return ResourceManager.GetString("ExecutingSaveAsCommand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExecutingOnClickCanExecute_NewConfigLibraryCommand() As String
            Get
                Return ResourceManager.GetString("ExecutingOnClickCanExecute_NewConfigLibraryCommand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OpenFileDialog_OpenGDTFile_Title() As String
            Get
                Return ResourceManager.GetString("OpenFileDialog_OpenGDTFile_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OpenFileDialog_GDT_FileFilter() As String
            Get
                Return ResourceManager.GetString("OpenFileDialog_GDT_FileFilter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OpenFileDialog_GDT_FileFilterExt() As String
            Get
                Return ResourceManager.GetString("OpenFileDialog_GDT_FileFilterExt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property all_filter_filter() As String
            Get
                Return ResourceManager.GetString("all_filter_filter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property all_filter_filterext() As String
            Get
                Return ResourceManager.GetString("all_filter_filterext", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MessageHeader_Exception_Global() As String
            Get
                Return ResourceManager.GetString("MessageHeader_Exception_Global", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ID_33_Window_Header() As String
            Get
                Return ResourceManager.GetString("ID_33_Window_Header", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ID_34_Window_Header() As String
            Get
                Return ResourceManager.GetString("ID_34_Window_Header", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VMProperty_Workspace() As String
            Get
                Return ResourceManager.GetString("VMProperty_Workspace", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VMProperty_ConvertRuleInFileystem() As String
            Get
                Return ResourceManager.GetString("VMProperty_ConvertRuleInFileystem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VMProperty_ConvertRuleInWorkspace() As String
            Get
                Return ResourceManager.GetString("VMProperty_ConvertRuleInWorkspace", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Message_Title_Fail() As String
            Get
                Return ResourceManager.GetString("Message_Title_Fail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Message_Warning() As String
            Get
                Return ResourceManager.GetString("Message_Warning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MessageCaptionError() As String
            Get
                Return ResourceManager.GetString("MessageCaptionError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property English_Common_ERROR() As String
            Get
                Return ResourceManager.GetString("English_Common_ERROR", resourceCulture)
            End Get
        End Property

    End Module

    Namespace [Global]

        ''' <summary>
        ''' The strings of Resources\Global.resx.
        ''' </summary>
        Friend Class [Global]

            Private Shared resourceMan As Global.System.Resources.ResourceManager

            Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
                Get
                    If resourceMan Is Nothing Then
                        resourceMan = New Global.System.Resources.ResourceManager("PCDMIS_RenameTool.Global", GetType([Global]).Assembly)
                    End If
                    Return resourceMan
                End Get
            End Property

            Friend Shared ReadOnly Property Message() As String
                Get
                    Return ResourceManager.GetString("Message")
                End Get
            End Property

        End Class

    End Namespace

End Namespace
