' Generates two XML resource files of interface text, one German ("de") and one English ("gb"),
' and looks up single strings in them by key. The parameterless constructor works out a folder
' from the per-user application data path, stores the two file paths and calls Make_ResX for each
' language. Make_ResX opens a ResXResourceWriter, adds a block of keys, then calls the private
' Localize_* helpers in a fixed order so each can append its own group of keys to the same writer,
' and finally closes it. Read_ResX reopens the matching file on every call and scans it for the
' requested key. The files are rebuilt from these literals on each construction, so the values in
' this code are what any later lookup returns.
Imports System.Resources
Imports System.Windows

''' <summary>
''' The module exists to hold the nested StringRes class, which callers reach as
''' Localization.StringRes or just StringRes.
''' </summary>
Module Localization
    ''' <summary>
    ''' One instance both writes the language files and answers lookups, and both depend on the path
    ''' fields that only the parameterless constructor fills in.
    ''' </summary>
    Public Class StringRes

        ''' <summary>
        ''' Declared with Dim and no type, so at class level it is a private field of type Object;
        ''' the rkInstall property casts it back to a RegistryKey on every read.
        ''' </summary>
        Dim _rkInstall
        ''' <summary>
        ''' These four private fields are also untyped Objects holding full file paths; the Make
        ''' paths are where the writer saves, the Read paths are where lookups open, and the
        ''' constructor sets each Read path equal to its Make path so lookups read the files just
        ''' generated.
        ''' </summary>
        Dim MakeRESX_de, MakeRESX_gb, ReadRESX_de, ReadRESX_gb

        ''' <summary>
        ''' Uses no arguments and leaves _rkInstall as Nothing; all errors raised while building the
        ''' paths are shown in a warning box instead of being thrown, so the object is always
        ''' created even when its paths were never set.
        ''' </summary>
        Sub New()
            Try
                ' Start marker for the trace output; it pairs with the SUCCESS line below so the
                ' trace log shows how long file generation took.
                Trace.WriteLine("Language resource by .resx " & Helper_NS.DateHelper.GetTime)

                Dim path As String
                ' The path this property returns ends in folders built from the assembly's
                ' company, product and version attributes; the loop below drops the last one, so
                ' the files go in the product folder one level up.
                path = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
                Dim mainDirectory As String()

                ' Splitting on the backslash gives one element per folder; for "C:\A\B\C" the
                ' result is {"C:", "A", "B", "C"}, a length of 4.
                mainDirectory = path.Split("\"c)

                ' The variable is reused to rebuild the path from the pieces, so it must be
                ' cleared first.
                path = String.Empty
                ' Going up to Length - 2 skips the last element: for {"C:", "A", "B", "C"} the
                ' indexes 0 to 2 give "C:\A\B\" with a trailing backslash; a path with no
                ' backslash gives one element, the loop never runs and the empty path makes the
                ' DirectoryInfo constructor throw, which the handler below reports.
                For i = 0 To mainDirectory.Length - 2
                    path = path & mainDirectory(i) & "\"
                Next

                ' DirectoryInfo is used only to turn the rebuilt string into its full absolute
                ' form through FullName; no directory is created or checked here.
                Dim dinf_path As New System.IO.DirectoryInfo(path)

                ' Each language gets its own file with the language code placed before the .resx
                ' extension; these names are what Read_ResX later opens.
                MakeRESX_de = dinf_path.FullName & "\PCDRenameTool_Lang_StringRes.de.resx"
                MakeRESX_gb = dinf_path.FullName & "\PCDRenameTool_Lang_StringRes.gb.resx"

                ' The read paths are copies of the write paths, which means a lookup always reads
                ' the file this constructor last generated.
                ReadRESX_de = MakeRESX_de
                ReadRESX_gb = MakeRESX_gb

                ' Both files are rebuilt from scratch on every construction, overwriting any
                ' earlier content, so edits made by hand to the files do not survive the next
                ' start. Make_ResX catches its own errors, so a failure for "de" still lets "gb"
                ' run.
                Make_ResX("de")
                Make_ResX("gb")

                ' Because Make_ResX never lets an exception escape, this line is also reached when
                ' one of the files failed; it only proves the path setup worked.
                Trace.WriteLine("Language resource by .resx SUCCESS " & Helper_NS.DateHelper.GetTime)

            Catch ex As Exception
                ' Only errors from the path setup reach this point; the message is shown with an
                ' empty caption and the instance stays usable for whatever fields were already
                ' assigned.
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try
        End Sub

        ''' <summary>
        ''' Stores only the registry key. The path fields stay Nothing and no files are generated,
        ''' so Read_ResX and Make_ResX need an instance built by the parameterless constructor.
        ''' </summary>
        Sub New(rkInstall As Microsoft.Win32.RegistryKey)
            _rkInstall = rkInstall
        End Sub

        ''' <summary>
        ''' Protected, so only this class and classes derived from it can reach the key; it wraps
        ''' the untyped field so callers work with a RegistryKey.
        ''' </summary>
        Protected Property rkInstall As Microsoft.Win32.RegistryKey
            Get
                ' DirectCast passes Nothing through unchanged and would throw InvalidCastException
                ' for any other type; the field is only ever set from RegistryKey values, so it
                ' holds a key or Nothing.
                Return DirectCast(_rkInstall, Microsoft.Win32.RegistryKey)
            End Get
            Set(value As Microsoft.Win32.RegistryKey)
                _rkInstall = value
            End Set
        End Property


        ''' <summary>
        ''' Put after a caption that a value follows.
        ''' </summary>
        Public ReadOnly Property MachineSeparator As String = ":"

        ''' <summary>
        ''' Returns the text stored under key in the file for language. It opens the file again on
        ''' each call and walks the entries in order until the first name that matches, so a lookup
        ''' costs a full parse of the file. For example, ("de", "ID_mni_Help") gives "Hilfe" and
        ''' ("fr", "ID_mni_Help") gives "Help" from the English file. Errors while opening or
        ''' parsing the file are not caught here and reach the caller.
        ''' </summary>
        Public Function Read_ResX(language As String, key As String) As String
            Dim value As String
            Dim myResXResourceReader As ResXResourceReader

            ' Only "de" picks the German file. "gb" and every other value, including "DE", Nothing
            ' or an empty string, fall through to the English file, so an unknown language code
            ' never causes an error.
            Select Case language
                Case "de"
                    myResXResourceReader = New ResXResourceReader(DirectCast(ReadRESX_de, String))
                Case "gb"
                    myResXResourceReader = New ResXResourceReader(DirectCast(ReadRESX_gb, String))
                ' The default branch repeats the "gb" choice, so English acts as the fallback
                ' language.
                Case Else
                    myResXResourceReader = New ResXResourceReader(DirectCast(ReadRESX_gb, String))
            End Select

            ' Make IDictionaryEnumerator var for reading .resx
            Dim myReader As Collections.IDictionaryEnumerator = myResXResourceReader.GetEnumerator
            ' The reader loads the file on the first MoveNext, so a missing or malformed file
            ' raises its exception here, at the start of the loop.
            Do While myReader.MoveNext
                Dim Entry As DictionaryEntry = _
                    DirectCast(myReader.Current, DictionaryEntry)

                ' Names are matched by comparing the entry's key string with the argument, so the
                ' key must be spelled exactly as it was stored in the file.
                If Entry.Key.ToString = key Then
                    value = Entry.Value.ToString
                    ' The reader is closed before the early return so the file is released;
                    ' otherwise Make_ResX could find the file still in use the next time it
                    ' writes.
                    myResXResourceReader.Close()
                    Return value
                End If
            Loop

            ' This line is reached only when no entry matched, and it closes the reader on that
            ' path.
            myResXResourceReader.Close()

            ' A missing key returns an empty string. Many keys are also stored with "" as their
            ' text, so a caller cannot tell a missing key from an empty entry.
            Return ""
        End Function


        ''' <summary>
        ''' Writes the complete resource file for curLanguage. It opens the writer on that
        ''' language's path, adds the numbered ID_txt_Resource_* keys, then calls each Localize_*
        ''' helper with the same writer and language, and only then closes the writer. Every error
        ''' is reported in a message box and not passed on, so the constructor continues with the
        ''' next language.
        ''' </summary>
        Public Sub Make_ResX(curLanguage As String)
            ' Starts as Nothing so the check after the Select can tell whether a supported
            ' language created a writer.
            Dim resXWriter As ResXResourceWriter = Nothing

            Try
                ' Only "de" and "gb" create a writer; any other value leaves it Nothing and leads
                ' to the exception thrown below.
                Select Case curLanguage
                    Case "de"
                        resXWriter = New ResXResourceWriter(DirectCast(MakeRESX_de, String))

                        ' The German and English blocks add the same key names in the same order,
                        ' from ID_txt_Resource_01 to ID_txt_Resource_72 including ID_txt_Header_04
                        ' and ID_btn_3DMExport, so each key exists in both files even where its
                        ' text is empty.
                        resXWriter.AddResource("ID_txt_Resource_01", "")
                        resXWriter.AddResource("ID_txt_Resource_02", "")
                        resXWriter.AddResource("ID_txt_Resource_03", "")
                        resXWriter.AddResource("ID_txt_Resource_04", "")
                        ' This text is the same as ID_msg_7601 in Localize_Messages; the vbCrLf
                        ' joins make it a multi-line message with blank lines, and the line breaks
                        ' are stored in the file as they are.
                        resXWriter.AddResource("ID_txt_Resource_05", "Sicher, dass Sie das Programm jetzt beenden willen" & vbCrLf & _
                                                      " " & vbCrLf & _
                                                      "Diese Nachricht kann als Vorlage nicht geändert werden. " & vbCrLf & _
                                                      "Ändern Sie diese im nachtäglichen Dialog." & vbCrLf & _
                                                      " " & vbCrLf)
                        ' The {0} to {3} slots are positional: a caller that formats this text
                        ' must pass four values in the order machine, probe scheme, tip and
                        ' workspace, which matches the labels. The same text is stored again as
                        ' ID_msg_7602.
                        resXWriter.AddResource("ID_txt_Resource_06", "Benennung mit fehlerhaften Namen. " & vbCrLf & _
                                                      "Neue Benennung auf PCD-Datei" & vbCrLf & _
                                                      "Machine: {0}" & vbCrLf & _
                                                      "ProbeScheme: {1}" & vbCrLf & _
                                                      "Tip: {2}" & vbCrLf & _
                                                      "Workspace: {3}" & vbCrLf)
                        resXWriter.AddResource("ID_txt_Resource_07", "")
                        resXWriter.AddResource("ID_txt_Resource_08", "")
                        resXWriter.AddResource("ID_txt_Resource_09", "")
                        resXWriter.AddResource("ID_txt_Resource_10", "")
                        resXWriter.AddResource("ID_txt_Resource_11", "")
                        ' The German file uses the singular "Profile" for this key, while the
                        ' English block below stores "Profiles".
                        resXWriter.AddResource("ID_txt_Resource_12", "Profile")
                        resXWriter.AddResource("ID_txt_Header_04", "IO")
                        resXWriter.AddResource("ID_txt_Resource_14", "")
                        resXWriter.AddResource("ID_txt_Resource_15", "")
                        resXWriter.AddResource("ID_txt_Resource_16", "")
                        resXWriter.AddResource("ID_txt_Resource_17", "")
                        resXWriter.AddResource("ID_txt_Resource_18", "")
                        resXWriter.AddResource("ID_txt_Resource_19", "")
                        ' A two-line value, the same text as the German tooltip ID_ttp_btn_close;
                        ' the first line is a short caption and the second explains it.
                        resXWriter.AddResource("ID_txt_Resource_20", "Zurück" & vbCrLf & _
                                                      "Das Fenster minimieren ohne die Konvertierung zu starten.")
                        resXWriter.AddResource("ID_txt_Resource_21", "Einstellungen")
                        resXWriter.AddResource("ID_txt_Resource_22", "Verfügbare Profile")
                        resXWriter.AddResource("ID_txt_Resource_23", "IO")
                        resXWriter.AddResource("ID_txt_Resource_24", "")
                        resXWriter.AddResource("ID_txt_Resource_25", "")
                        resXWriter.AddResource("ID_txt_Resource_26", "")
                        resXWriter.AddResource("ID_txt_Resource_27", "")
                        resXWriter.AddResource("ID_btn_3DMExport", "3DM CAD-Export")
                        resXWriter.AddResource("ID_txt_Resource_29", "")
                        resXWriter.AddResource("ID_txt_Resource_30", "")
                        resXWriter.AddResource("ID_txt_Resource_31", "")
                        resXWriter.AddResource("ID_txt_Resource_32", "Beispiel: Von")
                        resXWriter.AddResource("ID_txt_Resource_33", "Nach")
                        resXWriter.AddResource("ID_txt_Resource_34", "Von welchem Namen")
                        resXWriter.AddResource("ID_txt_Resource_35", "")
                        resXWriter.AddResource("ID_txt_Resource_36", "")
                        resXWriter.AddResource("ID_txt_Resource_37", "")
                        resXWriter.AddResource("ID_txt_Resource_38", "")
                        resXWriter.AddResource("ID_txt_Resource_39", "")
                        resXWriter.AddResource("ID_txt_Resource_40", "")
                        resXWriter.AddResource("ID_txt_Resource_41", "")
                        resXWriter.AddResource("ID_txt_Resource_42", "")
                        resXWriter.AddResource("ID_txt_Resource_43", "")
                        resXWriter.AddResource("ID_txt_Resource_44", "")
                        resXWriter.AddResource("ID_txt_Resource_45", "")
                        resXWriter.AddResource("ID_txt_Resource_46", "")
                        resXWriter.AddResource("ID_txt_Resource_47", "")
                        resXWriter.AddResource("ID_txt_Resource_48", "")
                        resXWriter.AddResource("ID_txt_Resource_49", "")
                        resXWriter.AddResource("ID_txt_Resource_50", "")
                        resXWriter.AddResource("ID_txt_Resource_51", "")
                        resXWriter.AddResource("ID_txt_Resource_52", "")
                        resXWriter.AddResource("ID_txt_Resource_53", "")
                        resXWriter.AddResource("ID_txt_Resource_54", "")
                        resXWriter.AddResource("ID_txt_Resource_55", "")
                        resXWriter.AddResource("ID_txt_Resource_56", "")
                        resXWriter.AddResource("ID_txt_Resource_57", "")
                        resXWriter.AddResource("ID_txt_Resource_58", "")
                        resXWriter.AddResource("ID_txt_Resource_59", "")
                        resXWriter.AddResource("ID_txt_Resource_60", "")
                        resXWriter.AddResource("ID_txt_Resource_61", "")
                        resXWriter.AddResource("ID_txt_Resource_62", "")
                        resXWriter.AddResource("ID_txt_Resource_63", "")
                        resXWriter.AddResource("ID_txt_Resource_64", "")
                        resXWriter.AddResource("ID_txt_Resource_65", "")
                        resXWriter.AddResource("ID_txt_Resource_66", "")
                        resXWriter.AddResource("ID_txt_Resource_67", "")
                        resXWriter.AddResource("ID_txt_Resource_68", "")
                        resXWriter.AddResource("ID_txt_Resource_69", "")
                        resXWriter.AddResource("ID_txt_Resource_70", "")
                        resXWriter.AddResource("ID_txt_Resource_71", "")
                        resXWriter.AddResource("ID_txt_Resource_72", "")

                    ' The English block keeps the same key order as the German block, but many of
                    ' its entries have text where the German ones are empty, and the reverse.
                    Case "gb"
                        resXWriter = New ResXResourceWriter(DirectCast(MakeRESX_gb, String))

                        resXWriter.AddResource("ID_txt_Resource_01", "")
                        resXWriter.AddResource("ID_txt_Resource_02", "")
                        resXWriter.AddResource("ID_txt_Resource_03", "")
                        resXWriter.AddResource("ID_txt_Resource_04", "")
                        resXWriter.AddResource("ID_txt_Resource_05", "")
                        resXWriter.AddResource("ID_txt_Resource_06", "")
                        resXWriter.AddResource("ID_txt_Resource_07", "")
                        resXWriter.AddResource("ID_txt_Resource_08", "")
                        resXWriter.AddResource("ID_txt_Resource_09", "")
                        resXWriter.AddResource("ID_txt_Resource_10", "")
                        resXWriter.AddResource("ID_txt_Resource_11", "")
                        resXWriter.AddResource("ID_txt_Resource_12", "Profiles")
                        resXWriter.AddResource("ID_txt_Header_04", "IO")
                        resXWriter.AddResource("ID_txt_Resource_14", "")
                        resXWriter.AddResource("ID_txt_Resource_15", "")
                        resXWriter.AddResource("ID_txt_Resource_16", "")
                        resXWriter.AddResource("ID_txt_Resource_17", "")
                        resXWriter.AddResource("ID_txt_Resource_18", "")
                        ' The English file puts "Cancel" under ID_txt_Resource_19, while the
                        ' German block leaves that key empty and puts its back-button text under
                        ' ID_txt_Resource_20.
                        resXWriter.AddResource("ID_txt_Resource_19", "Cancel")
                        resXWriter.AddResource("ID_txt_Resource_20", "")
                        resXWriter.AddResource("ID_txt_Resource_21", "Settings")
                        resXWriter.AddResource("ID_txt_Resource_22", "Available Profiles")
                        resXWriter.AddResource("ID_txt_Resource_23", "IO")
                        resXWriter.AddResource("ID_txt_Resource_24", "")
                        resXWriter.AddResource("ID_txt_Resource_25", "")
                        resXWriter.AddResource("ID_txt_Resource_26", "")
                        resXWriter.AddResource("ID_txt_Resource_27", "")
                        resXWriter.AddResource("ID_btn_3DMExport", "3DM CAD-Export")
                        resXWriter.AddResource("ID_txt_Resource_29", "")
                        resXWriter.AddResource("ID_txt_Resource_30", "")
                        resXWriter.AddResource("ID_txt_Resource_31", "")
                        resXWriter.AddResource("ID_txt_Resource_32", "")
                        resXWriter.AddResource("ID_txt_Resource_33", "")
                        resXWriter.AddResource("ID_txt_Resource_34", "")
                        resXWriter.AddResource("ID_txt_Resource_35", "")
                        resXWriter.AddResource("ID_txt_Resource_36", "")
                        resXWriter.AddResource("ID_txt_Resource_37", "")
                        resXWriter.AddResource("ID_txt_Resource_38", "")
                        resXWriter.AddResource("ID_txt_Resource_39", "")
                        resXWriter.AddResource("ID_txt_Resource_40", "")
                        resXWriter.AddResource("ID_txt_Resource_41", "")
                        ' The text stored here is another key's name. Read_ResX does not resolve
                        ' such values further, so a lookup of ID_txt_Resource_42 returns the
                        ' literal string "ID_txt_Resource_64".
                        resXWriter.AddResource("ID_txt_Resource_42", "ID_txt_Resource_64")
                        resXWriter.AddResource("ID_txt_Resource_43", "")
                        resXWriter.AddResource("ID_txt_Resource_44", "")
                        resXWriter.AddResource("ID_txt_Resource_45", "")
                        resXWriter.AddResource("ID_txt_Resource_46", "")
                        resXWriter.AddResource("ID_txt_Resource_47", "")
                        resXWriter.AddResource("ID_txt_Resource_48", "")
                        resXWriter.AddResource("ID_txt_Resource_49", "")
                        resXWriter.AddResource("ID_txt_Resource_50", "")
                        resXWriter.AddResource("ID_txt_Resource_51", "")
                        resXWriter.AddResource("ID_txt_Resource_52", "")
                        resXWriter.AddResource("ID_txt_Resource_53", "")
                        resXWriter.AddResource("ID_txt_Resource_54", "")
                        resXWriter.AddResource("ID_txt_Resource_55", "")
                        resXWriter.AddResource("ID_txt_Resource_56", "")
                        resXWriter.AddResource("ID_txt_Resource_57", "")
                        resXWriter.AddResource("ID_txt_Resource_58", "")
                        resXWriter.AddResource("ID_txt_Resource_59", "")
                        resXWriter.AddResource("ID_txt_Resource_60", "")
                        resXWriter.AddResource("ID_txt_Resource_61", "")
                        resXWriter.AddResource("ID_txt_Resource_62", "")
                        ' In the English file these entries hold their own key name as their text,
                        ' so a lookup returns the key name and that is what gets displayed.
                        resXWriter.AddResource("ID_txt_Resource_63", "ID_txt_Resource_63")
                        resXWriter.AddResource("ID_txt_Resource_64", "ID_txt_Resource_64")
                        resXWriter.AddResource("ID_txt_Resource_65", "")
                        resXWriter.AddResource("ID_txt_Resource_66", "ID_txt_Resource_66")
                        resXWriter.AddResource("ID_txt_Resource_67", "ID_txt_Resource_67")
                        resXWriter.AddResource("ID_txt_Resource_68", "ID_txt_Resource_68")
                        resXWriter.AddResource("ID_txt_Resource_69", "ID_txt_Resource_69")
                        resXWriter.AddResource("ID_txt_Resource_70", "ID_txt_Resource_70")
                        resXWriter.AddResource("ID_txt_Resource_71", "")
                        resXWriter.AddResource("ID_txt_Resource_72", "")

                End Select

                ' The helpers only run when a supported language created a writer, so they never
                ' see a Nothing writer.
                If resXWriter IsNot Nothing Then
                    ' The calls add their keys in this order, which is also the order of the
                    ' entries in the file and the order Read_ResX searches. The helpers from here
                    ' up to Localize_Title have no error handler, so an exception in any of them
                    ' jumps to the Catch below and skips the remaining helpers and Close. The
                    ' helpers from Localize_Buttons on show their own error and return, so
                    ' generation goes on.
                    Localize_WorkSpaceSettings(resXWriter, curLanguage)

                    Localize_SetupConfigurationWindow(resXWriter, curLanguage)

                    ' The five user-control helpers each cover one panel of the rename setup; they
                    ' are independent of each other and only need the shared writer.
                    Localize_UserControl_RenameConfiguration(resXWriter, curLanguage)
                    Localize_UserControl_IDRenameRules(resXWriter, curLanguage)
                    Localize_UserControl_TipConvertRule(resXWriter, curLanguage)
                    Localize_UserControl_LoadProbeConvertRule(resXWriter, curLanguage)
                    Localize_UserControl_LoadMachineConvertRule(resXWriter, curLanguage)

                    ' VB allows the umlaut in this identifier; the helper adds the main activity
                    ' labels, among them ID_btn_3DMExport, which the numbered block above also
                    ' adds.
                    Localize_Hauptaktivitäten(resXWriter, curLanguage)

                    Localize_Window_IDRule(resXWriter, curLanguage)

                    ' Menu, title, button and header texts come after the window and control
                    ' groups; all of them go through the same writer.
                    Localize_MenuItems(resXWriter, curLanguage)

                    Localize_Title(resXWriter, curLanguage)

                    Localize_Buttons(resXWriter, curLanguage)

                    Localize_Header(resXWriter, curLanguage)

                    Localize_Tooltip(resXWriter, curLanguage)

                    ' Localize_Text and Localize_Tooltip both stand inside the "LanguageChanged
                    ' Window" region; their keys drive the language selection texts and the
                    ' multi-line tooltips.
                    Localize_Text(resXWriter, curLanguage)

                    Localize_Messages(resXWriter, curLanguage)

                    Localize_Activities(resXWriter, curLanguage)

                    ' for TaskDialog
                    Call Localize_TaskDialog_KeepWorkspaceConvertRule(resXWriter, curLanguage)
                    ' The Call keyword is optional in VB; these four helpers add the task dialog
                    ' texts after the activities, last before the file is completed.
                    Call Localize_TaskDialog_KeepFilesystemConvertRule(resXWriter, curLanguage)
                    Call Localize_TaskDialog_RenameWorkspaceConvertRule(resXWriter, curLanguage)
                    Call Localize_TaskDialog_ResultOfConversion(resXWriter, curLanguage)

                    ' Closing the writer finishes the XML document and releases the file, so
                    ' Read_ResX can open it afterwards; none of the helpers reassign their ByRef
                    ' parameter, so this is the same writer that was opened above.
                    resXWriter.Close()
                Else
                    ' The German message of this exception appears as the body of the warning box
                    ' below, under a caption with the same meaning.
                    Throw New Exception("Die Resource wurde nicht richtig erstellt.")
                End If

            Catch ex As Exception
                ' Swallows all errors, including the unsupported-language case, so Make_ResX never
                ' throws. The caller has no return value to check and learns of a failure only
                ' through this box.
                MessageBox.Show(ex.Message, "Die Resource wurde nicht richtig erstellt", MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try
        End Sub

#Region "Activities"

        ''' <summary>
        ''' Adds the labels for the rename-rules control: a heading, the prefix conversion caption
        ''' and the three prefix choices to lower case, to upper case or unchanged. A language other
        ''' than "de" or "gb" adds nothing, but Make_ResX only calls it with those two.
        ''' </summary>
        Private Sub Localize_UserControl_IDRenameRules(ByRef w As ResXResourceWriter, sLanguage As String)
            Select Case sLanguage
                Case "de"
                    ' The German and English cases use the same five key names, so the control can
                    ' look up either language with identical keys.
                    w.AddResource("ID_txt_IDRenameRules", "Umbenennungs-Regeln")
                    w.AddResource("ID_txt_ConvertPrefix", "Konvertiere Prefix: ")
                    w.AddResource("ID_txt_ToLower", "zu Kleinbuchstaben")
                    w.AddResource("ID_txt_ToUpper", "zu Großbuchstaben")
                    w.AddResource("ID_txt_NeverChangePrefix", "Prefix niemals ändern")
                ' The English texts here are short forms such as "toLower" and "toUpper", not full
                ' sentences like the German ones.
                Case "gb"
                    w.AddResource("ID_txt_IDRenameRules", "Renamerules")
                    w.AddResource("ID_txt_ConvertPrefix", "Convert Prefix: ")
                    w.AddResource("ID_txt_ToLower", "toLower")
                    w.AddResource("ID_txt_ToUpper", "toUpper")
                    w.AddResource("ID_txt_NeverChangePrefix", "Never change prefix")
            End Select

        End Sub

        ''' <summary>
        ''' Adds the captions and tooltips for the tip conversion rule; ID_txt_* keys are label
        ''' texts and ID_ttp_* keys are tooltip texts for the same elements.
        ''' </summary>
        Private Sub Localize_UserControl_TipConvertRule(ByRef w As ResXResourceWriter, sLanguage As String)

            Select Case sLanguage
                Case "de"
                    w.AddResource("ID_txt_ConvertTip", "Konvertiere Tip: ")
                    w.AddResource("ID_txt_TipConvertRule_02", "")
                    ' "1XX" is part of the displayed text and is written to the file literally; no
                    ' formatting slot is involved.
                    w.AddResource("ID_txt_AddNumber", "Zahl anhängen (Schema 1XX) aktiv: ")
                    w.AddResource("ID_txt_ConvertTip_Rule001", "Beispiel: Von")
                    w.AddResource("ID_txt_ConvertTip_Rule002", "Nach")
                    w.AddResource("ID_ttp_ConvertTip_Rule001", "Von welchem Namen")
                    w.AddResource("ID_ttp_ConvertTip_Rule002", "Zu diesem kurzem Namen")
                    ' Only the German file gets this long explanatory tooltip; the English case
                    ' below stores an empty string under the same key, and Read_ResX returns ""
                    ' for it.
                    w.AddResource("ID_ttp_AddNumber", "Wichtig falls erkannt wird das bei 3D Labs Kopf Tastereigenschaften nicht die alphanummerische Kurzbezeichnung sind und der Tastername eindeutig zugeordnet werden soll.")
                    w.AddResource("ID_txt_TipConvertRule_09", "")
                    w.AddResource("ID_txt_TipConvertRule_10", "")
                    w.AddResource("ID_txt_TipConvertRule_11", "")
                    w.AddResource("ID_txt_TipConvertRule_12", "")
                    w.AddResource("ID_txt_TipConvertRule_13", "")
                ' The English case leaves the example and tooltip entries empty, so a lookup in
                ' English returns "" for them.
                Case "gb"
                    w.AddResource("ID_txt_ConvertTip", "Convert Tip: ")
                    w.AddResource("ID_txt_TipConvertRule_02", "")
                    w.AddResource("ID_txt_AddNumber", "append number (Schema 1XX) active: ")
                    w.AddResource("ID_txt_ConvertTip_Rule001", "")
                    w.AddResource("ID_txt_ConvertTip_Rule002", "")
                    w.AddResource("ID_txt_ConvertTip_Rule002", "")
                    w.AddResource("ID_ttp_ConvertTip_Rule001", "")
                    w.AddResource("ID_ttp_ConvertTip_Rule002", "")
                    w.AddResource("ID_ttp_AddNumber", "")
                    w.AddResource("ID_txt_TipConvertRule_09", "")
                    w.AddResource("ID_txt_TipConvertRule_10", "")
                    w.AddResource("ID_txt_TipConvertRule_11", "")
                    w.AddResource("ID_txt_TipConvertRule_12", "")
                    w.AddResource("ID_txt_TipConvertRule_13", "")
            End Select
        End Sub

        ''' <summary>
        ''' Adds the probe scheme conversion labels: the heading and the "to" word for the "from
        ''' scheme to scheme" row, plus two tooltips that only the German file fills.
        ''' </summary>
        Private Sub Localize_UserControl_LoadProbeConvertRule(ByRef w As ResXResourceWriter, sLanguage As String)
            Select Case sLanguage
                Case "de"
                    w.AddResource("ID_txt_ConvertProbe", "Konvertiere Tasterschema: ")
                    w.AddResource("ID_ttp_ConvertProbe_Rule001", "Von welchem Schema")
                    w.AddResource("ID_ttp_ConvertProbe_Rule002", "Zu diesem Schema konvertieren")
                    w.AddResource("ID_txt_ConvertProbeNew", "nach")
                Case "gb"
                    w.AddResource("ID_txt_ConvertProbe", "Convert probe system: ")
                    w.AddResource("ID_ttp_ConvertProbe_Rule001", "")
                    w.AddResource("ID_ttp_ConvertProbe_Rule002", "")
                    w.AddResource("ID_txt_ConvertProbeNew", "to")
            End Select
        End Sub

        ''' <summary>
        ''' Adds the machine conversion heading and the lower-case from/to words used around the
        ''' machine name fields.
        ''' </summary>
        Private Sub Localize_UserControl_LoadMachineConvertRule(ByRef w As ResXResourceWriter, sLanguage As String)
            Select Case sLanguage
                Case "de"
                    w.AddResource("ID_txt_LoadMachineConvertName", "Konvertiere Messmaschine: ")
                    ' This key differs from ID_txt_From in Localize_Hauptaktivitäten only by
                    ' letter case; both exist in the file as separate entries because Read_ResX
                    ' compares names exactly.
                    w.AddResource("ID_txt_from", "von")
                    w.AddResource("ID_txt_to", "nach")
                Case "gb"
                    w.AddResource("ID_txt_LoadMachineConvertName", "Convert Machine: ")
                    w.AddResource("ID_txt_from", "from")
                    w.AddResource("ID_txt_to", "to")
            End Select
        End Sub

        ''' <summary>
        ''' Adds the texts for the rename configuration control: the profile list headings, the
        ''' rename action, the drop-down text and the name-position label; the numbered _03 and _07
        ''' keys stay empty in both languages.
        ''' </summary>
        Private Sub Localize_UserControl_RenameConfiguration(ByRef w As ResXResourceWriter, sLanguage As String)
            Select Case sLanguage
                Case "de"
                    w.AddResource("ID_txt_AvailableRenameProfiles", "Verfügbare Profile")
                    w.AddResource("ID_txt_RenameConfigurations", "Profile")
                    w.AddResource("ID_txt_RenameConfiguration_03", "")
                    w.AddResource("ID_txt_Renameprofile", "Profil umbenennen")
                    ' In English this value is the same "Rename profile" as ID_txt_Renameprofile;
                    ' in German the two differ.
                    w.AddResource("ID_txt_DropDownText", "Umbenennungsprofil")
                    w.AddResource("ID_txt_RenameConfiguration_06", "Stelle des Namens")
                    w.AddResource("ID_txt_RenameConfiguration_07", "")
                Case "gb"
                    w.AddResource("ID_txt_AvailableRenameProfiles", "Available Profiles")
                    w.AddResource("ID_txt_RenameConfigurations", "Profiles")
                    w.AddResource("ID_txt_RenameConfiguration_03", "")
                    w.AddResource("ID_txt_Renameprofile", "Rename profile")
                    w.AddResource("ID_txt_DropDownText", "Rename profile")
                    w.AddResource("ID_txt_RenameConfiguration_06", "Position in name")
                    w.AddResource("ID_txt_RenameConfiguration_07", "")
            End Select

        End Sub

        ''' <summary>
        ''' Adds the texts for the setup configuration window, which lists the software found and
        ''' the default profiles that will be added.
        ''' </summary>
        Private Sub Localize_SetupConfigurationWindow(ByRef w As ResXResourceWriter, sLanguage As String)
            Select Case sLanguage
                Case "de"
                    ' The backticks are part of the stored German text and are returned as they
                    ' are.
                    w.AddResource("ID_txt_CreateSetupConfiguration", "Bitte konfigurieren Sie Ihr`e Standardprofil`e")
                    w.AddResource("ID_txt_InstalledTemplates", "Gefundene Software")
                    w.AddResource("ID_txt_SetupConfiguration_03", "IO")
                    w.AddResource("ID_txt_SetupConfiguration_04", "")
                    w.AddResource("ID_ttp_InstalledTemplates", "Wählen Sie für welche Software Sie ein Standardprofil hinzufügen möchten:")
                    w.AddResource("ID_txt_AvailableProfiles", "Verfügbare Profile")
                    w.AddResource("ID_txt_ProfilesTobeAdded", "Standardprofile die hinzugefügt werden")
                    w.AddResource("ID_txt_SetupConfiguration_08", "")
                    w.AddResource("ID_txt_SetupConfiguration_09", "")
                Case "gb"
                    w.AddResource("ID_txt_CreateSetupConfiguration", "Set up your Rename_Profile")
                    w.AddResource("ID_txt_InstalledTemplates", "Installed software")
                    w.AddResource("ID_txt_SetupConfiguration_03", "IO")
                    ' Only the English file fills this entry, with "Cancel"; the German one is
                    ' empty.
                    w.AddResource("ID_txt_SetupConfiguration_04", "Cancel")
                    w.AddResource("ID_ttp_InstalledTemplates", "Please select the Software for which you want to add a rename profile:")
                    w.AddResource("ID_txt_AvailableProfiles", "Available Profiles")
                    w.AddResource("ID_txt_ProfilesTobeAdded", "Profiles, that will be added")
                    w.AddResource("ID_txt_SetupConfiguration_08", "")
                    w.AddResource("ID_txt_SetupConfiguration_09", "")
            End Select
        End Sub

        ''' <summary>
        ''' Translate WorkSpaceSettings
        ''' </summary>
        Private Sub Localize_WorkSpaceSettings(ByRef w As ResXResourceWriter, sLanguage As String)
            ' Writes its keys before any other helper, so they come first in each file after the
            ' numbered block.
            Select Case sLanguage
                Case "de"
                    w.AddResource("ID_txt_WorkSpaceSettings", "Einstellungen")
                    w.AddResource("ID_txt_Profiles", "Profile")
                    w.AddResource("ID_btn_DeleteProfile", "Profil löschen")
                    w.AddResource("ID_btn_CopyProfile", "Profil kopieren")
                    ' The German and English texts for this key differ in meaning: the German
                    ' label names a count of 19 characters, while the English one reads "Correct
                    ' ID to".
                    w.AddResource("ID_txt_CorrectID", "Ändern Sie 19 Zeichen auf: ")
                    w.AddResource("ID_txt_WorkSpaceSettings_06", "")
                    w.AddResource("ID_txt_WorkSpaceSettings_07", "Profil umbenennen")
                    ' The label ends in ">=", so the threshold value is expected right after it on
                    ' screen; the number itself is not stored here.
                    w.AddResource("ID_txt_19Characters", "Ändere Namen nur wenn Anzahl Zeichen >=")
                    w.AddResource("ID_txt_WorkSpaceSettings_09", "Umbenennungsprofil")
                    w.AddResource("ID_txt_CharactersName", "Stelle des Namens")
                    w.AddResource("ID_txt_WorkSpaceSettings_11", "")
                Case "gb"
                    w.AddResource("ID_txt_WorkSpaceSettings", "Workspace settings")
                    w.AddResource("ID_txt_Profiles", "Profiles")
                    w.AddResource("ID_btn_DeleteProfile", "Delete profile")
                    w.AddResource("ID_btn_CopyProfile", "Copy profile")
                    w.AddResource("ID_txt_CorrectID", "Correct ID to: ")
                    w.AddResource("ID_txt_WorkSpaceSettings_06", "")
                    w.AddResource("ID_txt_WorkSpaceSettings_07", "Rename profile")
                    w.AddResource("ID_txt_19Characters", "Change name only if length of characters >=")
                    w.AddResource("ID_txt_WorkSpaceSettings_09", "Rename profile")
                    w.AddResource("ID_txt_CharactersName", "Position in name")
                    w.AddResource("ID_txt_WorkSpaceSettings_11", "")
            End Select
        End Sub

        ''' <summary>
        ''' Adds the labels for the main conversion activities: the machine, probe and tip
        ''' conversion rows, the machine model and date fields, unit switching, the edit and feature
        ''' buttons and the order and part number fields.
        ''' </summary>
        Private Sub Localize_Hauptaktivitäten(ByRef w As ResXResourceWriter, sLanguage As String)
            Select Case sLanguage
                Case "de"
                    ' Each key in the German case has a counterpart of the same name in the
                    ' English case, in the same order.
                    w.AddResource("ID_txt_ConvertorActivities", "Konveriergang einrichten")
                    w.AddResource("ID_txt_LoadMachineName", "Konvertiere Namen der Messmaschine: ")
                    w.AddResource("ID_txt_LoadProbeName", "Konvertiere Tasterschema: ")
                    w.AddResource("ID_txt_ConverTip", "Konvertiere Tip: ")
                    w.AddResource("ID_txt_MachineModel", "Modell")
                    w.AddResource("ID_txt_MachineYear", "Baujahr")
                    w.AddResource("ID_txt_MachineMonth", "Monat")
                    w.AddResource("ID_txt_SwitchMeasures", "Maße wechseln")
                    w.AddResource("ID_txt_From", "Von: ")
                    ' The spaces at both ends of this value, and of the " mm" and " inch" entries,
                    ' are kept in the file and returned by Read_ResX, so labels built from them
                    ' line up without extra padding.
                    w.AddResource("ID_txt_mmTo", " mm         Nach: ")
                    w.AddResource("ID_txt_inchTo", " Zoll")
                    w.AddResource("ID_txt_Readme", "Readme")
                    w.AddResource("ID_cbo_mm", " mm")
                    w.AddResource("ID_cbo_inch", " inch")
                    w.AddResource("ID_txt_Hauptaktivitaeten_15", "")
                    w.AddResource("ID_cbo_Replace", "Bauteil zerstörungsfrei konvertieren")
                    w.AddResource("ID_cbo_NoTiledGeometry", "ohne verformte Geometrie")
                    w.AddResource("ID_txt_Bearbeiten", "Bearbeiten")
                    w.AddResource("ID_btn_UpdatePcdFeature", "PCD-Elemente")
                    w.AddResource("ID_txt_AuftragsNummer", "Auftrag")
                    w.AddResource("ID_txt_CadNummer", "CAD-Teilenummer")
                    w.AddResource("ID_txt_Epruefbarkeit", "Prüfbarkeit")
                    w.AddResource("ID_btn_PruefPlanCheck", "ePrüfplanCheck")
                    w.AddResource("ID_txt_Hauptaktivitaeten_24", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_25", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_26", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_27", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_28", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_29", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_30", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_31", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_32", "")
                    ' The numbered block in Make_ResX also adds this key with the same text.
                    w.AddResource("ID_btn_3DMExport", "3DM CAD-Export")
                Case "gb"
                    w.AddResource("ID_txt_ConvertorActivities", "Setup convertor activities")
                    w.AddResource("ID_txt_LoadMachineName", "Convert Machine name: ")
                    w.AddResource("ID_txt_LoadProbeName", "Convert Probescheme: ")
                    w.AddResource("ID_txt_ConverTip", "Convert Tip: ")
                    w.AddResource("ID_txt_MachineModel", "Model")
                    w.AddResource("ID_txt_MachineYear", "Year")
                    w.AddResource("ID_txt_MachineMonth", "Month")
                    w.AddResource("ID_txt_SwitchMeasures", "change measures")
                    w.AddResource("ID_txt_From", "From: ")
                    w.AddResource("ID_txt_mmTo", " mm         To: ")
                    w.AddResource("ID_txt_inchTo", " inch")
                    w.AddResource("ID_txt_Readme", "Readme")
                    w.AddResource("ID_cbo_mm", " mm")
                    w.AddResource("ID_cbo_inch", " inch")
                    w.AddResource("ID_txt_Hauptaktivitaeten_15", "")
                    w.AddResource("ID_cbo_Replace", "Convert component nondestructive")
                    w.AddResource("ID_cbo_NoTiledGeometry", "without tiled geometry")
                    w.AddResource("ID_txt_Bearbeiten", "Edit")
                    ' The English text for this key differs from the German "PCD-Elemente".
                    w.AddResource("ID_btn_UpdatePcdFeature", "PGF Features")
                    w.AddResource("ID_txt_AuftragsNummer", "Order number")
                    w.AddResource("ID_txt_CadNummer", "CAD-PartNumber")
                    w.AddResource("ID_txt_Epruefbarkeit", "Inspectability")
                    w.AddResource("ID_btn_PruefPlanCheck", "ePrüfplanCheck")
                    w.AddResource("ID_txt_Hauptaktivitaeten_24", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_25", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_26", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_27", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_28", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_29", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_30", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_31", "")
                    w.AddResource("ID_txt_Hauptaktivitaeten_32", "")
                    w.AddResource("ID_btn_3DMExport", "3DM CAD-Export")
            End Select

        End Sub

        ''' <summary>
        ''' Adds the title bar, close button and OK/Cancel texts for the ID rule window; only the
        ''' English file gives the window a title, and the German title is empty.
        ''' </summary>
        Private Sub Localize_Window_IDRule(ByRef w As ResXResourceWriter, sLanguage As String)
            Select Case sLanguage
                Case "de"
                    w.AddResource("ID_wnd_title", "")
                    w.AddResource("ID_btn_close_wnd_title", "Close")
                    ' Buttons
                    w.AddResource("ID_btn_ok", "IO")
                    w.AddResource("ID_btn_cancel", "Cancel")
                Case "gb"
                    w.AddResource("ID_wnd_title", "ID Rule Manager")
                    w.AddResource("ID_btn_close_wnd_title", "Close")
                    ' Buttons
                    w.AddResource("ID_btn_ok", "IO")
                    w.AddResource("ID_btn_cancel", "Cancel")
            End Select

        End Sub

        ''' <summary>
        ''' Menu -> all MenuItems
        ''' </summary>
        Private Sub Localize_MenuItems(ByRef w As ResXResourceWriter, sLanguage As String)
            ' Adds the texts for all menu items: settings, language and language switch, advanced
            ' options, file format and toolbar display, save as default and help.
            Select Case sLanguage
                Case "de"
                    w.AddResource("ID_mni_Parameter", "Einstellungen")
                    w.AddResource("ID_mni_Language", "Sprache")
                    w.AddResource("ID_mni_ChangeLanguage", "Wechsel Sprache")
                    w.AddResource("ID_mni_Options", "Erweitert")
                    w.AddResource("ID_mni_ShowFileOptions", "Formate anzeigen")
                    w.AddResource("ID_mni_ShowExtendedToolbar", "erweiterte Toolbar anzeigen")
                    w.AddResource("ID_mni_SaveExitApp", "als Standard speichern")
                    w.AddResource("ID_mni_Help", "Hilfe")
                Case "gb"
                    w.AddResource("ID_mni_Parameter", "Settings")
                    w.AddResource("ID_mni_Language", "Language")
                    w.AddResource("ID_mni_ChangeLanguage", "Change language")
                    w.AddResource("ID_mni_Options", "Advanced")
                    w.AddResource("ID_mni_ShowFileOptions", "Show file formats")
                    w.AddResource("ID_mni_ShowExtendedToolbar", "Show extended Toolbar")
                    w.AddResource("ID_mni_SaveExitApp", "Save as default")
                    w.AddResource("ID_mni_Help", "Help")
            End Select

        End Sub

        ''' <summary>
        ''' Titles
        ''' </summary>
        Private Sub Localize_Title(ByRef w As ResXResourceWriter, sLanguage As String)
            ' Adds the section titles for the conversion steps; the numbered _09 to _15 keys are
            ' partly empty and partly repeat profile texts.
            Select Case sLanguage
                Case "de"
                    w.AddResource("ID_txt_Title_CoordinationMethod", "Koordinatensystem-Transformation")
                    ' The angle brackets are escaped by the writer when it produces the XML and
                    ' come back as plain "<" and ">" from Read_ResX.
                    w.AddResource("ID_txt_Title_LoadMachine", "Konvertiert -> <Get> Messmaschine ")
                    w.AddResource("ID_txt_Title_LoadProbeSystem", "Konvertiert -> <Get Probe> Tasterschema")
                    w.AddResource("ID_txt_Title_ConvertTip", "Konvertiert -> <Set ... Tip> Tasterbezeichnung ")
                    w.AddResource("ID_txt_Title_CleanAlignment", "alle alten Ausrichtungen löschen")
                    w.AddResource("ID_txt_Title_InitiateAlignment", "Ausrichtung #0 initiieren")
                    w.AddResource("ID_txt_Title_RenameFeature_FreepointMode", "Freepoint-Mode umbenennen")
                    w.AddResource("ID_txt_Title_GetTotalRevolution", "Gesamtumdrehungen im NC Programm")
                    w.AddResource("ID_txt_Title_09", "")
                    w.AddResource("ID_txt_Title_10", "")
                    w.AddResource("ID_txt_Title_11", "")
                    w.AddResource("ID_txt_Title_12", "Erweitert")
                    w.AddResource("ID_txt_Title_13", "")
                    w.AddResource("ID_txt_Title_14", "Umbenennungsprofil")
                    w.AddResource("ID_txt_Title_15", "Profil umbenennen")
                Case "gb"
                    w.AddResource("ID_txt_Title_CoordinationMethod", "Coordination method")
                    w.AddResource("ID_txt_Title_LoadMachine", "Converts -> <Get> Inspectionequipment ")
                    w.AddResource("ID_txt_Title_LoadProbeSystem", "Converts -> <Get probe> probe system")
                    w.AddResource("ID_txt_Title_ConvertTip", "Converts -> <Set ... Tip> probe name ")
                    w.AddResource("ID_txt_Title_CleanAlignment", "delete all old alignments")
                    w.AddResource("ID_txt_Title_InitiateAlignment", "initiate alignment #0")
                    w.AddResource("ID_txt_Title_RenameFeature_FreepointMode", "Rename freepoint mode")
                    w.AddResource("ID_txt_Title_GetTotalRevolution", "Total revolutions")
                    w.AddResource("ID_txt_Title_09", "")
                    w.AddResource("ID_txt_Title_10", "")
                    w.AddResource("ID_txt_Title_11", "")
                    w.AddResource("ID_txt_Title_12", "Advanced")
                    w.AddResource("ID_txt_Title_13", "")
                    w.AddResource("ID_txt_Title_14", "Rename profile")
                    w.AddResource("ID_txt_Title_15", "Rename profile")
            End Select
        End Sub

        ''' <summary>
        ''' Buttons on MainWindow
        ''' </summary>
        Private Sub Localize_Buttons(ByRef w As ResXResourceWriter, sLanguage As String)
            ' This helper and the ones after it catch their own exceptions, so a failure inside
            ' shows a warning and Make_ResX goes on with the next helper.
            Try
                Select Case sLanguage
                    Case "de"
                        w.AddResource("ID_btn_close_float_window", "x")
                        w.AddResource("ID_btn_Buttons_02", "Gefundene Software")
                        w.AddResource("ID_btn_open", "")
                        w.AddResource("ID_btn_close", "")
                    Case "gb"
                        w.AddResource("ID_btn_close_float_window", "x")
                        w.AddResource("ID_btn_Buttons_02", "Installed software")
                        ' The English file gives the open and close buttons their texts; the
                        ' German entries are empty.
                        w.AddResource("ID_btn_open", "Expand")
                        w.AddResource("ID_btn_close", "Back")
                End Select

            Catch ex As Exception
                ' The caption names the helper, so the source of the failure can be seen in the
                ' warning box.
                MessageBox.Show(ex.Message, "Localize Buttons.", MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try

        End Sub

        ''' <summary>
        ''' Adds column and section headers such as the machine name, machine IP and action;
        ''' ID_txt_Header_04 is also written by the numbered block in Make_ResX.
        ''' </summary>
        Private Sub Localize_Header(ByRef w As ResXResourceWriter, sLanguage As String)
            Try
                Select Case sLanguage
                    Case "de"
                        w.AddResource("ID_txt_Header_01", "Formate anzeigen")
                        w.AddResource("ID_txt_Header_02", "Profile")
                        w.AddResource("ID_txt_MachineName", "Namen")
                        w.AddResource("ID_txt_Header_04", "IO")
                        w.AddResource("ID_txt_Header_05", "Profil kopieren")
                        w.AddResource("ID_txt_MachineIP", "Maschinen_IP")
                        w.AddResource("ID_txt_function", "Aktion")
                        w.AddResource("ID_txt_Header_08", "")
                        w.AddResource("ID_txt_Header_09", "")
                        w.AddResource("ID_txt_Header_10", "")
                        w.AddResource("ID_txt_Header_11", "Close")
                    Case "gb"
                        w.AddResource("ID_txt_Header_01", "Show file formats")
                        w.AddResource("ID_txt_Header_02", "Profiles")
                        w.AddResource("ID_txt_MachineName", "Name")
                        w.AddResource("ID_txt_Header_04", "IO")
                        w.AddResource("ID_txt_Header_05", "")
                        w.AddResource("ID_txt_MachineIP", "machine_ip")
                        w.AddResource("ID_txt_function", "Action")
                        w.AddResource("ID_txt_Header_08", "")
                        w.AddResource("ID_txt_Header_09", "")
                        w.AddResource("ID_txt_Header_10", "")
                        w.AddResource("ID_txt_Header_11", "Close")
                End Select

            Catch ex As Exception
                ' Reports the error and returns, so the header keys added before the failure stay
                ' in the file.
                MessageBox.Show(ex.Message, "Localize Header.", MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try
        End Sub

#Region "LanguageChanged Window"

        ''' <summary>
        ''' Adds the texts of the language change window; most numbered _06 to _21 keys stay empty
        ''' in both languages.
        ''' </summary>
        Private Sub Localize_Text(ByRef w As ResXResourceWriter, sLanguage As String)
            Try
                Select Case sLanguage
                    Case "de"
                        w.AddResource("ID_txt_Language", "Sprache")
                        w.AddResource("ID_txt_akt", "Sprache akt. ")
                        w.AddResource("ID_txt_Language_IDRulesName", "")
                        w.AddResource("ID_btn_convert", "")
                        w.AddResource("ID_txt_ChangeLanguage", "")
                        w.AddResource("ID_txt_Text_06", "")
                        w.AddResource("ID_txt_Text_07", "")
                        w.AddResource("ID_txt_Text_08", "")
                        w.AddResource("ID_txt_Text_09", "")
                        w.AddResource("ID_txt_Text_10", "")
                        w.AddResource("ID_txt_Text_11", "")
                        w.AddResource("ID_txt_Text_12", "")
                        ' Both files store the same German label "Deutsch: " under this key, so
                        ' the German choice reads the same in either interface language.
                        w.AddResource("ID_txt_german_Language", "Deutsch: ")
                        w.AddResource("ID_txt_Text_14", "")
                        w.AddResource("ID_txt_Text_15", "")
                        w.AddResource("ID_txt_Text_16", "")
                        w.AddResource("ID_txt_Text_17", "")
                        w.AddResource("ID_txt_Text_18", "")
                        w.AddResource("ID_txt_Text_19", "")
                        w.AddResource("ID_txt_Text_20", "")
                        w.AddResource("ID_txt_Text_21", "")
                    Case "gb"
                        w.AddResource("ID_txt_Language", "Language")
                        w.AddResource("ID_txt_akt", "Language akt. ")
                        w.AddResource("ID_txt_Language_IDRulesName", "")
                        w.AddResource("ID_btn_convert", "")
                        w.AddResource("ID_txt_ChangeLanguage", "")
                        w.AddResource("ID_txt_Text_06", "")
                        w.AddResource("ID_txt_Text_07", "")
                        w.AddResource("ID_txt_Text_08", "")
                        w.AddResource("ID_txt_Text_09", "")
                        w.AddResource("ID_txt_Text_10", "")
                        w.AddResource("ID_txt_Text_11", "")
                        w.AddResource("ID_txt_Text_12", "")
                        w.AddResource("ID_txt_german_Language", "Deutsch: ")
                        w.AddResource("ID_txt_Text_14", "")
                        w.AddResource("ID_txt_Text_15", "")
                        w.AddResource("ID_txt_Text_16", "")
                        w.AddResource("ID_txt_Text_17", "")
                        w.AddResource("ID_txt_Text_18", "")
                        w.AddResource("ID_txt_Text_19", "")
                        w.AddResource("ID_txt_Text_20", "")
                        w.AddResource("ID_txt_Text_21", "")
                End Select

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Localize Text.", MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try
        End Sub

        ''' <summary>
        ''' Adds tooltip texts; the German case holds the multi-line explanations for the open,
        ''' convert, close and log buttons, while the English case leaves almost all of them empty.
        ''' </summary>
        Private Sub Localize_Tooltip(ByRef w As ResXResourceWriter, sLanguage As String)
            Try
                Select Case sLanguage
                    Case "de"
                        w.AddResource("ID_ttp_Tooltip_01", "Standardprofile die hinzugefügt werden")
                        w.AddResource("ID_ttp_Language", "Sprache des Programms und der Meldungen")
                        ' The vbCrLf joins give the tooltip four lines: a short caption followed
                        ' by three lines of explanation.
                        w.AddResource("ID_ttp_title", "Schliessen" & vbCrLf & _
                                                  "Bitte warten Sie, konvertieren dauert. " & vbCrLf & _
                                                  "Eine Nachricht wird angezeigt. Klicken Sie OK." & vbCrLf & _
                                                  "Das Fenster öffnet und zeig die Konvertierung.")
                        w.AddResource("ID_ttp_btn_open", "Öffne Fenster" & vbCrLf & _
                                                  "Die  Konvertierung hat aufgehört. " & vbCrLf & _
                                                  "Sie können die Einstellungen ändern. ")
                        w.AddResource("ID_ttp_btn_convert", "Sie können die Konvertierung starten. " & vbCrLf & _
                                                  "Oder klicken Sie auf Zurück um das Fenster zu minimieren.")
                        w.AddResource("ID_ttp_btn_close", "Zurück" & vbCrLf & _
                                                  "Das Fenster minimieren ohne die Konvertierung zu starten.")
                        ' A multi-line tooltip whose last lines name the log file location; the
                        ' English counterpart is empty.
                        w.AddResource("ID_ttp_btn_review_error_information", "Schreibt Fehlerinformation und Info in log file. " & vbCrLf & _
                                                  "Die Logdateien finden Sie unter: " & vbCrLf & _
                                                  "C:\ProgramData\Microsoft\PCDMIS\PCDRenameTool\Convert.log" & vbCrLf)
                        w.AddResource("ID_ttp_Tooltip_08", "")
                        w.AddResource("ID_ttp_Tooltip_09", "")
                        w.AddResource("ID_ttp_Tooltip_10", "")
                        w.AddResource("ID_ttp_Tooltip_11", "")
                        w.AddResource("ID_ttp_Tooltip_12", "")
                        w.AddResource("ID_ttp_Tooltip_13", "")
                    Case "gb"
                        w.AddResource("ID_ttp_Tooltip_01", "")
                        w.AddResource("ID_ttp_Language", "Language of the Program and all messages")
                        w.AddResource("ID_ttp_title", "")
                        w.AddResource("ID_ttp_btn_open", "")
                        w.AddResource("ID_ttp_btn_convert", "")
                        w.AddResource("ID_ttp_btn_close", "")
                        w.AddResource("ID_ttp_btn_review_error_information", "")
                        w.AddResource("ID_ttp_Tooltip_08", "")
                        ' In the English file this tooltip repeats the text of
                        ' ID_txt_Title_InitiateAlignment; the German entry is empty.
                        w.AddResource("ID_ttp_Tooltip_09", "initiate alignment #0")
                        w.AddResource("ID_ttp_Tooltip_10", "")
                        w.AddResource("ID_ttp_Tooltip_11", "")
                        w.AddResource("ID_ttp_Tooltip_12", "")
                        w.AddResource("ID_ttp_Tooltip_13", "")
                End Select

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Localize Tooltip.", MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try
        End Sub

        ''' <summary>
        ''' Adds the message box texts. Only the German file fills them, so an English lookup of
        ''' these keys returns "".
        ''' </summary>
        Private Sub Localize_Messages(ByRef w As ResXResourceWriter, sLanguage As String)
            Try
                Select Case sLanguage
                    Case "de"
                        w.AddResource("ID_msg_7601", "Sicher, dass Sie das Programm jetzt beenden willen" & vbCrLf & _
                                                  " " & vbCrLf & _
                                                  "Diese Nachricht kann als Vorlage nicht geändert werden. " & vbCrLf & _
                                                  "Ändern Sie diese im nachtäglichen Dialog." & vbCrLf & _
                                                  " " & vbCrLf)
                        ' The four positional slots must be filled by the caller in the order
                        ' machine, probe scheme, tip and workspace.
                        w.AddResource("ID_msg_7602", "Benennung mit fehlerhaften Namen. " & vbCrLf & _
                                                  "Neue Benennung auf PCD-Datei" & vbCrLf & _
                                                  "Machine: {0}" & vbCrLf & _
                                                  "ProbeScheme: {1}" & vbCrLf & _
                                                  "Tip: {2}" & vbCrLf & _
                                                  "Workspace: {3}" & vbCrLf)
                        ' This message takes one value, the INI file path, in slot {0}.
                        w.AddResource("ID_msg_7606", "Bitte starten Sie PCDMIS neu, um die Suffix in INI zu laden. " & vbCrLf & _
                                                  "Ihre INI-Datei: {0}")
                        w.AddResource("ID_msg_7607", "Bitte wählen Sie einen Standard-Workspace aus.")
                        ' A button caption stored among the messages; its key uses the ID_btn_
                        ' prefix, not ID_msg_.
                        w.AddResource("ID_btn_11110", "PCDMIS nicht laufen lassen")
                        w.AddResource("ID_msg_Messages_06", "")
                        w.AddResource("ID_msg_Messages_07", "")
                        w.AddResource("ID_msg_Messages_08", "")
                        w.AddResource("ID_msg_Messages_09", "")
                        w.AddResource("ID_msg_Messages_10", "")
                        w.AddResource("ID_msg_Messages_11", "")
                        w.AddResource("ID_msg_Messages_12", "")
                        w.AddResource("ID_msg_Messages_13", "")
                        w.AddResource("ID_msg_Messages_14", "")
                    Case "gb"
                        w.AddResource("ID_msg_7601", "")
                        w.AddResource("ID_msg_7602", "")
                        w.AddResource("ID_msg_7606", "")
                        w.AddResource("ID_msg_7607", "")
                        w.AddResource("ID_btn_11110", "")
                        w.AddResource("ID_msg_Messages_06", "")
                        w.AddResource("ID_msg_Messages_07", "")
                        w.AddResource("ID_msg_Messages_08", "")
                        w.AddResource("ID_msg_Messages_09", "")
                        w.AddResource("ID_msg_Messages_10", "")
                        w.AddResource("ID_msg_Messages_11", "")
                        w.AddResource("ID_msg_Messages_12", "")
                        w.AddResource("ID_msg_Messages_13", "")
                        w.AddResource("ID_msg_Messages_14", "")
                End Select

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Localize Tooltip.", MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try
        End Sub

        ''' <summary>
        ''' Adds the activity texts; only ID_txt_Activities_02 has content, and it is the same in
        ''' both languages.
        ''' </summary>
        Private Sub Localize_Activities(ByRef w As ResXResourceWriter, sLanguage As String)
            Try
                Select Case sLanguage
                    Case "de"
                        w.AddResource("ID_txt_Activities_01", "")
                        w.AddResource("ID_txt_Activities_02", "3DM CAD-Export")
                        w.AddResource("ID_txt_Activities_03", "")
                        w.AddResource("ID_txt_Activities_04", "")
                        w.AddResource("ID_txt_Activities_05", "")
                        w.AddResource("ID_txt_Activities_06", "")
                        w.AddResource("ID_txt_Activities_07", "")
                    Case "gb"
                        w.AddResource("ID_txt_Activities_01", "")
                        w.AddResource("ID_txt_Activities_02", "3DM CAD-Export")
                        w.AddResource("ID_txt_Activities_03", "")
                        w.AddResource("ID_txt_Activities_04", "")
                        w.AddResource("ID_txt_Activities_05", "")
                        w.AddResource("ID_txt_Activities_06", "")
                        w.AddResource("ID_txt_Activities_07", "")
                End Select

            Catch ex As Exception
                ' Reports the error and returns, so Make_ResX still runs the task dialog helpers
                ' and closes the file.
                MessageBox.Show(ex.Message, "Localize Tooltip.", MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try
        End Sub

#End Region

#End Region
    End Class

End Module
