' Supplies the menu captions of the user interface, one read-only property per caption, each
' resolved from resources through m_Res.Read_ResX using the language chosen when the instance was
' built. The language is stored once in the constructor and never changes, so a different language
' needs a new instance. Nothing is cached here: every property read calls Read_ResX again with the
' stored language and a fixed key string. Some captions get "..." appended after the lookup. One
' caption is returned as fixed text without any lookup.
Namespace ViewModel
Public Class Localize_MenuItems

    ''' <summary>
    ''' Language code passed to every Read_ResX call. It is set only in the constructor and has no
    ''' setter, so it stays fixed for the lifetime of the instance.
    ''' </summary>
    Private i_Language As String

    ' =======================================================
    ' Die 3 Schritte bei neuen Strings
    ' 1. In ResX_Generator anlegen
    ' 1.1 Visual_Studio_Template_ResX_ZZ_CustomTool im Visual Studio Template Ordner in files dort ablegen
    ' 1.2 die Strings_xyz.resx umbenennen und den richtigen Languagecode eintragen
    ' 2.In Strings_de.resX hinzufügen (Defaultlanguage). Hier wird der Wert genutzt falls es den Key in einer
    '   anderen Language nicht gibt
    ' 3. in mymenuitems_listbox.xaml die binding definieren. nur für buttons in der ListBox
    ' 4. Module_Globaldeclarations 
    ' =======================================================

    Public Sub New(ByVal SelectedLanguage As String)
        MyBase.New()
        ' The selected language is stored unchecked. An empty or unknown code is passed on to
        ' Read_ResX as it is, and the result then depends entirely on how that method handles it.
        Me.i_Language = SelectedLanguage
    End Sub

    Public ReadOnly Property File_Header As String
        Get
            ' Each getter follows the same pattern: it passes the stored language plus a key that
            ' matches the property name to Read_ResX and returns the result unchanged. A new key
            ' therefore needs both a new property here and a matching entry in the resource files.
            Return m_Res.Read_ResX(i_Language, "File_Header")
        End Get
    End Property
    Public ReadOnly Property Arbeitsbereich As String
        Get
            Return m_Res.Read_ResX(i_Language, "Arbeitsbereich")
        End Get
    End Property
    Public ReadOnly Property ArbeitsbereichÖffnen As String
        Get
            Return m_Res.Read_ResX(i_Language, "ArbeitsbereichÖffnen")
        End Get
    End Property
    Public ReadOnly Property ArbeitsbereichNeu As String
        Get
            Return m_Res.Read_ResX(i_Language, "ArbeitsbereichNeu")
        End Get
    End Property
    Public ReadOnly Property SelectLanguage As String
        Get
            Return m_Res.Read_ResX(i_Language, "SelectLanguage")
        End Get
    End Property
    Public ReadOnly Property LanguageGerman As String
        Get
            Return m_Res.Read_ResX(i_Language, "LanguageGerman")
        End Get
    End Property
    Public ReadOnly Property LanguageEnglish As String
        Get
            Return m_Res.Read_ResX(i_Language, "LanguageEnglish")
        End Get
    End Property
    Public ReadOnly Property Save As String
        Get
            Return m_Res.Read_ResX(i_Language, "Save")
        End Get
    End Property
    Public ReadOnly Property SaveAs As String
        Get
            Return m_Res.Read_ResX(i_Language, "SaveAs")
        End Get
    End Property
    Public ReadOnly Property Beenden As String
        Get
            Return m_Res.Read_ResX(i_Language, "Beenden")
        End Get
    End Property
    Public ReadOnly Property MenuItem_Logfile As String
        Get
            Return m_Res.Read_ResX(i_Language, "MenuItem_Logfile")
        End Get
    End Property
    ''' <summary>
    ''' This property has no As clause, so Visual Basic types it as Object rather than String. It
    ''' still returns whatever Read_ResX gives for the key.
    ''' </summary>
    Public ReadOnly Property VerifyMarkedFeatures
        Get
            Return m_Res.Read_ResX(i_Language, "VerifyMarkedFeatures")
        End Get
    End Property
    Public ReadOnly Property AddGroups_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "AddGroups_Header")
        End Get
    End Property
    Public ReadOnly Property DeleteGroups_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "DeleteGroups_Header")
        End Get
    End Property
    Public ReadOnly Property ExpandAllGroups_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "ExpandAllGroups_Header")
        End Get
    End Property
    Public ReadOnly Property CollapseAllGroups_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "CollapseAllGroups_Header")
        End Get
    End Property
    Public ReadOnly Property OpenFile_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "OpenFile_Header")
        End Get
    End Property
    Public ReadOnly Property OpenFileFolder_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "OpenFileFolder_Header")
        End Get
    End Property
    Public ReadOnly Property ImportCSV_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "ImportCSV_Header")
        End Get
    End Property
    Public ReadOnly Property ImportCSVDialog_Header As String
        Get
            ' This getter reuses the "ImportCSV_Header" key rather than a key of its own and
            ' appends "...". If that key resolves to "Import CSV", this property yields "Import
            ' CSV..." while ImportCSV_Header yields "Import CSV". Changing that one resource entry
            ' therefore changes both captions.
            Return m_Res.Read_ResX(i_Language, "ImportCSV_Header") & "..."
        End Get
    End Property
    Public ReadOnly Property ReadPP_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "ReadPP_Header")
        End Get
    End Property
    Public ReadOnly Property Dispatcher_Header As String
        Get
            ' The three dots are added in code after the lookup, not stored in the resource. The
            ' resource entry must not contain them itself, or the caption would end with six dots.
            Return m_Res.Read_ResX(i_Language, "Dispatcher_Header") & "..."
        End Get
    End Property
    Public ReadOnly Property ImportFUM_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "ImportFUM_Header") & "..."
        End Get
    End Property
    Public ReadOnly Property ImportFunktionsmasskatalog_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "ImportFunktionsmasskatalog_Header") & "..."
        End Get
    End Property
    Public ReadOnly Property ImportXYZFile_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "ImportXYZFile_Header") & "..."
        End Get
    End Property
    Public ReadOnly Property ExportToIP_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "ExportToIP_Header")
        End Get
    End Property
    Public ReadOnly Property ExportAllToIP_Header As String
        Get
            ' Of the export captions, only this one, ExportMarkedToIP_Header and
            ' ExportToXYZFile_Header get the "..." suffix. ExportToIP_Header,
            ' ExportToFUMFile_Header and ExportToCSVFile_Header return the lookup unchanged.
            Return m_Res.Read_ResX(i_Language, "ExportAllToIP_Header") & "..."
        End Get
    End Property
    Public ReadOnly Property ExportMarkedToIP_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "ExportMarkedToIP_Header") & "..."
        End Get
    End Property
    Public ReadOnly Property ExportToFUMFile_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "ExportToFUMFile_Header")
        End Get
    End Property
    Public ReadOnly Property ExportToXYZFile_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "ExportToXYZFile_Header") & "..."
        End Get
    End Property
    Public ReadOnly Property ExportToCSVFile_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "ExportToCSVFile_Header")
        End Get
    End Property
    Public ReadOnly Property ExpandAll_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "ExpandAll_Header")
        End Get
    End Property
    Public ReadOnly Property CollapseAll_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "CollapseAll_Header")
        End Get
    End Property
    Public ReadOnly Property UnmarkAll_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "UnmarkAll_Header")
        End Get
    End Property
    Public ReadOnly Property MarkAll_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "MarkAll_Header")
        End Get
    End Property
    Public ReadOnly Property UnmarkSelected_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "UnmarkSelected_Header")
        End Get
    End Property
    Public ReadOnly Property MarkSelected_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "MarkSelected_Header")
        End Get
    End Property
    Public ReadOnly Property CreateNewStandardPart_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "CreateNewStandardPart_Header")
        End Get
    End Property
    Public ReadOnly Property AssignExistingStandardPart_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "AssignExistingStandardPart_Header")
        End Get
    End Property
    ''' <summary>
    ''' The three Funktionsmass captions starting here are declared without a type, so they are
    ''' Object-typed like VerifyMarkedFeatures. The lookup itself works the same as for the String
    ''' properties.
    ''' </summary>
    Public ReadOnly Property VerifySelectedFunktionsmasse_Header
        Get
            Return m_Res.Read_ResX(i_Language, "VerifySelectedFunktionsmasse_Header")
        End Get
    End Property
    Public ReadOnly Property VerifyMarkedFunktionsmasse_Header
        Get
            Return m_Res.Read_ResX(i_Language, "VerifyMarkedFunktionsmasse_Header")
        End Get
    End Property
    Public ReadOnly Property ToggleFunktionsmassArt_Header
        Get
            Return m_Res.Read_ResX(i_Language, "ToggleFunktionsmassArt_Header")
        End Get
    End Property
    ''' <summary>
    ''' The seven ENUM_MERKMALART_* properties are plain key lookups with no suffix. All of them are
    ''' untyped and therefore Object-typed.
    ''' </summary>
    Public ReadOnly Property ENUM_MERKMALART_LAGE
        Get
            Return m_Res.Read_ResX(i_Language, "ENUM_MERKMALART_LAGE")
        End Get
    End Property
    Public ReadOnly Property ENUM_MERKMALART_DISTANZ
        Get
            Return m_Res.Read_ResX(i_Language, "ENUM_MERKMALART_DISTANZ")
        End Get
    End Property
    Public ReadOnly Property ENUM_MERKMALART_SYMMETRIE
        Get
            Return m_Res.Read_ResX(i_Language, "ENUM_MERKMALART_SYMMETRIE")
        End Get
    End Property
    Public ReadOnly Property ENUM_MERKMALART_TMAX
        Get
            Return m_Res.Read_ResX(i_Language, "ENUM_MERKMALART_TMAX")
        End Get
    End Property
    Public ReadOnly Property ENUM_MERKMALART_UNKNOWN
        Get
            Return m_Res.Read_ResX(i_Language, "ENUM_MERKMALART_UNKNOWN")
        End Get
    End Property
    Public ReadOnly Property ENUM_MERKMALART_DISTANZMAX
        Get
            Return m_Res.Read_ResX(i_Language, "ENUM_MERKMALART_DISTANZMAX")
        End Get
    End Property
    Public ReadOnly Property ENUM_MERKMALART_DISTANZMIN
        Get
            Return m_Res.Read_ResX(i_Language, "ENUM_MERKMALART_DISTANZMIN")
        End Get
    End Property
    ''' <summary>
    ''' FzStrukturKz_On and FzStrukturKz_Off form a pair of separate keys, each resolved on its own.
    ''' No logic here chooses between them.
    ''' </summary>
    Public ReadOnly Property FzStrukturKz_On
        Get
            Return m_Res.Read_ResX(i_Language, "FzStrukturKz_On")
        End Get
    End Property
    Public ReadOnly Property FzStrukturKz_Off
        Get
            Return m_Res.Read_ResX(i_Language, "FzStrukturKz_Off")
        End Get
    End Property
    Public ReadOnly Property GroupSelected_Header As String
        Get
            ' The "..." suffix is appended here, while the neighbouring MarkCurrentGroup captions
            ' are returned unchanged.
            Return m_Res.Read_ResX(i_Language, "GroupSelected_Header") & "..."
        End Get
    End Property
    Public ReadOnly Property MarkCurrentGroup_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "MarkCurrentGroup_Header")
        End Get
    End Property
    Public ReadOnly Property MarkCurrentGroupExclusive_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "MarkCurrentGroupExclusive_Header")
        End Get
    End Property
    Public ReadOnly Property View_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "View_Header")
        End Get
    End Property
    Public ReadOnly Property Settings_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "Settings_Header")
        End Get
    End Property
    Public ReadOnly Property IPDFile_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "IPDFile_Header")
        End Get
    End Property
    Public ReadOnly Property MenuItem_ViewVWMPs As String
        Get
            Return m_Res.Read_ResX(i_Language, "MenuItem_ViewVWMPs")
        End Get
    End Property
    Public ReadOnly Property MenuItem_SaveCMStatus As String
        Get
            ' Like the other suffixed captions, the dots are concatenated after Read_ResX returns,
            ' so they appear in every language.
            Return m_Res.Read_ResX(i_Language, "MenuItem_SaveCMStatus") & "..."
        End Get
    End Property
    Public ReadOnly Property MenuItem_ViewSortedLists As String
        Get
            Return m_Res.Read_ResX(i_Language, "MenuItem_ViewSortedLists")
        End Get
    End Property
    Public ReadOnly Property MenuItem_SelectFeatureinDatagrid As String
        Get
            ' This caption skips Read_ResX entirely and returns the same fixed text whatever
            ' i_Language holds. Changing it means editing this string, not a resource file.
            Return "Feature im Datagrid auswählen"
        End Get
    End Property
    Public ReadOnly Property Einrichten_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "Einrichten_Header")
        End Get
    End Property
    Public ReadOnly Property EinrichtenSpiegeln_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "EinrichtenSpiegeln_Header")
        End Get
    End Property
    Public ReadOnly Property Dateisystem_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "Dateisystem_Header")
        End Get
    End Property
    Public ReadOnly Property DateisystemAnzeigen_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "DateisystemAnzeigen_Header")
        End Get
    End Property
    Public ReadOnly Property DateisystemExport_Header As String
        Get
            ' Export and Import under Dateisystem both add "...", while Dateisystem_Header and
            ' DateisystemAnzeigen_Header return the plain lookup.
            Return m_Res.Read_ResX(i_Language, "DateisystemExport_Header") & "..."
        End Get
    End Property
    ''' <summary>
    ''' Last caption of the class. It follows the same lookup-plus-suffix pattern as
    ''' DateisystemExport_Header, using its own key.
    ''' </summary>
    Public ReadOnly Property DateisystemImport_Header As String
        Get
            Return m_Res.Read_ResX(i_Language, "DateisystemImport_Header") & "..."
        End Get
    End Property

End Class
End Namespace
