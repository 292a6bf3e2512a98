' Pairs two versions of one convert rule, one from the file system and one from the workspace, for
' display in a dialog, and keeps a collection of such pairs that can be searched by the
' file-system rule's name. Each pair wraps the file-system rule in a view model and builds a
' two-entry list of rule view models, each tagged with a localized location header. The collection
' and every pair store the same workspace view model, which supplies the localization and is
' handed to each rule view model. Constructor and lookup errors are shown in a message box instead
' of being rethrown.
Imports PCDMIS_RenameTool.BussinessData
Imports System.ComponentModel
Imports System.Windows
Namespace ViewModel
    Public Class ViewModel_EquallyNamedConvertIDs
        Inherits MTObservableCollection(Of ViewModel_EquallyNamedConvertID)

        ''' <summary>
        ''' Only the reference is stored; ByRef has no further effect because the parameter is never
        ''' reassigned.
        ''' </summary>
        Sub New(ByRef _VM_Arbeitsbereich As ViewModel_WorkSpace)
            Try
                _VM_Workspace = _VM_Arbeitsbereich
            Catch ex As Exception
                MessageBox.Show(ex.Message, My.Resources.ID_33_Window_Header, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Exit Sub
            End Try
        End Sub

        Private _VM_Workspace As ViewModel_WorkSpace
        Public Property VM_Workspace As ViewModel_WorkSpace
            Get
                Return _VM_Workspace
            End Get
            Set(value As ViewModel_WorkSpace)
                _VM_Workspace = value
                OnPropertyChanged(New PropertyChangedEventArgs(My.Resources.VMProperty_Workspace))
            End Set
        End Property

        ''' <summary>
        ''' Records how the dialog was left and stays CLOSER until something sets it.
        ''' </summary>
        Public Property ExitFromDialog As ENUM_EXITFROMDIALOG = ENUM_EXITFROMDIALOG.CLOSER

        ''' <summary>
        ''' Linear scan that returns the first pair whose file-system rule name equals sID exactly,
        ''' with case-sensitive ordinal comparison, so with names "A" and "a" a search for "a"
        ''' returns the second pair. Returns Nothing when no name matches, and also after an
        ''' exception, because the function then ends without a Return.
        ''' </summary>
        Public Function Find_ByConvertRuleID(sID As String) As ViewModel_EquallyNamedConvertID
            Try
                Dim VM_Found As ViewModel_EquallyNamedConvertID = Nothing
                For Each VM_EquallyNamedPair In Me
                    If String.Equals(VM_EquallyNamedPair.VM_ConvertRuleInFileystem.Name, sID) Then
                        VM_Found = VM_EquallyNamedPair
                        Exit For
                    End If
                Next
                Return VM_Found
            Catch ex As Exception
                MessageBox.Show(ex.Message, My.Resources.ID_34_Window_Header, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Function
    End Class

    Public Class ViewModel_EquallyNamedConvertID
        Implements INotifyPropertyChanged
        ''' <summary>
        ''' Builds a pair from the rule at index 0 of the data provider, and uses the provider's
        ''' whole list of rule view models instead of a two-entry list.
        ''' </summary>
        Sub New(ByRef _ViewModel_Workspace As ViewModel_WorkSpace)
            Try
                _VM_Workspace = _ViewModel_Workspace
                ' Me.VM_Workspace is read here, so the field must already be assigned on the line
                ' above.
                _VM_ConvertRuleInFileystem = New ViewModel_ConvertRuleID(DataProvider.Get_IDConvertRules(0),
                                                                  Me.VM_Workspace)
                _VM_ListOfConvertRuleInWorkspace = ViewModel_DataProvider.Get_ViewModel_IDConvertRules()
            Catch ex As Exception
                MessageBox.Show(ex.Message, My.Resources.ID_34_Window_Header, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Exit Sub
            End Try
        End Sub

        ''' <summary>
        ''' Builds the two-entry list in a fixed order: index 0 is the file-system rule and index 1
        ''' is the workspace rule.
        ''' </summary>
        Sub New(ByRef ConvertRuleFileSystem As Class_ConvertRuleID,
                ByRef ConvertRuleWorkspace As Class_ConvertRuleID,
                ByRef _ViewModel_Workspace As ViewModel_WorkSpace)

            Try
                _VM_Workspace = _ViewModel_Workspace
                _VM_ConvertRuleInFileystem = New ViewModel_ConvertRuleID(ConvertRuleFileSystem,
                                                                         Me.VM_Workspace)
                _VM_ListOfConvertRuleInWorkspace = New ViewModel_ConvertRuleIDs(Me.VM_Workspace)
                _VM_ConvertRuleInFileystem.Location = VM_Workspace.Localize.Header.Dateisystem
                ' The file-system view model added here is the same instance held by
                ' VM_ConvertRuleInFileystem, so a change made through either one shows in both.
                _VM_ListOfConvertRuleInWorkspace.Add(_VM_ConvertRuleInFileystem)
                Dim VM_ConvertRuleWorkspace As ViewModel_ConvertRuleID = New ViewModel_ConvertRuleID(ConvertRuleWorkspace,
                                                                                                     Me.VM_Workspace)
                VM_ConvertRuleWorkspace.Location = VM_Workspace.Localize.Header.Arbeitsbereich
                _VM_ListOfConvertRuleInWorkspace.Add(VM_ConvertRuleWorkspace)
                ' Preselects the file-system version, which sits at index 0.
                _VM_ListOfConvertRuleInWorkspace.SelectedIndex = 0
            Catch ex As Exception
                ' Fields assigned before the failing step keep their values, and later ones stay
                ' Nothing.
                MessageBox.Show(ex.Message, My.Resources.ID_34_Window_Header, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Exit Sub
            End Try
        End Sub

        Private _VM_ConvertRuleInFileystem As ViewModel_ConvertRuleID
        Public Property VM_ConvertRuleInFileystem As ViewModel_ConvertRuleID
            Get
                Return _VM_ConvertRuleInFileystem
            End Get
            Set(value As ViewModel_ConvertRuleID)
                _VM_ConvertRuleInFileystem = value
                ' The property name comes from a resource string, so bindings see the change only
                ' under that string.
                OnPropertyChanged(My.Resources.VMProperty_ConvertRuleInFileystem)
            End Set
        End Property

        Private _VM_ListOfConvertRuleInWorkspace As ViewModel_ConvertRuleIDs
        Public Property VM_ListOfConvertRuleInWorkspace As ViewModel_ConvertRuleIDs
            Get
                Return _VM_ListOfConvertRuleInWorkspace
            End Get
            Set(value As ViewModel_ConvertRuleIDs)
                _VM_ListOfConvertRuleInWorkspace = value
                OnPropertyChanged(My.Resources.VMProperty_ConvertRuleInWorkspace)
            End Set
        End Property

        Private _VM_Workspace As ViewModel_WorkSpace
        Public Property VM_Workspace As ViewModel_WorkSpace
            Get
                Return _VM_Workspace
            End Get
            Set(value As ViewModel_WorkSpace)
                _VM_Workspace = value
                OnPropertyChanged(My.Resources.VMProperty_Workspace)
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        ''' <summary>
        ''' Shared by all three setters. The constructors write the backing fields directly, so no
        ''' notifications are raised while the object is being built.
        ''' </summary>
        Protected Overridable Sub OnPropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
