' Runs the dialog that edits an ID conversion rule on a working rule and returns it only when the
' user confirms. The constructor reads the rule from the passed view model, clears each test ID's
' renamed value, and wraps it in a new editable view model that becomes the window's DataContext.
' The OK and Cancel buttons record ExitFromDialog and then close the window. The Closing handler
' reads that value together with DialogMode to decide VM_NewIDConvertRule. In ADD mode, an ID
' already in use keeps the window open.
Imports System.Windows
Imports PCDMIS_RenameTool.BussinessData
Imports PCDMIS_RenameTool.ViewModel
Imports Xceed.Wpf.AvalonDock.Layout

Public Class Window_IDRule

#Region "Private MemberVariable"


    Private _IDConvertRule As Class_ConvertRuleID
    ''' <summary>
    ''' Working rule that the dialog edits. The constructor fills it from Read_ConvertRuleID and
    ''' clears RenamedID on each of its test IDs.
    ''' </summary>
    Private _IDConvertRuleClone As Class_ConvertRuleID = New Class_ConvertRuleID
    Private i_ViewModel_RenameConfigurations As PCDMIS_RenameTool.ViewModel.ViewModel_RenameConfigurations
    ''' <summary>
    ''' Workspace of the passed view model. It supplies the localized texts for the closing prompts,
    ''' so the Closing handler relies on it being set.
    ''' </summary>
    Private i_VM_Workspace As PCDMIS_RenameTool.ViewModel.ViewModel_WorkSpace
    Private _VM_IDConvertRule As PCDMIS_RenameTool.ViewModel.ViewModel_ConvertRuleID
    Private OriginalIDConvertRule As BussinessData.Class_ConvertRuleID
    ''' <summary>
    ''' View model over the working rule. It is the DataContext, and on OK it becomes
    ''' VM_NewIDConvertRule.
    ''' </summary>
    Private i_VM_IDConvertRuleClone As ViewModel.ViewModel_ConvertRuleID

#End Region

#Region "Public MemberVariable"


    Public Property VM_IDConvertRule As PCDMIS_RenameTool.ViewModel.ViewModel_ConvertRuleID
        Get
            Return _VM_IDConvertRule
        End Get
        Set(ByVal value As PCDMIS_RenameTool.ViewModel.ViewModel_ConvertRuleID)
            _VM_IDConvertRule = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Mode is kept so that Closing can apply the ADD-only rules: Cancel clears the result, and OK
    ''' checks for a duplicate ID.
    ''' </summary>
    Public Sub New(ByRef LocVM_IDConvertRule As ViewModel_ConvertRuleID, Mode As ENUM_DIALOG_MODE)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Try
            i_VM_Workspace = LocVM_IDConvertRule.VM_Workspace
            Me.VM_IDConvertRule = LocVM_IDConvertRule
            ' Writes the backing field of the auto-implemented DialogMode property.
            _DialogMode = Mode
            _IDConvertRule = LocVM_IDConvertRule.ConvertRuleForID

            _IDConvertRuleClone = LocVM_IDConvertRule.Read_ConvertRuleID

            ' Clears earlier rename results, so every test ID starts the dialog with no renamed
            ' value.
            For Each item As Class_TestID In _IDConvertRuleClone.TestIDs
                item.RenamedID = String.Empty
            Next


            i_VM_IDConvertRuleClone = New ViewModel_ConvertRuleID(_IDConvertRuleClone, LocVM_IDConvertRule.VM_Workspace)
            ' A second call to Read_ConvertRuleID supplies the original rule for the new view
            ' model.
            i_VM_IDConvertRuleClone.OriginalConvertRuleForID = LocVM_IDConvertRule.Read_ConvertRuleID

            i_VM_IDConvertRuleClone.IsEditable = True

            ' Binding to the working view model sends all edits in the window to it, and the OK
            ' path takes it back from DataContext.
            Me.DataContext = i_VM_IDConvertRuleClone
            Me.Icon = m_Window_Main.Icon


            ' The menu headers are fetched for the language stored in the user settings.
            Dim selectedLanguage As String = My.Settings.SelectedLanguage
            MenuItem_File.Header = m_Res.Read_ResX(selectedLanguage, 68400) 'Datei
            MenuItem_Open.Header = m_Res.Read_ResX(selectedLanguage, 68472) 'Öffnen
            MenuItem_SaveAs.Header = m_Res.Read_ResX(selectedLanguage, 68544) 'Speichern unter

        Catch ex As Exception
            ' A failure during setup is shown in a message box instead of being thrown, so the
            ' window is still constructed.
            MessageBox.Show(ex.Message, "68620", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub


#Region "Dialog-Ergebnis"
    ''' <summary>
    ''' Defaults to CLOSER, so Closing can tell apart a close that used neither button.
    ''' </summary>
    Public Property ExitFromDialog As PCDMIS_RenameTool.ViewModel.ENUM_EXITFROMDIALOG = PCDMIS_RenameTool.ViewModel.ENUM_EXITFROMDIALOG.CLOSER

    ''' <summary>
    ''' Result of the dialog. It holds the edited view model on OK, and Nothing after a declined
    ''' prompt, a Cancel in ADD mode, or a refused duplicate ID.
    ''' </summary>
    Public Property VM_NewIDConvertRule As PCDMIS_RenameTool.ViewModel.ViewModel_ConvertRuleID

    ''' <summary>
    ''' Only the OK and Cancel buttons set ExitFromDialog, so a close from the title bar arrives
    ''' here as CLOSER and asks whether to keep the changes; Yes is then handled as OK.
    ''' </summary>
    Private Sub Window_IDRule_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing


        Try
            Select Case Me.ExitFromDialog

                Case ViewModel.ENUM_EXITFROMDIALOG.CLOSER
                    Dim Titel As String = i_VM_Workspace.Localize.Title.Edit_IDConvertRule
                    Dim ErgebnisDialog As MessageBoxResult = MessageBox.Show(i_VM_Workspace.Localize.Message.SaveIDConvertRule_Messagebox_Text, i_VM_Workspace.Localize.Message.SaveIDConvertRule_Messagebox_Title, MessageBoxButton.YesNo, MessageBoxImage.Question)
                    If ErgebnisDialog = MessageBoxResult.Yes Then
                        ' Yes keeps the changes as OK does, with the same checks.
                        Me.ExitFromDialog = ViewModel.ENUM_EXITFROMDIALOG.OK
                        ' Re-entering the handler with ExitFromDialog set to OK runs the OK branch
                        ' on the same event args, so a duplicate ID can still cancel the close.
                        Window_IDRule_Closing(sender, e)
                    Else
                        Me.VM_NewIDConvertRule = Nothing
                    End If

                Case ViewModel.ENUM_EXITFROMDIALOG.CANCEL
                    ' Outside ADD mode, Cancel leaves VM_NewIDConvertRule as it was.
                    Select Case Me.DialogMode
                        Case ENUM_DIALOG_MODE.ADD
                            Me.VM_NewIDConvertRule = Nothing
                    End Select

                Case ViewModel.ENUM_EXITFROMDIALOG.OK
                    Me.VM_NewIDConvertRule = TryCast(Me.DataContext, ViewModel.ViewModel_ConvertRuleID)
                    Select Case Me.DialogMode
                        Case ENUM_DIALOG_MODE.ADD
                            ' Example: in ADD mode with an ID already in use, the error box
                            ' appears, the close is cancelled and the result is Nothing.
                            ' ExitFromDialog stays OK, so a later title-bar close repeats this
                            ' check instead of asking.
                            If Me.VM_NewIDConvertRule.IsIDAlreadyUseInWorkspaceOrFileystem Then

                                Dim Ergebnis As MessageBoxResult = MessageBox.Show(i_VM_Workspace.Localize.Message.IDConvertRuleExistAlready_Messagebox_Text,
                                                                                       i_VM_Workspace.Localize.Message.IDConvertRuleExistAlready_Messagebox_Title, MessageBoxButton.OK, MessageBoxImage.Error)
                                If Ergebnis = MessageBoxResult.OK Then
                                    'OK darf nur übergeben werden, wenn er nicht bereits schon im Filesystem vorhanden ist!
                                    e.Cancel = True
                                End If
                                Me.VM_NewIDConvertRule = Nothing
                            End If
                    End Select
                    ' Only a rule that is handed back becomes read-only; a refused one stays editable.
                    If Me.VM_NewIDConvertRule IsNot Nothing Then Me.VM_NewIDConvertRule.IsEditable = False

            End Select
        Catch ex As Exception
            ' Errors here are only traced, so the window still closes unless e.Cancel was already
            ' set.
            Trace.WriteLine("68674")
        End Try
    End Sub


    Private Sub Button_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_OK.Click
        Try
            ' Closing decides the result from this value, so it must be set before Close is
            ' called.
            Me.ExitFromDialog = ViewModel.ENUM_EXITFROMDIALOG.OK

            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message,
                "68720", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_Cancel.Click
        Try
            ' In ADD mode, Closing turns this into a Nothing result.
            Me.ExitFromDialog = ViewModel.ENUM_EXITFROMDIALOG.CANCEL

            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message,
                "68242", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' Set from the constructor's Mode argument. ADD enables the duplicate-ID check on OK and the
    ''' clearing of the result on Cancel.
    ''' </summary>
    Public Property DialogMode As ENUM_DIALOG_MODE

#End Region

End Class
