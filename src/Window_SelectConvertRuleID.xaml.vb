' Lets the user settle a clash between a convert rule read from the file system and equally named
' rules in the workspace: keep the file-system rule, keep a workspace rule, or rename the
' workspace rule. ExitFromDialog on the workspace view model records which action ended the
' window, and the Window_Closing handler switches on it. For each choice the handler shows a
' confirmation task dialog, built by one of three OpenTaskDialog functions, and then either writes
' the result into CurrentConvertRule or cancels the close. All three dialogs share one callback.
' The apply cases set the state to CLOSER first, so any later close attempt asks whether to stop
' the program instead.
Imports System.Windows
Imports PCDMIS_RenameTool.ViewModel
Imports TaskDialogInterop
Imports PCDMIS_RenameTool.UserMessage

Public Class Window_SelectConvertRuleID

    ''' <summary>
    ''' Workspace view model from the constructor; every rule read or written by this window goes
    ''' through it, and it is also the binding source of the window.
    ''' </summary>
    Private i_VM_Workspace As ViewModel_Workspace

#Region " Constructor / Destructor "

    ''' <summary>
    ''' The workspace must already hold the equally-named-rule data, because the title and list
    ''' selection read it here. An exception in this setup is only shown in a message box, so the
    ''' window still gets built.
    ''' </summary>
    Public Sub New(ByVal _VM_Workspace As ViewModel.ViewModel_WorkSpace)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        Trace.WriteLine("Entering 'Window_SelectConvertRuleID' (Constructor)")

        Try

            i_VM_Workspace = _VM_Workspace

            ' Setting DataContext lets the XAML bindings resolve against the workspace view model.
            Me.DataContext = _VM_Workspace
            ' Registers this instance on the workspace so other code holding the view model can
            ' reach the open window.
            i_VM_Workspace.Window_SelectConvertRuleID = Me

            '
            ' Setzen der Sprache
            '
            Me.Title = i_VM_Workspace.Localize.Title.DifferenteConvertRules

            ' Concatenated without a space, so a file-system rule named Rule_A gives the localized
            ' word followed by " 'ID'Rule_A".
            Me.LayoutDocument_ConvertIDRule.Title = i_VM_Workspace.Localize.Title.Konvertierungsregel & " 'ID'" & _VM_Workspace.VM_EquallyNamedConvertID.VM_ConvertRuleInFileystem.Name

            ' Index 0 holds the file-system rule, so the first workspace rule is index 1; it is
            ' selected only when at least one exists.
            If _VM_Workspace.VM_EquallyNamedConvertID.VM_ListOfConvertRuleInWorkspace.Count > 1 Then

                ' Und setzen kontrolliert den Focus
                _VM_Workspace.VM_EquallyNamedConvertID.VM_ListOfConvertRuleInWorkspace.SelectedIndex = 1

            End If

        Catch ex As Exception

            ' Only reports the failure; nothing is rolled back, so fields assigned before the
            ' exception stay set.
            MessageBox.Show(ex.Message,
                    "Initializing 'Window_SelectConvertRuleID' (Constructor)",
                    MessageBoxButton.OK,
                    MessageBoxImage.Exclamation)

        Finally

            Trace.WriteLine("Leaving 'Window_SelectConvertRuleID' (Constructor)")

        End Try

    End Sub

#End Region ' Constructor / Destructor

    ' <summary>
    ' Der Status des ExitFromDialog-Field
    ' </summary>
    Public ReadOnly Property ExitFromDialog() As PCDMIS_RenameTool.ViewModel.ENUM_EXITFROMDIALOG
        Get

            ' Reads the state from VM_EquallyNamedConvertIDs; the Closing handler decides its
            ' branch from this value.
            Return i_VM_Workspace.VM_EquallyNamedConvertIDs.ExitFromDialog

        End Get
    End Property

    ''' <summary>
    ''' The version of the rule selected in the list.
    ''' </summary>
    Private Function SelectedConvertRule() As BussinessData.Class_ConvertRuleID
        ' With a SelectedIndex of -1 (nothing selected) Item throws, so callers rely on the
        ' constructor or the user having selected an entry.
        With i_VM_Workspace.VM_EquallyNamedConvertID.VM_ListOfConvertRuleInWorkspace
            Return .Item(.SelectedIndex).ConvertRuleForID
        End With
    End Function

    ''' <summary>
    ''' Cancel button: records the choice, which the Closing handler evaluates.
    ''' </summary>
    Private Sub Button_Cancel_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' The state must be set before Close, because Close raises Closing, which reads it to
            ' ask for confirmation.
            i_VM_Workspace.VM_EquallyNamedConvertIDs.ExitFromDialog = ENUM_EXITFROMDIALOG.CANCEL
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Closing des Fensters
    ''' </summary>
    ''' <param name="sender">Objekt des Aufrufers</param>
    ''' <param name="e">EventArgs</param>
    Private Sub Window_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Filled by whichever OpenTaskDialog function matches the branch; those functions return
        ' Nothing if showing the dialog failed.
        Dim result As TaskDialogInterop.TaskDialogResult

        Try

            ' A state not listed here lets the window close with no prompt.
            Select Case ExitFromDialog

                Case ENUM_EXITFROMDIALOG.CANCEL

                    ' Confirming with Yes leaves e.Cancel False, so the window closes and
                    ' ExitFromDialog stays CANCEL; any other answer keeps it open.
                    If MessageBox.Show(m_Res.Read_ResX(My.Settings.SelectedLanguage, "Caption_Module_NC1_Rename_Cancel"),
                            m_Res.Read_ResX(My.Settings.SelectedLanguage, "Caption_Module_NC1_Cancel"),
                            MessageBoxButton.YesNo,
                            MessageBoxImage.Question) <> MessageBoxResult.Yes Then

                        e.Cancel = True

                        Exit Sub

                    End If

                Case ENUM_EXITFROMDIALOG.BUTTON_APPLY_CONVERTRULE_FILESYSTEM

                    ' Switched to CLOSER before the dialog, so if the user declines and later
                    ' closes via the title bar, the CLOSER branch runs instead of applying again.
                    i_VM_Workspace.VM_EquallyNamedConvertIDs.ExitFromDialog = ENUM_EXITFROMDIALOG.CLOSER

                    result = OpenTaskDialog_KeepConvertRuleFromFilesystem(i_VM_Workspace)

                    ' Index 0 keeps the file-system rule (rule one) with the target command of the
                    ' workspace rule; any other answer keeps this window open.
                    If result.CommandButtonResult = 0 Then
                        ' The target command comes from rule two (workspace) and is joined with
                        ' rule one (file system), so the kept rule has the file-system definition
                        ' but the workspace target.
                        Dim workspaceTargetCommand As BussinessData.ENUM_TARGET_PCDCOMMAND = i_VM_Workspace.VM_Differenzen.VM_CompareTwoConvertRules.VM_ConvertRuleTwo.ConvertRuleForID.TargetCommand
                        i_VM_Workspace.CurrentConvertRule = i_VM_Workspace.VM_Differenzen.VM_CompareTwoConvertRules.VM_ConvertRuleOne.ConvertRuleForID
                        i_VM_Workspace.CurrentConvertRule.TargetCommand = workspaceTargetCommand
                    Else
                        ' Declining cancels the close, and the user can pick another action in the
                        ' still-open window.
                        e.Cancel = True
                    End If

                Case ENUM_EXITFROMDIALOG.BUTTON_APPLY_CONVERTRULE_WORKSPACE

                    ' Same reason as the file-system branch: a declined apply falls back to the
                    ' CLOSER prompt on the next close attempt.
                    i_VM_Workspace.VM_EquallyNamedConvertIDs.ExitFromDialog = ENUM_EXITFROMDIALOG.CLOSER

                    result = OpenTaskDialog_KeepConvertRuleFromWorkspace(i_VM_Workspace)

                    ' Index 0 keeps the workspace rule selected in the list.
                    If result.CommandButtonResult = 0 Then
                        ' Uses the list entry selected at close time, which need not be the one
                        ' selected by the constructor.
                        i_VM_Workspace.CurrentConvertRule = SelectedConvertRule()
                    Else
                        e.Cancel = True
                    End If

                ' Unlike both apply branches, this one leaves ExitFromDialog unchanged.
                Case ENUM_EXITFROMDIALOG.BUTTON_RENAME_CONVERTRULE_WORKSPACE

                    ' Called before the dialog is built, because both the dialog text and the new
                    ' name below read FI_RenamedConvRule afterwards.
                    i_VM_Workspace.VM_Differenzen.Find_NextFreeNameInFilesystem()

                    result = OpenTaskDialog_RenameConvertRuleFromWorkspace(i_VM_Workspace)

                    ' CommandButtonResult is the index in Options.CommandButtons, so 0 is the
                    ' first localized command button.
                    If result.CommandButtonResult = 0 Then

                        ' Rename ConvertRule

                        Trace.WriteLine(result.Result.ToString())

                        ' The rule selected in the list is made current first, so the new name
                        ' below is applied to that rule object.
                        i_VM_Workspace.CurrentConvertRule = SelectedConvertRule()

                        ' The name stored on the rule comes from the proposed file name, not from
                        ' user input.
                        Dim NewName As String = i_VM_Workspace.VM_Differenzen.FI_RenamedConvRule.Name

                        ' Drops the last four characters; a ten-character name such as Rule_2.xyz
                        ' becomes Rule_2. A name shorter than four characters makes Substring
                        ' throw, which the outer Catch reports and the window closes.
                        i_VM_Workspace.CurrentConvertRule.Name = NewName.Substring(0, NewName.Length - 4)

                    Else

                        Trace.WriteLine(result.Result.ToString())

                        e.Cancel = True

                    End If

                ' Reached after an apply branch was declined, or for any close while the state is
                ' CLOSER.
                Case ENUM_EXITFROMDIALOG.CLOSER

                    Dim result_MSGBox As MessageBoxResult = MessageBox.Show(m_Res.Read_ResX(My.Settings.SelectedLanguage, "Caption_Module_NC1_Rename_Executable_Stopped"),
                            m_Res.Read_ResX(My.Settings.SelectedLanguage, "Caption_Module_NC1_Exit"),
                            MessageBoxButton.YesNo,
                            MessageBoxImage.Question)

                    ' Yes runs End, which stops the whole process at once, so the trace below runs
                    ' only when the close is cancelled.
                    Select Case result_MSGBox

                        Case MessageBoxResult.Yes

                            End

                        Case Else

                            e.Cancel = True

                    End Select

                    Trace.WriteLine("Leaving 'Window_SelectConvertRuleID' (Closing)")

            End Select

        Catch ex As Exception

            ' Because e.Cancel is not set on this path, an exception in any branch lets the window
            ' close after the message.
            MessageBox.Show(ex.Message,
                    "Closing" & " 'Window_SelectConvertRuleID'",
                    MessageBoxButton.OK,
                    MessageBoxImage.Exclamation)

        End Try

    End Sub

    ''' <summary>
    ''' Builds a two-button warning task dialog from localized resources, with the proposed name
    ''' under the instruction, and blocks until the user picks a button.
    ''' </summary>
    Public Function OpenTaskDialog_RenameConvertRuleFromWorkspace(ByRef VM_Workspace As ViewModel.ViewModel_WorkSpace) As TaskDialogResult

        Dim result As TaskDialogResult = Nothing

        Try

            Dim finalResult As String = String.Empty


            Dim Options As New TaskDialogInterop.TaskDialogOptions

            ' <summary>
            ' Parent window
            ' </summary>
            Options.Owner = Me

            ' <summary>
            ' Language
            ' </summary>
            Dim language As String = My.Settings.SelectedLanguage

            ' <summary>
            ' Window-Title
            ' </summary>
            Options.Title = Me.Title

            Dim instruction As String = m_Res.Read_ResX(language, "TaskDialog_LoadOpenDocument_Errormessage_Title")

            Dim Content As String = m_Res.Read_ResX(language, "TaskDialog_3_Rename_ConvertRuleID_Content")

            Dim instructionText As String = m_Res.Read_ResX(language, "TaskDialog_3_Rename_ConvertRuleID_Instruction")

            Dim footerText As String = m_Res.Read_ResX(language, "TaskDialog_3_Rename_ConvertRuleID_Footer")

            Dim CommandButton_1 As String = m_Res.Read_ResX(language, "TaskDialog_3_Rename_ConvertRuleID_CommandButton_1")

            Dim CommandButton_2 As String = m_Res.Read_ResX(language, "TaskDialog_3_Rename_ConvertRuleID_CommandButton_2")

            Dim ShowDetails As String = m_Res.Read_ResX(language, "TaskDialog_3_Rename_ConvertRuleID_ShowDetails")

            Dim HideDetails As String = m_Res.Read_ResX(language, "TaskDialog_3_Rename_ConvertRuleID_HideDetails")

            Dim expandedInfo As String = m_Res.Read_ResX(language, "TaskDialog_3_Rename_ConvertRuleID_ExpandedInfo")

            ' Removes as many trailing characters as the extension has, then puts two line breaks
            ' in front so the bare name stands on its own line below the instruction text.
            Dim mainInstruction As String = vbCrLf & vbCrLf & VM_Workspace.VM_Differenzen.FI_RenamedConvRule.Name.Substring(0,
                                                    VM_Workspace.VM_Differenzen.FI_RenamedConvRule.Name.Length - VM_Workspace.VM_Differenzen.FI_RenamedConvRule.Extension.Length
                                            )

            ' Without common buttons the only way out is one of the two command buttons, whose
            ' index the caller tests.
            Options.CommonButtons = TaskDialogCommonButtons.None

            Options.Content = Content

            Options.MainInstruction = instructionText & mainInstruction

            Options.ExpandedInfo = expandedInfo

            '
            ' Der Detail-Button kann nur nicht an, oder aus geschaltet werden
            ' "Show Details", ,"Hide Details"
            '
            Options.HideDetails = HideDetails
            Options.ShowDetails = ShowDetails

            ' <summary>
            ' Den Details-Button aktivieren oder deaktivieren
            ' </summary>
            Options.ExpandedByDefault = False

            ' The order sets the result indices: CommandButton_1 is 0 (accept) and CommandButton_2
            ' is 1 (decline).
            Options.CommandButtons = {CommandButton_1, CommandButton_2}


            Options.MainIcon = VistaTaskDialogIcon.Warning


            ' The differences view model is passed as callback data; the callback only checks that
            ' it casts back to ViewModel_Differenzen.
            Options.CallbackData = VM_Workspace.VM_Differenzen
            Options.Callback = AddressOf TaskDialogCallback_KeepConvertRuleFrom

            ' With cancellation off, Escape and the title-bar close button cannot dismiss the
            ' dialog, so every result comes from a command button.
            Options.AllowDialogCancellation = False


            result = TaskDialog.Show(Options)

        Catch ex As Exception

            MessageBox.Show(ex.Message,
                    "Open Task Dialog 'Keep' ConvertRule Dialog V2 (Workspace)",
                    MessageBoxButton.OK,
                    MessageBoxImage.Exclamation)

            ' Skips to the return with result still Nothing, so the caller gets no button index.
            GoTo Exit_From_Here

        Finally

        End Try

Exit_From_Here:

        Return result

    End Function

    ''' <summary>
    ''' Same layout as the rename dialog, but the main instruction is a fixed localized text with no
    ''' file name appended.
    ''' </summary>
    Public Function OpenTaskDialog_KeepConvertRuleFromWorkspace(ByRef VM_Workspace As ViewModel.ViewModel_WorkSpace) As TaskDialogResult

        Dim result As TaskDialogResult = Nothing

        Try

            Dim finalResult As String = String.Empty


            Dim Options As New TaskDialogInterop.TaskDialogOptions

            ' <summary>
            ' Parent window
            ' </summary>
            Options.Owner = Me

            ' <summary>
            ' Language
            ' </summary>
            Dim language As String = My.Settings.SelectedLanguage

            ' <summary>
            ' Window-Title
            ' </summary>
            Options.Title = Me.Title

            Dim instruction As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleID_Instruction")

            Dim Content As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleID_Content")

            Dim mainInstruction As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleID_Instruction")

            Dim footerText As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleID_Footer")

            Dim CommandButton_1 As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleID_CommandButton_1")

            Dim CommandButton_2 As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleID_CommandButton_2")

            Dim ShowDetails As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleID_ShowDetails")

            Dim HideDetails As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleID_HideDetails")

            Dim expandedInfo As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleID_ExpandedInfo")

            Options.CommonButtons = TaskDialogCommonButtons.None

            Options.Content = Content

            ' The instruction resource is read twice under the same key; only the first copy is
            ' shown.
            Options.MainInstruction = instruction

            Options.ExpandedInfo = expandedInfo

            '
            ' Der Detail-Button kann nur nicht an, oder aus geschaltet werden
            ' "Show Details", ,"Hide Details"
            '
            Options.HideDetails = HideDetails
            Options.ShowDetails = ShowDetails

            ' <summary>
            ' Den Details-Button aktivieren oder deaktivieren
            ' </summary>
            Options.ExpandedByDefault = False

            Options.CommandButtons = {CommandButton_1, CommandButton_2}


            Options.MainIcon = VistaTaskDialogIcon.Warning


            Options.CallbackData = VM_Workspace.VM_Differenzen
            Options.Callback = AddressOf TaskDialogCallback_KeepConvertRuleFrom

            Options.AllowDialogCancellation = False


            result = TaskDialog.Show(Options)

        Catch ex As Exception

            MessageBox.Show(ex.Message,
                    "Open Task Dialog 'Keep' ConvertRule Dialog V2 (Workspace)",
                    MessageBoxButton.OK,
                    MessageBoxImage.Exclamation)

            GoTo Exit_From_Here

        Finally

        End Try

Exit_From_Here:

        Return result

    End Function

    ''' <summary>
    ''' Confirmation for keeping the file-system rule; structure and callback match the workspace
    ''' variant, with its own resource keys.
    ''' </summary>
    Public Function OpenTaskDialog_KeepConvertRuleFromFilesystem(ByRef VM_Workspace As ViewModel.ViewModel_WorkSpace) As TaskDialogResult

        Dim result As TaskDialogResult = Nothing

        Try

            Dim finalResult As String = String.Empty


            Dim Options As New TaskDialogInterop.TaskDialogOptions

            ' <summary>
            ' Parent window
            ' </summary>
            Options.Owner = Me

            ' <summary>
            ' Language
            ' </summary>
            Dim language As String = My.Settings.SelectedLanguage

            ' <summary>
            ' Window-Title
            ' </summary>
            Options.Title = Me.Title

            Dim instruction As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleFromFilesystem_Instruction")

            Dim Content As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleFromFilesystem_Content")

            Dim mainInstruction As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleFromFilesystem_Instruction")

            Dim footerText As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleFromFilesystem_Footer")

            Dim CommandButton_1 As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleFromFilesystem_CommandButton_1")

            Dim CommandButton_2 As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleFromFilesystem_CommandButton_2")

            Dim ShowDetails As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleFromFilesystem_ShowDetails")

            Dim HideDetails As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleFromFilesystem_HideDetails")

            Dim expandedInfo As String = m_Res.Read_ResX(language, "TaskDialog_3_Keep_ConvertRuleFromFilesystem_ExpandedInfo")

            Options.CommonButtons = TaskDialogCommonButtons.None

            Options.Content = Content

            Options.MainInstruction = instruction

            Options.ExpandedInfo = expandedInfo

            '
            ' Der Detail-Button kann nur nicht an, oder aus geschaltet werden
            ' "Show Details", ,"Hide Details"
            '
            Options.HideDetails = HideDetails
            Options.ShowDetails = ShowDetails

            ' <summary>
            ' Den Details-Button aktivieren oder deaktivieren
            ' </summary>
            Options.ExpandedByDefault = False

            Options.CommandButtons = {CommandButton_1, CommandButton_2}


            Options.MainIcon = VistaTaskDialogIcon.Warning


            Options.CallbackData = VM_Workspace.VM_Differenzen
            Options.Callback = AddressOf TaskDialogCallback_KeepConvertRuleFrom

            Options.AllowDialogCancellation = False


            result = TaskDialog.Show(Options)

        Catch ex As Exception

            MessageBox.Show(ex.Message,
                    "Open Task Dialog 'Keep' ConvertRule Dialog V2 (Workspace)",
                    MessageBoxButton.OK,
                    MessageBoxImage.Exclamation)

            GoTo Exit_From_Here

        Finally

        End Try

Exit_From_Here:

        Return result

    End Function

    ''' <summary>
    ''' Shared notification handler for all three task dialogs. Its return value tells the dialog
    ''' whether to stay open after the notification.
    ''' </summary>
    Private Function TaskDialogCallback_KeepConvertRuleFrom(ActiveTaskDialog As IActiveTaskDialog, args As VistaTaskDialogNotificationArgs, callbackData As Object) As Boolean

        Dim tmp_Differenzen As ViewModel_Differenzen
        Dim notification As VistaTaskDialogNotification

        Dim stopClosingTaskDialog As Boolean = False

        Try

            ' TryCast yields Nothing rather than throwing when the data has another type, which
            ' the verification branch checks.
            tmp_Differenzen = TryCast(callbackData, ViewModel_Differenzen) ' Zuweisung ...

            notification = args.Notification ' Aufzählungstyp ...

            Select Case notification

                Case VistaTaskDialogNotification.HyperlinkClicked

                    ' The link text is compared ordinally, so case and exact characters must
                    ' match. Both matches and non-matches continue at the label, and nothing
                    ' further happens for hyperlink clicks.
                    If args.Hyperlink.Equals("https://portal.mivorio.de/de/support-service/00034572.php",
                                             StringComparison.Ordinal) Then

                        GoTo tag_AnotherHyperlink

                    End If

                    If args.Hyperlink.Equals("https://www.microsoft.com/en-us/search?q=DllMain",
                                             StringComparison.Ordinal) Then

                        GoTo tag_AnotherHyperlink

                    End If

' Shared exit point of the hyperlink branch; control then leaves the Select Case.
tag_AnotherHyperlink:

                Case VistaTaskDialogNotification.VerificationClicked

                    ' Only writes a trace; the verification state is not stored anywhere.
                    If tmp_Differenzen IsNot Nothing Then

                        Trace.WriteLine("TaskDialog verification clicked")

                    End If

            End Select

            ' False for every notification, so a click on a command button always closes the
            ' dialog and returns its index.
            stopClosingTaskDialog = False ' Indikator zugriff Auf Callback-Daten

        Catch ex As Exception

            MessageBox.Show(ex.Message,
                            "TaskDialogCalback_KeepConvertRuleFrom ConvertRule",
                                              MessageBoxButton.OK,
                                              MessageBoxImage.Exclamation)

            GoTo Exit_From_Here ' return stopClosingTaskDialog

        Finally

        End Try

Exit_From_Here:

        ' On an exception the flag is still False, so the dialog closes as normal after the
        ' message box.
        Return stopClosingTaskDialog

    End Function

End Class
