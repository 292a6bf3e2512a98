Imports System.IO
Imports System.Windows.Media

''' <summary>
''' Objects the whole program shares: the language resources, the log file and the main window.
''' </summary>
Module Module_GlobalDeclarations

    ''' <summary>
    ''' Language resources; set by ViewModel_WorkSpace.InitializeWorkspace before any
    ''' configuration, rule or workspace is built or loaded.
    ''' </summary>
    Public m_Res As Localization.StringRes

    ''' <summary>
    ''' The log file and the trace listener writing into it.
    ''' </summary>
    Public m_FS As FileStream
    Public m_TL As TextWriterTraceListener

    ''' <summary>
    ''' The main window, set in its constructor.
    ''' </summary>
    Public m_Window_Main As Window_Main

    ''' <summary>
    ''' Background of an arm's panel that is not shown.
    ''' </summary>
    Public m_DefaultBackgroundBrush As Brush = Brushes.Transparent

    ''' <summary>
    ''' Language codes as Make_ResX and Read_ResX know them.
    ''' </summary>
    Public Const LANG_DE As String = "de"
    Public Const LANG_EN As String = "gb"
    Public Const LANG_ES_MX As String = "es-mx"

    ''' <summary>
    ''' A string kept by its number; the number is handed on as the key it is.
    ''' </summary>
    Public Function LoadStringResource(ByVal id As Integer) As String
        Return CStr(id)
    End Function

End Module

''' <summary>
''' Dialog modes of the ID rule window.
''' </summary>
Public Enum ENUM_DIALOG_MODE
    ADD
    EDIT
End Enum

''' <summary>
''' The docking themes the user can choose.
''' </summary>
Public Enum ENUM_AVALONTHEME
    AERO
    VS2010
    METRO
    EXPRESSION_DARK
    EXPRESSION_LIGHT
    OFFICE2007_SILVER
    OFFICE2007_BLUE
    OFFICE2007_BLACK
    GENERIC
End Enum

''' <summary>
''' File names and numbering of the files in the program's file system.
''' </summary>
Public Module PCDrenameConstants
    Public Const Pattern_XML_File As String = "*.xml"
    Public Const FileExtension_XML As String = ".xml"
    Public Const standardizedNumberAffix As String = " ("
    Public Const standardizedNumberSubfix As String = ")"
End Module
