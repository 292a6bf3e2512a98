' Holds the settings of one workspace for the rename tool and saves or loads them as XML through
' XmlSerializer. The settings are the workspace path and name, the part program, the configuration
' library name, four rename switches, a mirror request with its default rule, the theme and the
' tool version. Both constructors set a new default mirror rule and the AERO theme before filling
' the version, either empty or from an AssemblyInfo. XMLSerialize writes the current instance, and
' the shared XmlDeserialize reads one back. Both show a message box on failure instead of
' throwing. ConvertedTipCommand pairs a PCDLRN command with a list of comment lines.
Imports System.IO
Imports System.Windows
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic.ApplicationServices

Namespace BussinessData

  <Serializable>
  Public Class Class_WorkspaceSettings

#Region "Fields"

    ''' <summary>
    ''' Inside this class, Version resolves to the nested Version class below, not System.Version,
    ''' so the tool version is stored as three strings.
    ''' </summary>
    Private _PCDRenameTool As Version
    Private _WorkspaceFullName As String
    Private _Name As String
    Private _PartProgram As String
    Private _ConfigLibraryName As String
    Private _RenameIDs As Boolean
    Private _RenameProbeFiles As Boolean
    Private _RenameVirtualMachines As Boolean
    Private _RenameTipCommands As Boolean

#End Region

#Region "Properties"


#Region "Public"

    Public Property PCDRenameTool As Version
      Get
        Return _PCDRenameTool
      End Get
      Set(value As Version)
        _PCDRenameTool = value
      End Set
    End Property

    ''' <summary>
    ''' Name und Verzeichnis des Workspace
    ''' </summary>
    Public Property WorkspaceFullName As String

      Get
        Return _WorkspaceFullName
      End Get
      Set(value As String)
        _WorkspaceFullName = value
      End Set
    End Property


    ''' <summary>
    ''' Name des Workspace
    ''' </summary>
    Public Property Name As String

      Get
        Return _Name
      End Get
      Set(value As String)
        _Name = value
      End Set
    End Property

    ''' <summary>
    ''' Name des Partprogramm
    ''' </summary>
    Public Property PartProgram As String
      Get
        Return _PartProgram
      End Get
      Set(value As String)
        _PartProgram = value
      End Set
    End Property

    ''' <summary>
    ''' Name der Konfigurattionsdatenbank
    ''' </summary>
    Public Property ConfigLibraryName As String
      Get
        Return _ConfigLibraryName
      End Get
      Set(value As String)
        _ConfigLibraryName = value
      End Set
    End Property

    ''' <summary>
    ''' RenameOptionForIDs
    ''' </summary>
    Public Property RenameIDs As Boolean
      Get
        Return _RenameIDs
      End Get
      Set(value As Boolean)
        _RenameIDs = value
      End Set
    End Property

    ''' <summary>
    ''' RenameOptionForProbes
    ''' </summary>
    Public Property RenameProbeFiles As Boolean
      Get
        Return _RenameProbeFiles
      End Get
      Set(value As Boolean)
        _RenameProbeFiles = value
      End Set
    End Property

    ''' <summary>
    ''' RenameOptionforVirutalMachines
    ''' </summary>
    Public Property RenameVirtualMachines As Boolean
      Get
        Return _RenameVirtualMachines
      End Get
      Set(value As Boolean)
        _RenameVirtualMachines = value
      End Set
    End Property

    ''' <summary>
    ''' RenameOptionForTipCommands
    ''' </summary>
    Public Property RenameTipCommands As Boolean
      Get
        Return _RenameTipCommands
      End Get
      Set(value As Boolean)
        _RenameTipCommands = value
      End Set
    End Property

    Public Property IsMirrorRequested As Boolean

    ''' <summary>
    ''' Auto-property with the implicit backing field _DefaultMirrorSettings, which both
    ''' constructors assign directly.
    ''' </summary>
    Public Property DefaultMirrorSettings As Class_MirrorRule

    Private _AvalonTheme As ENUM_AVALONTHEME

    ''' <summary>
    ''' Enthält der Name des Avalon Themes
    ''' </summary>
    Public Property AvalonTheme As ENUM_AVALONTHEME
      Get
        Return _AvalonTheme
      End Get
      Set(value As ENUM_AVALONTHEME)
        _AvalonTheme = value
      End Set
    End Property

#End Region

#End Region

#Region "Constructors"

    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor. On load, values read from the file then
    ''' replace the defaults set here.
    ''' </summary>
    Sub New()


      MyBase.New

      _DefaultMirrorSettings = New Class_MirrorRule
      _AvalonTheme = ENUM_AVALONTHEME.AERO

      Try
        ' Creates a Version whose Mayor, Minor and Build stay Nothing.
        _PCDRenameTool = New Version()
      Catch ex As Exception
        MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
      End Try

    End Sub

    Sub New(ByVal AssemblyInfo As AssemblyInfo)

      _DefaultMirrorSettings = New Class_MirrorRule
      _AvalonTheme = ENUM_AVALONTHEME.AERO

      Try
        ' For an assembly version 2.5.13 this gives Mayor "2", Minor "5" and Build "13". The
        ' revision number is not kept.
        _PCDRenameTool = New Version(AssemblyInfo)
      Catch ex As Exception
        MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
      End Try

    End Sub


    ''' <summary>
    ''' Unterklasse zur Abspeicherung der Versionsnummern 
    ''' </summary>
    <Serializable()>
    Public Class Version

      ''' <summary>
      ''' XmlSerializer uses property names as element names, so renaming Mayor, Minor or Build
      ''' changes the stored XML and stops older files from filling them.
      ''' </summary>
      Public Property Mayor As String
      Public Property Minor As String
      Public Property Build As String

      ''' <summary>
      ''' Parameterless constructor required for deserializing the nested element.
      ''' </summary>
      Sub New()
        MyBase.New()
      End Sub

      Sub New(ByVal AssInfo As AssemblyInfo)
        MyBase.New()

        Try
          _Mayor = AssInfo.Version.Major.ToString
          _Minor = AssInfo.Version.Minor.ToString
          _Build = AssInfo.Version.Build.ToString
        Catch ex As Exception
          MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

      End Sub

    End Class

#End Region

#Region "Methods"

    ''' <summary>
    ''' Serialise for xml file
    ''' </summary>
    Public Sub XMLSerialize(ByVal Dateiname As String)
      Dim x As XmlSerializer
      Dim xStreamWriter As StreamWriter = Nothing

      ' The serializer covers the whole object graph, including the nested Version and the
      ' Class_MirrorRule instance.
      x = New XmlSerializer(GetType(Class_WorkspaceSettings))
      ' StreamWriter opened with just a path replaces any existing file.
      xStreamWriter = New StreamWriter(Dateiname)
      Try
        x.Serialize(xStreamWriter, Me)
      Catch ex As Exception
        MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "Path: " & Dateiname, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
      Finally
        ' Runs whether or not Serialize succeeded, so the file handle is released, but a partly
        ' written file may remain after an error.
        xStreamWriter.Flush()
        xStreamWriter.Close()
      End Try

    End Sub

    ''' <summary>
    ''' Deserialise for xml file
    ''' </summary>
    Public Shared Function XmlDeserialize(ByVal Dateiname As String) As Class_WorkspaceSettings

      Dim myClassObject As Class_WorkspaceSettings
      Dim x As XmlSerializer
      Dim xStreamReader As StreamReader = Nothing

      ' Stays Nothing if Deserialize throws, so callers get Nothing rather than an exception for
      ' unreadable content and must check for it.
      myClassObject = Nothing

      x = New XmlSerializer(GetType(Class_WorkspaceSettings))
      xStreamReader = New StreamReader(Dateiname)
      Try

        myClassObject = CType(x.Deserialize(xStreamReader), Class_WorkspaceSettings)

      Catch ex As Exception
        MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "Path: " & Dateiname, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
      Finally
        xStreamReader.Close()
      End Try

      Return myClassObject

    End Function

#End Region

  End Class

  ''' <summary>
  ''' Holds a converted PCDLRN command together with the comment lines that go with it. Comments
  ''' starts as an empty list, never Nothing.
  ''' </summary>
  Public Class ConvertedTipCommand

    Property ConvertedCmd As PCDLRN.Command
    Property Comments As New List(Of String)

#Region "Methods"

#End Region

  End Class

End Namespace
