' Runs the closing step of a window that compares two convert rules held by the workspace view
' model's VM_Differenzen. The constructor gives VM_Differenzen a reference to this window and
' binds the window to the workspace. When the window closes, Window_Closing reads ExitFromDialog
' from the view model. Depending on its value, it opens one of three task dialogs, asks a yes/no
' question, or blocks the close. Picking the first command button replaces the workspace's
' CurrentConvertRule with one of the compared rules, and most other answers cancel the close so
' the user stays in the window.
Imports System.ComponentModel
Imports TaskDialogInterop
Imports System.Windows

''' <summary>
''' Interaktionslogik für Window_DifferenteConvertRules.xaml
''' </summary>
Public Class Window_DifferenteConvertRules

    ''' <summary>
    ''' Workspace view model passed to the constructor. The Closing handler and ExitFromDialog reach
    ''' VM_Differenzen and CurrentConvertRule only through this field.
    ''' </summary>
    Private i_VM_Workspace As ViewModel.ViewModel_WorkSpace

    Public Sub New(_VM_Workspace As ViewModel.ViewModel_WorkSpace)
        InitializeComponent()

        Try

            i_VM_Workspace = _VM_Workspace

            ' Gives VM_Differenzen a reference to this window. ExitFromDialog is read back from
            ' that same VM_Differenzen object when the window closes.
            i_VM_Workspace.VM_Differenzen.Window_DifferenteConvertRules = Me

            ' The DataContext is the whole workspace, not VM_Differenzen, so XAML bindings resolve
            ' against the workspace.
            Me.DataContext = _VM_Workspace
            Me.Title = i_VM_Workspace.Localize.Title.DifferenteConvertRules

        Catch ex As Exception
            ' A setup error is only reported. The window is still created, possibly without its
            ' DataContext or title.
            MessageBox.Show(ex.Message, MessageCon.MessageBox_Title_ExceptionOccured, MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' Reads straight through to VM_Differenzen with no cached copy, so Window_Closing sees
    ''' whatever value the view model holds at the moment of closing.
    ''' </summary>
    Public ReadOnly Property ExitFromDialog() As ViewModel.ENUM_EXITFROMDIALOG
        Get
            Return Me.i_VM_Workspace.VM_Differenzen.ExitFromDialog
        End Get
    End Property

    ''' <summary>
    ''' Decides whether the close may proceed by switching on ExitFromDialog, and applies the chosen
    ''' rule to the workspace before letting it go. The Select has no Case Else, so any value not
    ''' listed closes the window without changes.
    ''' </summary>
    Private Sub Window_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        Try

            Dim l_TaskDialogResult As TaskDialogResult
            Dim l_ReturnValue As TaskDialogSimpleResult
            Dim l_ButtonResultValue As Nullable(Of Integer)
            Dim l_TargetCommand As BussinessData.ENUM_TARGET_PCDCOMMAND
            Dim name As String

            Select Case Me.ExitFromDialog
                Case ViewModel.ENUM_EXITFROMDIALOG.BUTTON_APPLY_CONVERTRULE_WORKSPACE
                    l_TaskDialogResult = OpenTaskDialog_KeepConvertRuleFromWorkspace(i_VM_Workspace)
                    ' CommandButtonResult is the index into the CommandButtons array set in the
                    ' dialog helpers, so 0 means the first entry, the BT_OverWrite text.
                    l_ButtonResultValue = l_TaskDialogResult.CommandButtonResult

                    ' The operand is a Nullable. If no command button index is present, the
                    ' comparison yields Nothing, which If treats as False, so that case takes the
                    ' Else branch and cancels.
                    If l_ButtonResultValue = 0 Then
                        l_ReturnValue = l_TaskDialogResult.Result
                        Trace.WriteLine(l_ReturnValue.ToString)
                        ' The TargetCommand is captured before CurrentConvertRule is replaced and
                        ' is then written onto the new current rule. In this branch both values
                        ' come from rule two.
                        l_TargetCommand = i_VM_Workspace.VM_Differenzen.VM_CompareTwoConvertRules.VM_ConvertRuleTwo.ConvertRuleForID.TargetCommand
                        i_VM_Workspace.CurrentConvertRule = i_VM_Workspace.VM_Differenzen.VM_CompareTwoConvertRules.VM_ConvertRuleTwo.ConvertRuleForID
                        i_VM_Workspace.CurrentConvertRule.TargetCommand = l_TargetCommand
                    Else
                        l_ReturnValue = l_TaskDialogResult.Result
                        Trace.WriteLine(l_ReturnValue.ToString)
                        ' Cancelling keeps the compare window open so the user can choose again.
                        e.Cancel = True
                    End If

                Case ViewModel.ENUM_EXITFROMDIALOG.BUTTON_APPLY_CONVERTRULE_FILESYSTEM
                    l_TaskDialogResult = OpenTaskDialog_KeepConvertRuleFromFilesystem(i_VM_Workspace)

                    ' A Close result skips the rule change but leaves e.Cancel untouched, so the
                    ' window still closes.
                    If l_TaskDialogResult.Result <> TaskDialogSimpleResult.Close Then
                        l_ButtonResultValue = l_TaskDialogResult.CommandButtonResult

                        If l_ButtonResultValue = 0 Then
                            l_ReturnValue = l_TaskDialogResult.Result
                            Trace.WriteLine(l_ReturnValue.ToString)
                            ' Unlike the workspace branch, the TargetCommand comes from rule two
                            ' while the rule object set below comes from rule one. The result is
                            ' rule one carrying rule two's target command.
                            l_TargetCommand = i_VM_Workspace.VM_Differenzen.VM_CompareTwoConvertRules.VM_ConvertRuleTwo.ConvertRuleForID.TargetCommand
                            i_VM_Workspace.CurrentConvertRule = i_VM_Workspace.VM_Differenzen.VM_CompareTwoConvertRules.VM_ConvertRuleOne.ConvertRuleForID
                            i_VM_Workspace.CurrentConvertRule.TargetCommand = l_TargetCommand
                        Else
                            l_ReturnValue = l_TaskDialogResult.Result
                            Trace.WriteLine(l_ReturnValue.ToString)
                            e.Cancel = True
                        End If

                    Else
                        l_ReturnValue = l_TaskDialogResult.Result
                        Trace.WriteLine(l_ReturnValue.ToString)
                    End If

                Case ViewModel.ENUM_EXITFROMDIALOG.CANCEL
                    ' The MainInstruction text is shown as the message body and the Content text
                    ' as the caption. Any answer other than Yes keeps the window open.
                    If MessageBox.Show(Module_GlobalDeclarations.m_Res.Read_ResX(My.Settings.SelectedLanguage, "DifferentNamesInWorkspaceAndFilesystem.MainInstruction"), Module_GlobalDeclarations.m_Res.Read_ResX(My.Settings.SelectedLanguage, "DifferentNamesInWorkspaceAndFilesystem.Content"), MessageBoxButton.YesNo, MessageBoxImage.Question) <> MessageBoxResult.Yes Then
                        e.Cancel = True
                    End If

                Case ViewModel.ENUM_EXITFROMDIALOG.CLOSER
                    ' While ExitFromDialog holds CLOSER, every close attempt is cancelled.
                    e.Cancel = True

                Case ViewModel.ENUM_EXITFROMDIALOG.BUTTON_RENAME_CONVERTRULE_WORKSPACE
                    ' Runs before the dialog is built, because the dialog text and the rename
                    ' below both read FI_RenamedConvRule.
                    i_VM_Workspace.VM_Differenzen.Find_NextFreeNameInFilesystem()

                    l_TaskDialogResult = OpenTaskDialog_RenameConvertRuleFromWorkspace(i_VM_Workspace)
                    l_ButtonResultValue = l_TaskDialogResult.CommandButtonResult

                    If l_ButtonResultValue = 0 Then
                        l_ReturnValue = l_TaskDialogResult.Result
                        Trace.WriteLine(l_ReturnValue.ToString)
                        i_VM_Workspace.CurrentConvertRule = i_VM_Workspace.VM_Differenzen.VM_CompareTwoConvertRules.VM_ConvertRuleTwo.ConvertRuleForID
                        name = i_VM_Workspace.VM_Differenzen.FI_RenamedConvRule.Name
                        ' Always drops exactly four characters, whereas the dialog text strips
                        ' Extension.Length. For example, "Rule_2.xml" has length 10, so
                        ' Substring(0, 6) gives "Rule_2". A name shorter than four characters
                        ' throws, and the catch below reports it.
                        i_VM_Workspace.CurrentConvertRule.Name = name.Substring(0, name.Length - 4)
                    Else
                        l_ReturnValue = l_TaskDialogResult.Result
                        Trace.WriteLine(l_ReturnValue.ToString)
                        e.Cancel = True
                    End If

            End Select

        Catch ex As Exception
            ' Any exception is shown and e.Cancel is left as it was, so the close goes ahead. This
            ' includes the one raised when a dialog helper returned Nothing and its result is
            ' read.
            MessageBox.Show(ex.Message, MessageCon.MessageBox_Title_ExceptionOccured, MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the rename question with the proposed file name appended to the main instruction and
    ''' returns the raw TaskDialogResult. It returns Nothing if building or showing the dialog
    ''' throws. The ByRef parameter is only read.
    ''' </summary>
    Public Function OpenTaskDialog_RenameConvertRuleFromWorkspace(ByRef VM_Workspace As ViewModel.ViewModel_WorkSpace) As TaskDialogInterop.TaskDialogResult

        Dim l_TaskDialogResult As TaskDialogInterop.TaskDialogResult = Nothing

        Try
            Dim l_TaskDialogOptions As New TaskDialogOptions

            Dim LanguageOption = My.Settings.SelectedLanguage

            Dim MainInstruction As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.MainInstruction")
            Dim Content As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.Content")

            Dim BT_OverWrite As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.BT_OverWrite")
            Dim BT_MakeNewFile As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.BT_MakeNewFile")

            Dim ShowDetails As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.ShowDetails")
            Dim HideDetails As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.HideDetails")
            Dim ExpandedInfo As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.ExpandedInfo")

            ' Removes the extension by its own length and adds a leading space so the name reads
            ' after the instruction. For example, Name "Rule_2.xml" with Extension ".xml" gives "
            ' Rule_2".
            Dim RenamedFileName As String = " " & VM_Workspace.VM_Differenzen.FI_RenamedConvRule.Name.Substring(0, VM_Workspace.VM_Differenzen.FI_RenamedConvRule.Name.Length - VM_Workspace.VM_Differenzen.FI_RenamedConvRule.Extension.Length)

            ' Without cancellation and with CommonButtons None, the dialog offers no standard
            ' buttons and cannot be dismissed as a cancel.
            l_TaskDialogOptions.AllowDialogCancellation = False
            l_TaskDialogOptions.Owner = Me
            l_TaskDialogOptions.Title = Me.Title
            l_TaskDialogOptions.MainInstruction = MainInstruction & RenamedFileName
            l_TaskDialogOptions.Content = Content

            ' The order matters: Window_Closing treats index 0, BT_OverWrite, as the accepting
            ' choice and anything else as staying in the window.
            l_TaskDialogOptions.CommandButtons =
                New String() {
                BT_OverWrite,
                BT_MakeNewFile
            }

            l_TaskDialogOptions.MainIcon = VistaTaskDialogIcon.Warning
            l_TaskDialogOptions.CommonButtons = TaskDialogCommonButtons.None
            l_TaskDialogOptions.ExpandedInfo = ExpandedInfo
            l_TaskDialogOptions.ExpandedByDefault = False
            l_TaskDialogOptions.ShowDetails = ShowDetails
            l_TaskDialogOptions.HideDetails = HideDetails
            ' VM_Differenzen is handed to the shared callback, which recovers it by TryCast.
            l_TaskDialogOptions.CallbackData = VM_Workspace.VM_Differenzen
            l_TaskDialogOptions.Callback = New TaskDialogCallback(AddressOf TaskDialogCallback_KeepConvertRuleFrom)

            ' Blocks until the user answers. Owner = Me keeps the dialog modal to this window
            ' while Closing is still running.
            l_TaskDialogResult = TaskDialog.Show(l_TaskDialogOptions)

        Catch ex As Exception
            MessageBox.Show(ex.Message, MessageCon.MessageBox_Title_ExceptionOccured, MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try

        ' Remains Nothing if the Try failed, and callers read it without a check.
        Return l_TaskDialogResult

    End Function

    ''' <summary>
    ''' Builds the same dialog as the rename variant from the same resource keys, but without the
    ''' file name. Window_Closing uses it when the workspace rule is to be applied.
    ''' </summary>
    Public Function OpenTaskDialog_KeepConvertRuleFromWorkspace(ByRef VM_Workspace As ViewModel.ViewModel_WorkSpace) As TaskDialogInterop.TaskDialogResult

        Dim l_TaskDialogResult As TaskDialogInterop.TaskDialogResult = Nothing

        Try
            Dim l_TaskDialogOptions As New TaskDialogOptions

            Dim LanguageOption = My.Settings.SelectedLanguage

            Dim MainInstruction As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.MainInstruction")
            Dim Content As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.Content")

            Dim BT_OverWrite As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.BT_OverWrite")
            Dim BT_MakeNewFile As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.BT_MakeNewFile")

            Dim ShowDetails As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.ShowDetails")
            Dim HideDetails As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.HideDetails")
            Dim ExpandedInfo As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.ExpandedInfo")

            l_TaskDialogOptions.AllowDialogCancellation = False
            l_TaskDialogOptions.Owner = Me
            l_TaskDialogOptions.Title = Me.Title
            l_TaskDialogOptions.MainInstruction = MainInstruction
            l_TaskDialogOptions.Content = Content

            l_TaskDialogOptions.CommandButtons =
                New String() {
                BT_OverWrite,
                BT_MakeNewFile
            }

            l_TaskDialogOptions.MainIcon = VistaTaskDialogIcon.Warning
            l_TaskDialogOptions.CommonButtons = TaskDialogCommonButtons.None
            l_TaskDialogOptions.ExpandedInfo = ExpandedInfo
            l_TaskDialogOptions.ExpandedByDefault = False
            l_TaskDialogOptions.ShowDetails = ShowDetails
            l_TaskDialogOptions.HideDetails = HideDetails
            l_TaskDialogOptions.CallbackData = VM_Workspace.VM_Differenzen
            l_TaskDialogOptions.Callback = New TaskDialogCallback(AddressOf TaskDialogCallback_KeepConvertRuleFrom)

            l_TaskDialogResult = TaskDialog.Show(l_TaskDialogOptions)

        Catch ex As Exception
            MessageBox.Show(ex.Message, MessageCon.MessageBox_Title_ExceptionOccured, MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try

        Return l_TaskDialogResult

    End Function

    ''' <summary>
    ''' Uses the _FromFilesystem resource keys for the instruction, content, button and expanded
    ''' texts. The show and hide detail labels are shared, and the buttons keep the same order, so
    ''' index 0 still means accept.
    ''' </summary>
    Public Function OpenTaskDialog_KeepConvertRuleFromFilesystem(ByRef VM_Workspace As ViewModel.ViewModel_WorkSpace) As TaskDialogInterop.TaskDialogResult

        Dim l_TaskDialogResult As TaskDialogInterop.TaskDialogResult = Nothing

        Try
            Dim l_TaskDialogOptions As New TaskDialogOptions

            Dim LanguageOption = My.Settings.SelectedLanguage

            Dim MainInstruction As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.MainInstruction_FromFilesystem")
            Dim Content As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.Content_FromFilesystem")

            Dim BT_OverWrite As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.BT_OverWrite_FromFilesystem")
            Dim BT_MakeNewFile As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.BT_MakeNewFile_FromFilesystem")

            Dim ShowDetails As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.ShowDetails")
            Dim HideDetails As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.HideDetails")
            Dim ExpandedInfo As String = Module_GlobalDeclarations.m_Res.Read_ResX(LanguageOption, "DifferentNamesInWorkspaceAndFilesystem.ExpandedInfo_FromFilesystem")

            l_TaskDialogOptions.AllowDialogCancellation = False
            l_TaskDialogOptions.Owner = Me
            l_TaskDialogOptions.Title = Me.Title
            l_TaskDialogOptions.MainInstruction = MainInstruction
            l_TaskDialogOptions.Content = Content

            l_TaskDialogOptions.CommandButtons =
                New String() {
                BT_OverWrite,
                BT_MakeNewFile
            }

            l_TaskDialogOptions.MainIcon = VistaTaskDialogIcon.Warning
            l_TaskDialogOptions.CommonButtons = TaskDialogCommonButtons.None
            l_TaskDialogOptions.ExpandedInfo = ExpandedInfo
            l_TaskDialogOptions.ExpandedByDefault = False
            l_TaskDialogOptions.ShowDetails = ShowDetails
            l_TaskDialogOptions.HideDetails = HideDetails
            l_TaskDialogOptions.CallbackData = VM_Workspace.VM_Differenzen
            l_TaskDialogOptions.Callback = New TaskDialogCallback(AddressOf TaskDialogCallback_KeepConvertRuleFrom)

            l_TaskDialogResult = TaskDialog.Show(l_TaskDialogOptions)

        Catch ex As Exception
            MessageBox.Show(ex.Message, MessageCon.MessageBox_Title_ExceptionOccured, MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try

        Return l_TaskDialogResult

    End Function

    ''' <summary>
    ''' Notification handler shared by all three task dialogs. It reacts only to
    ''' VerificationClicked, and then only writes a trace line when the callback data is a
    ''' ViewModel_Differenzen. Every other notification passes through untouched.
    ''' </summary>
    Private Function TaskDialogCallback_KeepConvertRuleFrom(
                                                           ActiveTaskDialog As IActiveTaskDialog, args As VistaTaskDialogNotificationArgs, callbackData As Object
                                                           ) As Boolean
        Dim result As Boolean = False

        Try
            Dim l_Differenzen As ViewModel.ViewModel_Differenzen = TryCast(callbackData, ViewModel.ViewModel_Differenzen)

            Select Case args.Notification
                Case VistaTaskDialogNotification.VerificationClicked

                    If l_Differenzen IsNot Nothing Then
                        Trace.WriteLine("TaskDialogCallback_DifferentNames: Event source ")
                    End If

            End Select

            ' Result is False on every path, including after an exception, so the handler never
            ' alters the dialog's own handling of a notification.
            result = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, MessageCon.MessageBox_Title_ExceptionOccured, MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try

        Return result

    End Function

End Class
