' Resolves the application's default file locations and loads and saves its rename configurations
' and workspace settings as XML. Every path is built the same way: the registry value under
' HKCU\Software is the base folder, or the application folder when that value is absent, then a
' file name from My.Settings is joined on and doubled backslashes are collapsed. The load methods
' rebuild the path on each call. When the file is missing they fall back to a new empty
' Class_Konfigurations or to Nothing. The save methods write the default file first, then write a
' copy into the file system view model's folders when those already exist. Most failures are shown
' in a message box and reported through the return value instead of being thrown.
Imports PCDMIS_RenameTool.BussinessData


Namespace ViewModel

    Partial Public Class ViewModel_WorkSpace
        Inherits ViewModel_Base

#Region "Worksapce-Einstellungen: BusinessData"

        ''' <summary>
        ''' Writes one line into the log.
        ''' </summary>
        Private Sub LogMessage_AppendLine(ByVal sMessage As String)
            ' Each entry goes to the Trace listeners with the text from
            ' Helper_NS.DateHelper.GetTime appended after a space, so every resolver below leaves
            ' one line when called and one with the resolved path.
            Trace.WriteLine(sMessage & " " & Helper_NS.DateHelper.GetTime())
        End Sub

        ''' <summary>
        ''' Gibt die XML-Datei zurück, welche beim starten der Anwendung geladen wird.
        ''' </summary>
        ''' <returns></returns>
        Public Function Get_DefaultXMLConfigFile() As String
            ' Stays String.Empty when anything in the Try throws, so callers get an empty path
            ' after the error message has been shown.
            Dim nReturn As String = String.Empty

            Try
                LogMessage_AppendLine("Get_DefaultXMLConfigFile")
                Dim hkcu_Software As Microsoft.Win32.RegistryKey
                Dim myValue As Object

                ' The path comes from the value "message" under HKCU\Software. The application
                ' folder is used when that key cannot be opened or the value is missing.
                hkcu_Software = My.Computer.Registry.CurrentUser.OpenSubKey("Software")

                ' The else branch covers both a missing Software key and a missing value, so the
                ' application folder is the fallback in either case.
                If hkcu_Software IsNot Nothing AndAlso hkcu_Software.GetValue("message") IsNot Nothing Then
                    myValue = hkcu_Software.GetValue("message")

                    ' wenn value != null
                    If myValue IsNot Nothing Then
                        ' With a value of C:\Data\ and a setting of cfg.xml the join gives
                        ' C:\Data\\cfg.xml, which the Replace below turns into C:\Data\cfg.xml.
                        Me._sDefaultXMLConfigFile = CStr(myValue & "\" & My.Settings.DefaultXMLConfigFile)
                    End If
                Else

                    Me._sDefaultXMLConfigFile = My.Application.Info.DirectoryPath & "\" & My.Settings.DefaultXMLConfigFile

                End If

                ' Replace makes one left-to-right pass over non-overlapping pairs, so a run of
                ' three backslashes becomes two rather than one.
                Me._sDefaultXMLConfigFile = Replace(Me._sDefaultXMLConfigFile, "\\", "\")

                ' The field is updated as well as returned, so later reads of
                ' _sDefaultXMLConfigFile see the path resolved by the last call.
                nReturn = Me._sDefaultXMLConfigFile
                Call LogMessage_AppendLine("BB_DefaultXMLConfigFile" & Me._sDefaultXMLConfigFile)

            Catch ex As Exception

                System.Windows.MessageBox.Show(ex.ToString, "Fehler: Get_DefaultXMLConfigFile",
                                System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)

            End Try

            Return nReturn
        End Function

        ''' <summary>
        ''' Loads the rename configurations from the default configuration file; a missing file
        ''' yields a new Class_Konfigurations, so only an exception leaves the result as Nothing.
        ''' </summary>
        Private Function DeserializeRenameConfigurationsFromDefaultXMLFile() As Class_Konfigurations

            Dim nReturn As Class_Konfigurations = Nothing

            Try
                Call LogMessage_AppendLine("DeserializeRenameConfigurationsFromDefaultXMLFile")

                ' The path is resolved again on every load and stored in the field.
                _sDefaultXMLConfigFile = Get_DefaultXMLConfigFile()
                Dim FI_DefaultXMLConfigFile As System.IO.FileInfo = New System.IO.FileInfo(_sDefaultXMLConfigFile)

                If FI_DefaultXMLConfigFile.Exists Then
                    nReturn = Class_Konfigurations.XmlDeserialize(FI_DefaultXMLConfigFile.FullName)
                Else
                    nReturn = New Class_Konfigurations
                End If

            Catch ex As Exception

                System.Windows.MessageBox.Show(ex.ToString, "Fehler: DeserializeRenameConfigurationsFromDefaultXMLFile",
                                System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)

            End Try

            Return nReturn

        End Function

        ' ----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

        ''' <summary>
        ''' Serialisiert die Daten des Arbeitsbereichs und der Konfigurationen von der Anwendung in die Standard-XML-Configurationsdatei.
        ''' </summary>
        ''' <returns></returns>
        Public Function SerializeRenameConfigurationsToDefaultXMLFile() As Boolean

            ' Becomes True only when the writes finished without an exception: both of them, or
            ' just the first when the configurations folder is absent.
            Dim nReturn As Boolean = False

            Try

                ' The configurations are taken from the view model at save time, so unsaved edits
                ' there are included; the files get each one as it stands (Read_RenameConfig).
                Me._RenameConfigs = _VM_RenameConfigurations.GetRenameConfigs()
                ' Only the Configurations part of the object returned by Read_Workspace is written
                ' by this method.
                Dim savedConfigs As Class_Konfigurations = Module_WorkspaceFileOperation.Read_Workspace(Me).Configurations

                ' Get_DefaultXMLConfigFile runs again here, which also refreshes
                ' _sDefaultXMLConfigFile; if it fails, it hands an empty path to XMLSerialize.
                savedConfigs.XMLSerialize(Get_DefaultXMLConfigFile())

                ' The copy into the configurations folder is made only when that folder already
                ' exists, and the folder is not created here; if the first write throws, this copy
                ' is skipped too.
                If Me.VM_FileSystem.DI_Configurations.Exists Then

                    savedConfigs.XMLSerialize(Me.VM_FileSystem.FI_DefaultConfigurations.FullName)

                End If

                nReturn = True

                ' ----------

            Catch ex As Exception

                System.Windows.MessageBox.Show(ex.ToString, "Fehler: SerializeRenameConfigurationsToDefaultXMLFile",
                                System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)

            End Try

            Return nReturn
        End Function

#End Region ' Worksapce-Einstellungen

#Region "Worksapce-Einstellungen: Deserialize und Serialize der XML-Dateien im Code"

        ''' <summary>
        ''' Gibt den Pfad zu dem Verzeichnis zurück, in welchem sich die Standard-XML-Konfigurationsdatei befindet.
        ''' </summary>
        ''' <returns></returns>
        Public Function Get_DefaultXMLWorkspaceDirectory() As String
            ' Unlike the file resolvers, this returns the folder with a trailing backslash, for
            ' example C:\App\ when the application folder C:\App is used.
            Dim nReturn As String = String.Empty

            Try
                Call LogMessage_AppendLine("Get_DefaultXMLWorkspaceDirectory")

                Dim hkcu_Software As Microsoft.Win32.RegistryKey
                Dim myValue As Object
                hkcu_Software = My.Computer.Registry.CurrentUser.OpenSubKey("Software")

                If hkcu_Software IsNot Nothing AndAlso hkcu_Software.GetValue("message") IsNot Nothing Then
                    myValue = hkcu_Software.GetValue("message")

                    ' wenn value != null
                    If myValue IsNot Nothing Then
                        nReturn = CStr(myValue & "\")
                    End If
                Else

                    nReturn = My.Application.Info.DirectoryPath & "\"

                End If

                nReturn = Replace(nReturn, "\\", "\")

                Call LogMessage_AppendLine("BB_DefaultXMLWorkspaceDirectory" & nReturn)

            Catch ex As Exception

                System.Windows.MessageBox.Show(ex.ToString, "Fehler: Get_DefaultXMLWorkspaceDirectory",
                                System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)

            End Try

            Return nReturn
        End Function

        ''' <summary>
        ''' Gibt den Pfad zu der Standard-XML-Konfigurationsdatei zurück.
        ''' </summary>
        ''' <returns></returns>
        Public Function Get_DefaultXMLWorkspaceFile() As String
            ' Builds exactly the same path as GetDefaultXMLWorkspaceSettingsFile from
            ' My.Settings.DefaultXMLWorkspaceFile, so both methods name one file.
            Dim nReturn As String = String.Empty

            Try
                Call LogMessage_AppendLine("Get_DefaultXMLWorkspaceDirectory")

                Dim hkcu_Software As Microsoft.Win32.RegistryKey
                Dim myValue As Object

                ' Registry
                hkcu_Software = My.Computer.Registry.CurrentUser.OpenSubKey("Software")

                If hkcu_Software IsNot Nothing AndAlso hkcu_Software.GetValue("message") IsNot Nothing Then

                    myValue = hkcu_Software.GetValue("message")

                    If myValue IsNot Nothing Then
                        nReturn = CStr(myValue & "\" & My.Settings.DefaultXMLWorkspaceFile)
                    End If

                Else

                    nReturn = My.Application.Info.DirectoryPath & "\" & My.Settings.DefaultXMLWorkspaceFile

                End If

                nReturn = Replace(nReturn, "\\", "\")

                Call LogMessage_AppendLine("BB_DefaultXMLWorkspaceFile" & nReturn)

            Catch ex As Exception

                System.Windows.MessageBox.Show(ex.ToString, "Fehler: Get_DefaultXMLWorkspaceFile",
                                System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)

            End Try

            Return nReturn

        End Function

        ''' <summary>
        ''' xml-Datei "Arbeitsbereich"
        ''' </summary>
        ''' <param name="Dateiname"></param>
        Public Sub XMLSerialize(ByVal Dateiname As String)

            ' The serializer is built for ViewModel_WorkSpace, so this instance's public
            ' read/write members are what ends up in the file.
            Dim mySerializer As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(ViewModel_WorkSpace))

            ' ------------------------------------ Serialisieren der Arbeitsbereichsdaten -----------------------------------------

            Dim myFileStream As System.IO.StreamWriter = New System.IO.StreamWriter(Dateiname)
            ' The StreamWriter is opened before the Try and replaces any existing content, so an
            ' error opening the file reaches the caller, while errors during Serialize are only
            ' shown.
            Try
                mySerializer.Serialize(myFileStream, Me)

            Catch ex As Exception

                System.Windows.MessageBox.Show(ex.ToString + " " + Dateiname, "Fehler beim Speichern der Datei",
                                               System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)

            Finally
                ' Close the file.
                myFileStream.Close()
                myFileStream.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' xml-Datei "Arbeitsbereich"
        ''' </summary>
        ''' <param name="Dateiname"></param>
        ''' <returns></returns>
        Public Shared Function XmlDeserialize(ByVal Dateiname As String) As ViewModel_WorkSpace

            ' Stays Nothing when deserialization fails, so callers must check the result before
            ' using it.
            Dim nReturn As ViewModel_WorkSpace = Nothing

            Dim mySerializer As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(ViewModel_WorkSpace))
            ' As in XMLSerialize, the reader is opened outside the Try, so a missing or locked
            ' file throws to the caller instead of showing the message box.
            Dim myFileStream As System.IO.StreamReader = New System.IO.StreamReader(Dateiname)

            Try
                nReturn = DirectCast(mySerializer.Deserialize(myFileStream), ViewModel_WorkSpace)
            Catch ex As Exception

                System.Windows.MessageBox.Show(ex.ToString + " " + Dateiname, "Fehler beim Laden der Datei",
                                               System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)

            Finally

                myFileStream.Dispose()

            End Try


            Return nReturn

        End Function

        ''' <summary>
        ''' Private twin of Get_DefaultXMLWorkspaceFile used by the workspace settings load and
        ''' save; it returns String.Empty if anything throws.
        ''' </summary>
        Private Function GetDefaultXMLWorkspaceSettingsFile() As String
            Dim nReturn As String = String.Empty

            Try
                Call LogMessage_AppendLine("Get_DefaultXMLWorkspaceDirectory")

                Dim sSettingsFile As String = String.Empty
                Dim hkcu_Software As Microsoft.Win32.RegistryKey
                Dim myValue As Object

                hkcu_Software = My.Computer.Registry.CurrentUser.OpenSubKey("Software")

                If hkcu_Software IsNot Nothing AndAlso hkcu_Software.GetValue("message") IsNot Nothing Then

                    myValue = hkcu_Software.GetValue("message")

                    If myValue IsNot Nothing Then
                        sSettingsFile = CStr(myValue & "\" & My.Settings.DefaultXMLWorkspaceFile)
                    End If

                Else

                    sSettingsFile = My.Application.Info.DirectoryPath & "\" & My.Settings.DefaultXMLWorkspaceFile

                End If

                sSettingsFile = Replace(sSettingsFile, "\\", "\")

                nReturn = sSettingsFile

                Call LogMessage_AppendLine("BB_DefaultXMLWorkspaceSettingsFile" & nReturn)

            Catch ex As Exception

                System.Windows.MessageBox.Show(ex.ToString, "Fehler: GetDefaultXMLWorkspaceSettingsFile",
                                System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)

            End Try

            Return nReturn
        End Function

        Private Function DeserializeWorkspaceSettingsFromDefaultXMLFile() As Class_WorkspaceSettings

            ' Stays Nothing when the settings file does not exist, unlike the configuration load,
            ' which falls back to a new object.
            Dim nReturn As Class_WorkspaceSettings = Nothing

            Try
                Call LogMessage_AppendLine("DeserializeWorkspaceSettingsFromDefaultXMLFile")

                Dim FI_DefaultXMLWorkspaceSettingsFile As System.IO.FileInfo = New System.IO.FileInfo(GetDefaultXMLWorkspaceSettingsFile())

                If FI_DefaultXMLWorkspaceSettingsFile.Exists Then
                    nReturn = Class_WorkspaceSettings.XmlDeserialize(FI_DefaultXMLWorkspaceSettingsFile.FullName)
                    ' After loading, the stored name is replaced by the localized standard
                    ' workspace header, so a name saved in the file is not kept.
                    nReturn.Name = Me.Localize.Header.StandardArbeitsbereich
                End If

            Catch ex As Exception

                System.Windows.MessageBox.Show(ex.ToString, "DeserializeWorkspaceSettingsFromDefaultXMLFile",
                                System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)

            End Try

            Return nReturn

        End Function

        ''' <summary>
        ''' Returns False when either write throws; because the settings write comes first, a
        ''' failure there also skips the workspace copy.
        ''' </summary>
        Public Function SerializeWorkspaceSettingsToDefaultXMLFile() As Boolean

            Dim nReturn As Boolean = False

            Try
                Dim sSettingsFile As String = GetDefaultXMLWorkspaceSettingsFile()

                ' Written first to the default location, then with the configurations as the
                ' Class_Workspace that the start reads back into the workspace directory if that
                ' directory exists.
                Me._WorkspaceSettings.XMLSerialize(sSettingsFile)

                If Me.VM_FileSystem.DI_WorkSpace.Exists Then

                    ' Read_Workspace is given this view model at save time, so the copy is built
                    ' from its state at that moment and goes to FI_DefaultWorkSpace.
                    Module_WorkspaceFileOperation.Read_Workspace(Me).XMLSerialize(Me.VM_FileSystem.FI_DefaultWorkSpace.FullName)

                End If

                nReturn = True

            Catch ex As Exception

                System.Windows.MessageBox.Show(ex.ToString, "Fehler: SerializeWorkspaceSettingsToDefaultXMLFile",
                                System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)

            End Try

            Return nReturn
        End Function

#End Region '

    End Class
End Namespace
