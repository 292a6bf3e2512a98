' Supplies localized UI text for one chosen language through two view-model classes. Each class
' stores the language passed to its constructor and gets every string from m_Res.Read_ResX using
' that language and a lookup key. The header class reads three mirror-setting captions once in its
' constructor and looks up all its other captions again on every property get. The task-dialog
' class reads all of its strings up front and afterwards only returns stored values. A lookup
' failure in either constructor is shown in a warning message box instead of being thrown.
Imports System.ComponentModel
Imports System.Windows

Namespace ViewModel
Public Class Localize_Header

    ''' <summary>
    ''' The language is kept for the object's lifetime and is passed unchanged to every lookup,
    ''' including the lookups made later in property getters, so switching language needs a new
    ''' instance.
    ''' </summary>
    Private i_Language As String

    ''' <summary>
    ''' Hidden from property grids and the debugger; the public read-only PartMirrorAxis exposes the
    ''' cached value.
    ''' </summary>
    <Browsable(False)>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _PartMirrorAxis As String

    <Browsable(False)>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _ReportMirrorOptions As String

    <Browsable(False)>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _MachineMirrorAxis As String

    Public Sub New(SelectedLanguage As String)
        i_Language = SelectedLanguage
        ' The three captions are read in order; if one lookup throws, the ones after it are never
        ' assigned and their properties return Nothing, while the catch keeps construction from
        ' failing.
        Try
            _PartMirrorAxis = m_Res.Read_ResX(i_Language, "Teilespiegelung")
            _ReportMirrorOptions = m_Res.Read_ResX(i_Language, "Protokollierungs-Einstellungen")
            _MachineMirrorAxis = m_Res.Read_ResX(i_Language, "Messmaschineneinstellungen")


        Catch ex As Exception
            MessageBox.Show(ex.Message, "f", MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try


    End Sub

#Region "Strings - Entries"
    '-----------------
    '   TabItem       
    '-----------------

    Public ReadOnly Property PartMirrorAxis As String
        Get
            ' Returns the value cached by the constructor; no lookup happens here.
            PartMirrorAxis = _PartMirrorAxis
        End Get
    End Property

    Public ReadOnly Property ReportMirrorOptions As String
        Get
            ReportMirrorOptions = _ReportMirrorOptions
        End Get
    End Property

    Public ReadOnly Property MachineMirrorAxis As String
        Get
            MachineMirrorAxis = _MachineMirrorAxis
        End Get
    End Property


    '----------------------------------
    '   ContextMenu des Projektmappe
    '----------------------------------

    Public ReadOnly Property Dateisystem As String
        Get
            ' Unlike the TabItem captions, this property and the ones after it call Read_ResX on
            ' every get, so each binding refresh repeats the lookup, and an exception from it is
            ' not caught here but reaches the caller.
            Dateisystem = m_Res.Read_ResX(i_Language, "Dateisystem")
        End Get
    End Property

    Public ReadOnly Property Arbeitsbereich As String
        Get
            Arbeitsbereich = m_Res.Read_ResX(i_Language, "Arbeitsbereich")
        End Get
    End Property

    Public ReadOnly Property StandardArbeitsbereich As String
        Get
            StandardArbeitsbereich = m_Res.Read_ResX(i_Language, "Standard-Arbeitsbereich")
        End Get
    End Property

    Public ReadOnly Property ArbeitsbereichÖffnen As String
        Get
            ArbeitsbereichÖffnen = m_Res.Read_ResX(i_Language, "_Arbeitsbereich öffnen")
        End Get
    End Property

    Public ReadOnly Property File As String
        Get
            ' The underscore is part of the lookup key itself, so the resource entry must be
            ' stored under exactly "_File".
            File = m_Res.Read_ResX(i_Language, "_File")
        End Get
    End Property

    Public ReadOnly Property ArbeitsbereichNeu As String
        Get
            ArbeitsbereichNeu = m_Res.Read_ResX(i_Language, "_Arbeitsbereich neu")
        End Get
    End Property

    Public ReadOnly Property KonvertierungsKonfiguration As String
        Get
            KonvertierungsKonfiguration = m_Res.Read_ResX(i_Language, "Konvertierungskonfiguration")
        End Get
    End Property

    Public ReadOnly Property NeueKonvertierungsKonfiguration As String
        Get
            NeueKonvertierungsKonfiguration = m_Res.Read_ResX(i_Language, "Neue Konvertierungskonfiguration")
        End Get
    End Property

    Public ReadOnly Property NeueIDKonvertierungsRegel As String
        Get
            NeueIDKonvertierungsRegel = m_Res.Read_ResX(i_Language, "Neue ID-Konvertierungsregel")
        End Get
    End Property

    ''' <summary>
    ''' Brackets escape the reserved word Error so it can be used as a property name.
    ''' </summary>
    Public ReadOnly Property [Error] As String
        Get
            [Error] = m_Res.Read_ResX(i_Language, "Error")
        End Get
    End Property

    Public ReadOnly Property CodeConfiguration As String
        Get
            CodeConfiguration = m_Res.Read_ResX(i_Language, "CodeConfiguration")
        End Get
    End Property

    Public ReadOnly Property SecuritySuppressMessage As String
        Get
            SecuritySuppressMessage = m_Res.Read_ResX(i_Language, "SecuritySuppressMessage")
        End Get
    End Property

    Public ReadOnly Property UnbekannterFehler As String
        Get
            UnbekannterFehler = m_Res.Read_ResX(i_Language, "UnbekannterFehler")
        End Get
    End Property

    Public ReadOnly Property FehlerBeimSuchenDesNamens As String
        Get
            FehlerBeimSuchenDesNamens = m_Res.Read_ResX(i_Language, "FehlerBeimSuchenDesNamens")
        End Get
    End Property

#End Region

End Class

''' <summary>
''' All texts are cached in the constructor, and the getters only return fields, so reading a
''' property never triggers a lookup.
''' </summary>
Public Class Localize_TaskDialogResult

    Private i_Language As String

    ''' <summary>
    ''' These backing fields are written only in the constructor and never changed by this class
    ''' afterwards.
    ''' </summary>
    <Browsable(False)>
    Protected _ExpandedInfo As String
    <Browsable(False)>
    Protected _ContentOneFileOnly As String
    <Browsable(False)>
    Protected _Content As String
    <Browsable(False)>
    Protected _MainInstruction As String
    <Browsable(False)>
    Protected _Folder As String
    <Browsable(False)>
    Protected _FolderOneFileOnly As String
    <Browsable(False)>
    Protected _OriginalMeasurementRoutine As String
    <Browsable(False)>
    Protected _Open As String


    Public Sub New(SelectedLanguage As String)
        i_Language = SelectedLanguage

        Try
            ' The key includes the ampersand and umlaut, so it must match the resource entry name
            ' exactly.
            _Open = m_Res.Read_ResX(i_Language, "&Öffnen")
            _OriginalMeasurementRoutine = m_Res.Read_ResX(i_Language, "OriginalMeasurementRoutine")
            _Folder = m_Res.Read_ResX(i_Language, "Folder")
            _Folder = m_Res.Read_ResX(i_Language, "Folder")
            _FolderOneFileOnly = m_Res.Read_ResX(i_Language, "FolderOneFileOnly")
            _MainInstruction = m_Res.Read_ResX(i_Language, "MainInstruction")
            _Content = m_Res.Read_ResX(i_Language, "Content")
            _ContentOneFileOnly = m_Res.Read_ResX(i_Language, "ContentOneFileOnly")
            ' ExpandedInfo is read from a key that differs from its field name, so a renamed
            ' resource key is changed on this line, not in the property.
            _ExpandedInfo = m_Res.Read_ResX(i_Language, "WannConKeineProMErstellt")
        Catch ex As Exception
            ' If one lookup fails, every lookup after it is skipped and the matching property
            ' returns Nothing.
            MessageBox.Show(ex.Message, "f", MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try
    End Sub

#Region "Strings - Entries"
    '   Opened Browser
    Public ReadOnly Property ExpandedInfo As String
        Get
            ExpandedInfo = _ExpandedInfo
        End Get
    End Property
    Public ReadOnly Property ContentOneFileOnly As String
        Get
            ContentOneFileOnly = _ContentOneFileOnly
        End Get
    End Property
    Public ReadOnly Property Content As String
        Get
            Content = _Content
        End Get
    End Property
    Public ReadOnly Property MainInstruction As String
        Get
            MainInstruction = _MainInstruction
        End Get
    End Property
    Public ReadOnly Property Folder As String
        Get
            Folder = _Folder
        End Get
    End Property
    Public ReadOnly Property FolderOneFileOnly As String
        Get
            FolderOneFileOnly = _FolderOneFileOnly
        End Get
    End Property
    Public ReadOnly Property OriginalMeasurementRoutine As String
        Get
            OriginalMeasurementRoutine = _OriginalMeasurementRoutine
        End Get
    End Property
    '   Buttons
    Public ReadOnly Property Open As String
        Get
            ' Returns the button caption cached from the "&Öffnen" key in the constructor.
            Open = _Open
        End Get
    End Property

#End Region

End Class

End Namespace
