Imports System.IO
Imports System.Windows
Imports Helper_NS
Imports PCDMIS_RenameTool.ViewModel

''' <summary>
''' Every public method stores its workspace argument in i_VM_WorkSpace, so the last call decides
''' which workspace the module uses.
''' </summary>
Module Module_UpdateXMLStorage

    ' Liest alle Konfigurationen und die enthaltenen Regeln aus dem WorkSpace und sucht hierfür die passenden xml-Datien
    ' in den Ordner "Regeln" und Konfiguration. Diese Datein werden zur weiteren Verwendung deserialisiert.
    ' Wenn diese Datein in einer älteren Form vorliegen wird sie gleich auf den aktuellen Stand migriert und gleich als xml-Datei überschrieben

    Private i_VM_WorkSpace As Object

    ''' <summary>
    ''' For each configuration and each of its rules, a missing XML file is written from the
    ''' workspace. Rules whose stored file differs are collected by name, and each collected name is
    ''' then settled in a modal dialog.
    ''' </summary>
    Sub Update_ConfigStorage(ByRef _VM_WorkSpace As ViewModel.ViewModel_WorkSpace)

        Try
            i_VM_WorkSpace = _VM_WorkSpace

            Trace.WriteLine("Update_ConfigStorage")
            ' In allen Konfigurationen gehst Du alle Regeln durch und schaust nach einen True-Flag
            ' in doppelte Benamungen. Diese Regeln werden als Regeln mit doppelter Benennung gekennzeichnet

            For Each CurrentConfiguration As BussinessData.Class_Konfiguration In _VM_WorkSpace.RenameConfigs
                Dim _CurrentRenameConfigurationFileSystemPath As String
                _VM_WorkSpace.CurrentRenameConfiguration = CurrentConfiguration
                ' The path is joined by plain concatenation, so DI_Configurations.FullName must
                ' end with a separator. For example, "...\Konfiguration\" plus the name "A" gives
                ' "...\Konfiguration\A.xml".
                _CurrentRenameConfigurationFileSystemPath = _VM_WorkSpace.VM_FileSystem.DI_Configurations.FullName + CurrentConfiguration.Name + ".xml"
                Dim FI_ConfigInDefaultWorkSpace As New FileInfo(_CurrentRenameConfigurationFileSystemPath)


                ' With no stored file, the workspace copy becomes the stored copy and nothing is
                ' compared.
                If Not FI_ConfigInDefaultWorkSpace.Exists Then
                    CurrentConfiguration.XMLSerialize(_CurrentRenameConfigurationFileSystemPath)
                Else
                    Dim _ConfigInFilesystem As BussinessData.Class_Konfiguration = BussinessData.Class_Konfiguration.XmlDeserialize(FI_ConfigInDefaultWorkSpace.FullName)
                    Dim VM_CompareCurrentConfiguration As New ViewModel.ViewModel_CompareTwoConfigurations()
                    VM_CompareCurrentConfiguration.Compare_TwoConfigurations(CurrentConfiguration, _ConfigInFilesystem)
                End If

                '***************************************
                ' Update aller Convert Rules ID
                '***************************************
                ' vergleich mit den FileSystemRules
                Dim List_FeatureID As New List(Of Integer)
                Dim FI_RuleInDefaultWorkSpace As FileInfo
                Dim List_CurrentConvertRuleIDs As New List(Of BussinessData.Class_ConvertRuleID)
                Dim CRule_RuleInFilesystem As BussinessData.Class_ConvertRuleID = Nothing
                Dim _VM_ConvertRuleID As ViewModel_ConvertRuleID
                Dim CurrentRuleFileSystemPath As String
                Dim VM_equalnamedConvertID As ViewModel_EquallyNamedConvertID
                Trace.WriteLine("Guck mol nen Test")
                ' Die in Konfiguration gepetzenen ConvertRules müssen mit den vorhandenen XMLs im Filesystem verglichen werden
                ' Bei Abweichungen gibt es 2 Lösungen:

                ' Die Regel und die Configuration scheinen kompatibel zu sein. Man kann sich entscheiden, dass die 
                ' Regel in der Konfiguration ersetzt wird oder das die Regel in der Konfiguration als neue XML in 
                ' das Filesystem übernommen wird

                ' XMLs nur in Konfiguration vorhanden. Der Nutzer soll entscheiden, ob diese XML als Regel in das
                ' Filesystem übernommen werden soll. Er kann sich aber auch gegen die Übernahme entscheiden.
                ' Der Nutzer soll den Zustand mit einem Hinweis dokumentieren.
                ' Diese beschriebene Art ehibt die Möglichkeit negative Effekte zu unterdrücken.
                ' ACHTUNG: Wenn der Nutzer eine Regel als Regel in das Filesystem übernimmt und sie zuglech in der Konfiguration 
                ' ignoriert bekommt er das mit, weil diese Regel am Bildschirm als "unkonvertierte Regel" angezeigt wird.
                ' Der Nutzer kann natürlich diese Regel in der Konfiguration mit einer aus dem Filesystem übernommenen
                ' Regel ersetzen.

                For Each _ConvertRuleID As BussinessData.Class_ConvertRuleID In CurrentConfiguration.ConvertRulesFeatureID
                    ' nur bei gepetzten Konvertierungsregeln ist das Auffinden des Index möglich
                    CurrentConfiguration.ConvertRulesFeatureID.IndexOf(_ConvertRuleID)
                    ' Du brauchst das im Objekt "VM_ConvertRuleID" enthaltene Objekt "Class_ConvertRule"
                    _VM_WorkSpace.CurrentConvertRule = _ConvertRuleID
                    ' The same rule applies here: DI_Rules.FullName must end with a separator, and
                    ' the file name is the rule name plus ".xml".
                    CurrentRuleFileSystemPath = _VM_WorkSpace.VM_FileSystem.DI_Rules.FullName + _ConvertRuleID.Name + ".xml"
                    FI_RuleInDefaultWorkSpace = New FileInfo(CurrentRuleFileSystemPath)

                    If Not FI_RuleInDefaultWorkSpace.Exists Then
                        ' Da es auf dem Filesystem keine XML dazu findet hat der User eine bearbeitete Regel
                        ' Diese XML muss nun in das Filesystem übertragen werden

                        _ConvertRuleID.XMLSerialize(CurrentRuleFileSystemPath)
                        ' A rule file written just now has nothing to be compared with.
                        Continue For
                    End If


                    CRule_RuleInFilesystem = BussinessData.Class_ConvertRuleID.XmlDeserialize(FI_RuleInDefaultWorkSpace.FullName)

                    Dim vm_CompareConvertRules As ViewModel_CompareTwoConvertRules
                    ' The file-system rule comes first and the configuration rule second.
                    vm_CompareConvertRules = New ViewModel_CompareTwoConvertRules(CRule_RuleInFilesystem, _ConvertRuleID, i_VM_WorkSpace)
                    ' Auf unterschiedliche Namen in der Konfiguration und im Filesystem testen

                    If vm_CompareConvertRules.IsDifferenceFound Then

                        ' Hier sind beide Regeln gleichen Namens, aber mit unterschiedlichem Inhalt vorhanden
                        ' Dies kann aus anderen Werten resultieren
                        ' hier ist im ersten Schritt ein Gespräch mit dem Nutzer zu führen, ob die gelesene aus der Konfiguration
                        ' oder das XML aus dem Filesystem die korrekte Vorschrift ist
                        VM_equalnamedConvertID = _VM_WorkSpace.VM_EquallyNamedConvertIDs.Find_ByConvertRuleID(_ConvertRuleID.Name)

                        ' Only the first differing rule of a given name creates an entry, which
                        ' holds both versions. Later configurations only add their workspace copy,
                        ' so each name leads to one entry and one dialog.
                        If VM_equalnamedConvertID Is Nothing Then
                            VM_equalnamedConvertID = New ViewModel_EquallyNamedConvertID(CRule_RuleInFilesystem, _ConvertRuleID, _VM_WorkSpace)
                            _VM_WorkSpace.VM_EquallyNamedConvertIDs.Add(VM_equalnamedConvertID)
                        Else
                            _VM_ConvertRuleID = New ViewModel_ConvertRuleID(_ConvertRuleID, i_VM_WorkSpace)
                            ' Marks this copy as coming from the workspace, so it can be told
                            ' apart from the stored file in the dialog.
                            _VM_ConvertRuleID.Location = CType(i_VM_WorkSpace, ViewModel.ViewModel_WorkSpace).Localize.Header.Arbeitsbereich
                            VM_equalnamedConvertID.VM_ListOfConvertRuleInWorkspace.Add(_VM_ConvertRuleID)
                        End If
                    End If

                Next

                ' Jede EquallyNamesConvertID muss auf eine PCDMIS-Version angepasst werden können.
                ' Für das Arbeiten mit der Konfigurationen schreibst Du daher zu einem Wert aus 
                ' zu konvertierenden Regeln einen oder mehrere Werte aus ziel-Regeln
            Next

            Trace.WriteLine("Update_ConfigStorage")

            ' Update der Datei
            For Each vm_EqualNamdConvertID As ViewModel_EquallyNamedConvertID In _VM_WorkSpace.VM_EquallyNamedConvertIDs
                ' The dialog only receives the workspace, so the entry to settle must be set on it
                ' first.
                CType(i_VM_WorkSpace, ViewModel.ViewModel_WorkSpace).VM_EquallyNamedConvertID = vm_EqualNamdConvertID
                ' Each dialog starts with no choice made; the file-system rule (index 0) is compared
                ' with the first workspace version (index 1), which the dialog's choices read.
                CType(i_VM_WorkSpace, ViewModel.ViewModel_WorkSpace).CurrentConvertRule = Nothing
                CType(i_VM_WorkSpace, ViewModel.ViewModel_WorkSpace).VM_EquallyNamedConvertIDs.ExitFromDialog = ENUM_EXITFROMDIALOG.CLOSER
                CType(i_VM_WorkSpace, ViewModel.ViewModel_WorkSpace).VM_Differenzen.VM_CompareTwoConvertRules = New ViewModel_CompareTwoConvertRules(vm_EqualNamdConvertID.VM_ConvertRuleInFileystem.ConvertRuleForID, vm_EqualNamdConvertID.VM_ListOfConvertRuleInWorkspace(1).ConvertRuleForID, i_VM_WorkSpace)
                Dim CW_SelectConvertRuleID = New Window_SelectConvertRuleID(i_VM_WorkSpace)

                ' Entries are shown one after another, in list order, and each blocks until
                ' closed.
                CW_SelectConvertRuleID.ShowDialog()

                ' The rule chosen in the dialog (CurrentConvertRule) is written into its rule file
                ' and into the configurations; a cancelled dialog changes nothing.
                Module_MergeWorkspaceWithFileystem.UseThisConvertIDRuleInFilesystemAndWorkspace(i_VM_WorkSpace)

            Next

        Catch ex As Exception
            ' An exception ends all remaining configurations and dialogs, and files already
            ' written are kept.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try


    End Sub


    ''' <summary>
    ''' Returns False only when the default workspace file exists. In every other case, including an
    ''' exception, it returns True.
    ''' </summary>
    Public Function IsOldWorkspacePresent(ByRef _ViewModel_WorkSpace As ViewModel.ViewModel_WorkSpace) As Boolean
        Dim _Result As Boolean = True

        Try
            i_VM_WorkSpace = _ViewModel_WorkSpace


            If CType(i_VM_WorkSpace, ViewModel.ViewModel_WorkSpace).VM_FileSystem.FI_DefaultWorkSpace.Exists Then
                _Result = False
                ' Skips the configuration check and returns False.
                GoTo Method_Exit
            End If

            If Not CType(i_VM_WorkSpace, ViewModel.ViewModel_WorkSpace).VM_FileSystem.FI_DefaultConfigurations.Exists Then
                Trace.WriteLine("IsOldWorkspacePresent (" & CStr(_Result) & Helper_NS.DateHelper.GetTime)
                _Result = True
            End If

        Catch ex As Exception
            MessageBox.Show("Method IsOldWorkspacePresent: ")
        End Try
Method_Exit:
        Return _Result

    End Function

End Module
