''' <summary>
''' Writes the localized strings for four task dialogs into a ResX resource writer, one Sub per
''' dialog. Each Sub converts the language argument with CStr and runs exactly one Select Case
''' branch, for German, Mexican Spanish or English, so one call adds a single language's entries. A
''' language that matches no Case adds nothing. The four Subs write separate key prefixes, so one
''' writer can take all of them without key clashes, as long as every call comes before the caller's
''' Generate or Close on that writer. Within a Sub, all three branches add the same key set in
''' differing order, and only the texts change.
''' </summary>
Module Module_TaskDialoge

    ''' <summary>
    ''' Writes the seven TaskDialog_KeepWorkspace_ keys: Title, Instruction, Caption, Footer,
    ''' Button_Yes, Button_No and ShowAgain. The prefix comes from the key strings, not from this
    ''' Sub's name, so search by key text when looking for where a key is produced. w is ByRef but
    ''' never reassigned, so the entries go into the caller's own writer object.
    ''' </summary>
    Public Sub Localize_TaskDialog_KeepFilesystemConvertRule(ByRef w As Resources.ResXResourceWriter, sLanguage As Object)

        ' CStr turns the Object argument into a string for comparison with the LANG_ constants. A
        ' value CStr cannot convert raises an exception before any entry is added.
        Select Case CStr(sLanguage)

            Case LANG_DE
                w.AddResource("TaskDialog_KeepWorkspace_Button_No", "Nein, es existiert keine Konvertierungs-Regel für den Ordner.")
                ' The vbNewLine is part of the stored value, so this German button text is saved
                ' as two lines; the English branch keeps this key on one line.
                w.AddResource("TaskDialog_KeepWorkspace_Button_Yes", "Ja, der Ordner soll erhalten bleiben." & vbNewLine & "Keine Konvertierung des Dateinamens durchführen.")
                w.AddResource("TaskDialog_KeepWorkspace_Caption", "Soll der Ordner umbenannt werden, sofern es eine Konvertierungs-Regel existiert?")
                w.AddResource("TaskDialog_KeepWorkspace_Footer", "Eine entsprechende Regel kann im Konfigurations-Fenster angelegt werden.")
                w.AddResource("TaskDialog_KeepWorkspace_Instruction", "Verwendung des Ordners ohne Konvertierung")
                w.AddResource("TaskDialog_KeepWorkspace_ShowAgain", "Meldung nicht mehr anzeigen und immer diese Einstellung beibehalten.")
                w.AddResource("TaskDialog_KeepWorkspace_Title", "Konvertierung des Ordnernamens")

            ' Same seven keys as the German branch in a different order. The call order does not
            ' matter, because resource entries are looked up by name.
            Case LANG_ES_MX
                w.AddResource("TaskDialog_KeepWorkspace_ShowAgain", "No mostrar mensaje de nuevo y siempre mantener esta configuración.")
                w.AddResource("TaskDialog_KeepWorkspace_Button_Yes", "Sí, mantener carpeta." & vbNewLine & "No realizar renombrado en el archivo.")
                w.AddResource("TaskDialog_KeepWorkspace_Button_No", "No, no se encontro regla de conversión para esta carpeta.")
                w.AddResource("TaskDialog_KeepWorkspace_Footer", "Se puede crear una regla de conversión mediante el cuadro de diálogo de configuración.")
                w.AddResource("TaskDialog_KeepWorkspace_Instruction", "Usar carpeta sin renombrar archivo.")
                w.AddResource("TaskDialog_KeepWorkspace_Caption", "¿Renombrar carpeta si existe una regla de conversión?")
                w.AddResource("TaskDialog_KeepWorkspace_Title", "Convertir nombre de carpeta")

            Case LANG_EN
                ' The German and English ShowAgain texts are identical in all four Subs, so a
                ' wording change has to be repeated in each Sub. The Spanish wording differs
                ' slightly between Subs.
                w.AddResource("TaskDialog_KeepWorkspace_ShowAgain", "Never show this message again and bypass this message in the future.")
                w.AddResource("TaskDialog_KeepWorkspace_Button_No", "No, there is no rule for renaming the files in the folder.")
                w.AddResource("TaskDialog_KeepWorkspace_Button_Yes", "Yes, keep the existing files in the folder.")
                w.AddResource("TaskDialog_KeepWorkspace_Footer", "A rule for renaming the files can be created in the converter.")
                w.AddResource("TaskDialog_KeepWorkspace_Caption", "Should the files in the folder be renamed?")
                w.AddResource("TaskDialog_KeepWorkspace_Instruction", "Use files in folders without converting the file names.")
                w.AddResource("TaskDialog_KeepWorkspace_Title", "Renaming files within a folder")

        End Select
    End Sub


    ''' <summary>
    ''' Writes the seven TaskDialog_KeepFilesystemConvertRule_ keys, the same shape as the
    ''' KeepWorkspace set. Because the prefix differs, these entries can share a writer with the
    ''' other Subs' entries.
    ''' </summary>
    Public Sub Localize_TaskDialog_KeepWorkspaceConvertRule(ByRef w As Resources.ResXResourceWriter, sLanguage As Object)

        ' Same dispatch as the other Subs: one branch per call, and nothing written for an
        ' unrecognised language.
        Select Case CStr(sLanguage)

            Case LANG_DE
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Footer", "Eine Konvertierungs-Regel für die Dateinamen kann im Konvertierungs-Dialog angelegt werden.")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Title", "Konvertieren des Dateinamens")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Caption", "Soll die Datei mit dem neuen Namen gespeichert werden?")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Instruction", "Der Dateiname soll konvertiert werdem.")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_ShowAgain", "Meldung nicht mehr anzeigen und immer diese Einstellung beibehalten.")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Button_No", "Nein, die Datei soll mit dem bestehenden Namen gespeichert werden.")
                ' Button_Yes and Button_No hold full sentences here. In the preview dialog's keys,
                ' the buttons instead get short labels and the sentences move to separate _Caption
                ' keys.
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Button_Yes", "Ja, die Datei soll mit dem konvertierten Namen gespeichert werden.")

            Case LANG_ES_MX
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Button_No", "No, el archivo se guardará bajo su nombre original.")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Instruction", "El archivo debe convertirse.")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Caption", "¿El archivo debería guardarse con su nuevo nombre?")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_ShowAgain", "No mostrar este mensaje de nuevo y mantener siempre esta configuración.")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Title", "Convertir nombre de archivo")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Button_Yes", "Sí, el archivo se guardará con el nombre convertido.")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Footer", "Se puede crear una regla de conversión del nombre de archivo en el cuadro de diálogo de conversión.")

            Case LANG_EN
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_ShowAgain", "Never show this message again and bypass this message in the future.")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Button_Yes", "Yes, the file should be saved with the converted name.")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Button_No", "No, the file should be saved with the original name.")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Caption", "Should the file be saved with the converted name?")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Instruction", "The filename should be converted.")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Footer", "A rule for converting the filename can be created in the conversion dialog box.")
                w.AddResource("TaskDialog_KeepFilesystemConvertRule_Title", "Converting the filename")
        End Select

    End Sub

    ''' <summary>
    ''' Writes eight TaskDialog_KeepWorkspaceConvertRule_ keys: the usual seven plus
    ''' Button_NoCaption.
    ''' </summary>
    Public Sub Localize_TaskDialog_RenameWorkspaceConvertRule(ByRef w As Resources.ResXResourceWriter, sLanguage As Object)

        Select Case CStr(sLanguage)

            Case LANG_DE
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_ShowAgain", "Meldung nicht mehr anzeigen und immer diese Einstellung beibehalten.")
                ' The No text is a short answer, a line break and then the explanation, all stored
                ' as one value.
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Button_No", "Nein!" & vbNewLine & "Keine Konvertierung des Dateinamens durchführen.")
                ' Button_NoCaption is written with an empty value in every branch, so the key
                ' exists for each of the three languages.
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Button_NoCaption", "")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Button_Yes", "Ja, der Dateiname soll konvertiert werden.")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Footer", "Eine Konvertierungs-Regel kann im Konvertierungs-Dialog angelegt werden.")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Caption", "Soll der Dateiname konvertiert werden?")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Title", "Konvertieren des Dateinamens")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Instruction", "Konvertieren des Dateinamens")

            Case LANG_ES_MX
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Footer", "Se puede crear una regla de conversión en el cuadro de diálogo de conversión.")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Button_Yes", "Sí, el nombre de archivo debe convertirse.")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Instruction", "Convertir nombre de archivo")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_ShowAgain", "No mostrar este mensaje de nuevo y mantener siempre esta configuración.")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Caption", "¿Debería convertirse el nombre de archivo?")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Title", "Convertir nombre de archivo")
                ' Like the German and English branches, the Spanish No text splits a short answer
                ' and its explanation with vbNewLine inside one value.
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Button_No", "No," & vbNewLine & "No realizar conversión del nombre del archivo.")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Button_NoCaption", "")

            Case LANG_EN
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Button_Yes", "Yes, the file name is to be converted.")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_ShowAgain", "Never show this message again and bypass this message in the future.")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Title", "Convert filename")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Footer", "A rule for converting the filename can be created in the conversion dialog box.")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Caption", "Should the file name be converted?")

                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Button_No", "No," & vbNewLine & "Do not rename the file name.")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Button_NoCaption", "")
                w.AddResource("TaskDialog_KeepWorkspaceConvertRule_Instruction", "Converting the filename")

        End Select

    End Sub


    ''' <summary>
    ''' Writes the eleven TaskDialog_RenameWorkspaceConvertRule_ keys for a conversion preview
    ''' dialog. Besides the usual texts and ShowAgain, it has OK and Close labels. Yes and No each
    ''' get a short button label plus a _Caption key holding the full sentence.
    ''' </summary>
    Public Sub Localize_TaskDialog_ResultOfConversion(ByRef w As Resources.ResXResourceWriter, sLanguage As Object)

        Select Case CStr(sLanguage)

            Case LANG_DE
                ' The footer spans two source lines through implicit continuation after &. The
                ' vbNewLine between the parts stays in the value, so the stored footer has two
                ' lines.
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Footer", "Dieses Dialogfester wird vor dem Speichern der Datei geöffnet," & vbNewLine &
                                                                            "um zu prüfen, ob die Konvertierung auch wunschgemäß funktioniert hat.")
                ' Caption is empty in the German and Spanish branches but holds a question in
                ' English, so code that reads it cannot treat it as always blank or always filled.
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Caption", "")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Title", "Vorschau des Konvertierungsergebnisses")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Instruction", "Konvertierungsvorschau")
                ' In Windows button text, an & marks the next letter as the keyboard access key,
                ' so &OK, &Abbruch, &Ja and &Nein each carry one. The OK label is the same in all
                ' three languages.
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_OK", "&OK")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Close", "&Abbruch")

                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Button_Yes_Caption", "Ja, die Datei soll mit dem konvertierten Namen gespeichert werden.")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Button_Yes", "&Ja")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Button_No_Caption", "Nein, die Datei soll mit dem bestehenden Namen gespeichert werden.")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Button_No", "&Nein")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_ShowAgain", "Meldung nicht mehr anzeigen und immer diese Einstellung beibehalten.")


            Case LANG_ES_MX
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Button_No", "&No")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Button_Yes", "&Sí")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Instruction", "Vista previa de conversión")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Close", "&Cancelar")
                ' The Spanish _Caption sentences start with Sí or No and a line break, whereas the
                ' German and English ones stay on one line.
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Button_Yes_Caption", "Sí" & vbNewLine & "El archivo se guardara con el nombre convertido.")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_ShowAgain", "No mostrar mensaje de nuevo y siempre mantener esta configuración.")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Title", "Vista previa del resultado de conversión")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Button_No_Caption", "No" & vbNewLine & "El archivo se guardara bajo su nombre original.")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Footer", "Se abrira este dialogo antes de guardar el archivo," & vbNewLine &
                    "para verificar si la conversión funciono como se esperaba.")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_OK", "&OK")
                ' Empty Caption, as in German. Only the English branch fills this key.
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Caption", "")

            Case LANG_EN
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Button_Yes_Caption", "Yes, the file should be saved with the converted name.")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Button_Yes", "&Yes")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Close", "&Cancel")

                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Button_No_Caption", "No, the file should be saved with the original name.")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Instruction", "Preview of rule-based file renaming")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Title", "Preview of the conversion result")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Button_No", "&No")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_ShowAgain", "Never show this message again and bypass this message in the future.")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_OK", "&OK")
                ' This is the only branch of the module that gives the preview Caption a non-empty
                ' text.
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Caption", "Should the file be saved with the converted name?")
                w.AddResource("TaskDialog_RenameWorkspaceConvertRule_Footer", "This dialog box opens before saving the file to check," & vbNewLine &
                 "whether the conversion worked as desired.")

        End Select

    End Sub

End Module
