' Resolves a clash between a convert rule held in the workspace and one of the same name in the
' file system. Two builders show task dialogs owned by the rule-selection window. Each has two
' localized command buttons and details that start collapsed. Both route their notifications to
' one shared callback and pass it the differences view model as data. A separate routine saves the
' workspace's current rule as XML and pushes it into the rename configurations and, when they
' exist, their view models.
Imports System.Windows
Imports TaskDialogInterop

Module Module_MergeWorkspaceWithFileystem

    ''' <summary>
    ''' Declared without a type, so it is an Object; it holds the workspace most recently given to
    ''' UseThisConvertIDRuleInFilesystemAndWorkspace.
    ''' </summary>
    Dim i_VM_Workspace

    ''' <summary>
    ''' Writes the rule chosen in the conflict dialog into its file in the file system and puts it
    ''' into every configuration that holds a rule of its name, keeping each one's target command.
    ''' </summary>
    Public Sub UseThisConvertIDRuleInFilesystemAndWorkspace(ByRef VM_Workspace As ViewModel.ViewModel_WorkSpace)
        Try
            i_VM_Workspace = VM_Workspace
            Dim rule As BussinessData.Class_ConvertRuleID = VM_Workspace.CurrentConvertRule
            ' With no current rule, nothing is written and no message appears.
            If rule Is Nothing Then Exit Try
            ' The path is plain concatenation, so DI_Rules.FullName must already end with a
            ' separator: a rule named R becomes FullName & "R" & the XML extension. Saving comes
            ' first, so if it throws, the configurations are left unchanged.
            rule.XMLSerialize(VM_Workspace.VM_FileSystem.DI_Rules.FullName & rule.Name & PCDrenameConstants.FileExtension_XML)
            ' The data model is updated before the view models, which are then rebuilt from a
            ' fresh ViewModel_ConvertRuleID wrapping the same rule.
            VM_Workspace.RenameConfigs.Update_ConvertIDRules(rule)
            ' At the start's migration the configuration view models do not exist yet.
            If VM_Workspace.VM_RenameConfigurations IsNot Nothing Then
                VM_Workspace.Update_VM_RenameConfigurations(New ViewModel.ViewModel_ConvertRuleID(rule, VM_Workspace))
            End If
        Catch ex As Exception
            ' Unlike the other handlers here, the caption comes from the workspace's localized
            ' error header.
            MessageBox.Show(ex.Message, VM_Workspace.Localize.Header.Error, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' Shows the keep-workspace-rule dialog and returns its result, or Nothing if building or
    ''' showing it threw.
    ''' </summary>
    Function OpenTaskDialog_KeepConvertRuleFromWorkspace(ByRef VM_Workspace As ViewModel.ViewModel_WorkSpace) As TaskDialogResult

        Dim TDR As TaskDialogResult

        TDR = Nothing

        Try

            Dim options As New TaskDialogOptions


            Dim lang As String = My.Settings.SelectedLanguage

            Dim messageMainInstruction As String
            Dim messageContent As String
            Dim messageExpandedInfo As String
            Dim messageShowDetails As String
            Dim messageHideDetails As String


            ' Each text is found by turning a numeric id into a resource key and then reading that
            ' key for the language chosen in settings.
            messageMainInstruction = m_Res.Read_ResX(lang, LoadStringResource(8676))
            messageContent = m_Res.Read_ResX(lang, LoadStringResource(8882))
            m_Res.Read_ResX(lang, LoadStringResource(9252))
            m_Res.Read_ResX(lang, LoadStringResource(9360))

            Dim m_StringRes = m_Res.Read_ResX(lang, LoadStringResource(9588))
            Dim m_StringResKeep = m_Res.Read_ResX(lang, LoadStringResource(9786))

            messageShowDetails = m_Res.Read_ResX(lang, LoadStringResource(9894))
            messageHideDetails = m_Res.Read_ResX(lang, LoadStringResource(9992))
            messageExpandedInfo = m_Res.Read_ResX(lang, LoadStringResource(10090))


            ' With cancellation off, the dialog cannot be dismissed without choosing one of the
            ' two command buttons.
            options.AllowDialogCancellation = False

            options.Owner = VM_Workspace.Window_SelectConvertRuleID

            options.Title = VM_Workspace.Window_SelectConvertRuleID.Title

            options.MainInstruction = messageMainInstruction
            options.Content = messageContent

            ' The array order fixes which index each button reports back in the returned result.
            options.CommandButtons = New String() {
                                             m_StringRes,
                                             m_StringResKeep}

            options.MainIcon = VistaTaskDialogIcon.Warning

            ' No standard buttons are added, so the two command buttons are the only way out.
            options.CommonButtons = TaskDialogCommonButtons.None

            options.ExpandedInfo = messageExpandedInfo

            options.ExpandedByDefault = False

            options.ShowDetails = messageShowDetails
            options.HideDetails = messageHideDetails

            ' The callback receives this object as callbackData and casts it back to
            ' ViewModel_Differenzen.
            options.CallbackData = VM_Workspace.VM_Differenzen
            options.Callback = AddressOf TaskDialogCallback_KeepConvertRuleFrom

            TDR = TaskDialog.Show(options)

        Catch EX As Exception

            MessageBox.Show(EX.Message,
                            LoadStringResource(20144),
                            MessageBoxButton.OK,
                            MessageBoxImage.Exclamation)
        End Try

        Return TDR

    End Function

    ''' <summary>
    ''' Same layout as the workspace variant, but with its own resource ids, second-button text and
    ''' error caption; it returns Nothing if anything threw.
    ''' </summary>
    Function OpenTaskDialog_KeepConvertRuleFromFilesystem(ByRef VM_Workspace As ViewModel.ViewModel_WorkSpace) As TaskDialogResult


        Dim TDR As TaskDialogResult

        TDR = Nothing

        Try


            Dim options As New TaskDialogOptions


            Dim lang As String = My.Settings.SelectedLanguage

            Dim messageMainInstruction As String
            Dim messageContent As String
            Dim messageExpandedInfo As String
            Dim messageShowDetails As String
            Dim messageHideDetails As String


            messageMainInstruction = m_Res.Read_ResX(lang, LoadStringResource(5456))
            messageContent = m_Res.Read_ResX(lang, LoadStringResource(5658))
            m_Res.Read_ResX(lang, LoadStringResource(6030))
            m_Res.Read_ResX(lang, LoadStringResource(6182))

            Dim m_StringRes = m_Res.Read_ResX(lang, LoadStringResource(6498))
            Dim m_StringResAccept = m_Res.Read_ResX(lang, LoadStringResource(6704))

            messageShowDetails = m_Res.Read_ResX(lang, LoadStringResource(6830))
            messageHideDetails = m_Res.Read_ResX(lang, LoadStringResource(6960))
            messageExpandedInfo = m_Res.Read_ResX(lang, LoadStringResource(7096))


            options.AllowDialogCancellation = False

            options.Owner = VM_Workspace.Window_SelectConvertRuleID

            options.Title = VM_Workspace.Window_SelectConvertRuleID.Title

            options.MainInstruction = messageMainInstruction
            options.Content = messageContent

            options.CommandButtons = New String() {
                                             m_StringRes,
                                             m_StringResAccept}

            options.MainIcon = VistaTaskDialogIcon.Warning

            options.CommonButtons = TaskDialogCommonButtons.None

            options.ExpandedInfo = messageExpandedInfo

            options.ExpandedByDefault = False

            options.ShowDetails = messageShowDetails
            options.HideDetails = messageHideDetails

            options.CallbackData = VM_Workspace.VM_Differenzen
            options.Callback = AddressOf TaskDialogCallback_KeepConvertRuleFrom

            TDR = TaskDialog.Show(options)

        Catch EX As Exception

            MessageBox.Show(EX.Message,
                            LoadStringResource(20312),
                            MessageBoxButton.OK,
                            MessageBoxImage.Exclamation)
        End Try

        Return TDR

    End Function

    ''' <summary>
    ''' Shared notification handler for both dialogs. It returns False on every path, including
    ''' after an exception.
    ''' </summary>
    Private Function TaskDialogCallback_KeepConvertRuleFrom(ActiveTaskDialog As Object,
                                                  args As Object,
                                                  callbackData As Object) As Boolean

        Dim Result As Boolean = False
        Try

            ' TryCast yields Nothing when the data is of another type, which the verification
            ' branch checks for.
            Dim m_ViewModel_Differenzen = TryCast(callbackData, ViewModel.ViewModel_Differenzen)

            Dim Notification As VistaTaskDialogNotification

            ' CType throws if args is not a VistaTaskDialogNotificationArgs, and the Catch below
            ' then shows the message.
            Notification = CType(args, VistaTaskDialogNotificationArgs).Notification

            If Notification = VistaTaskDialogNotification.HyperlinkClicked Then

                ' Links are matched by exact, case-sensitive ordinal comparison against resource
                ' strings, and both branches take no action.
                If CType(args, VistaTaskDialogNotificationArgs).Hyperlink.Equals(LoadStringResource(20482), StringComparison.Ordinal) Then

                ElseIf CType(args, VistaTaskDialogNotificationArgs).Hyperlink.Equals(LoadStringResource(20496), StringComparison.Ordinal) Then

                End If

            ElseIf Notification = VistaTaskDialogNotification.VerificationClicked Then

                ' Only a trace line is written, and only when the differences view model came
                ' through.
                If m_ViewModel_Differenzen IsNot Nothing Then

                    Trace.WriteLine(LoadStringResource(20508))

                End If

            End If

            Result = False

        Catch EX As Exception

            MessageBox.Show(EX.Message, LoadStringResource(20606), MessageBoxButton.OK, MessageBoxImage.Exclamation)

        End Try


        Return Result
    End Function

End Module
