' Holds a bindable list of ID conversion rule view models and offers the commands to add, edit,
' remove, copy and pick existing rules. Each rule enters through the overloaded Add, which points
' it at the shared workspace and at this list before storing it. The edit, remove and copy
' commands act on SelectedItem, so the view must set it first. Opening an existing rule first
' builds a list of candidates from the workspace's rename configurations and the rules folder,
' leaving out names already in this list, and then shows them in a dialog made from the workspace.
' The constructors, commands and helpers catch their own errors and show them in a message box
' instead of passing them on.
Option Strict On

Imports MTObservableCollection
Imports System.IO
Imports System.Windows
Imports System.Windows.Media
Imports PCDMIS_RenameTool.ViewModel.ViewModel_WorkSpace
Imports PCDMIS_RenameTool.BussinessData

Namespace ViewModel

    ''' <summary>
    ''' The class is itself the rule list: its items are the rules, and it uses the base
    ''' collection's OnPropertyChanged to raise change notifications for its own properties.
    ''' </summary>
    <Serializable()>
    Public Class ViewModel_ConvertRuleIDs
        Inherits MTObservableCollection(Of ViewModel_ConvertRuleID)
        Implements ICloneable

        Private Language As String
        ''' <summary>
        ''' The shared workspace. ButtonSize and Localize read through it with no null check, so it
        ''' must be set before either is bound.
        ''' </summary>
        Private _VM_Workspace As ViewModel_WorkSpace
        ''' <summary>
        ''' List of Convert IDs
        ''' </summary>
        Protected _SelectedConvertIDRules As MTObservableCollection(Of ViewModel_ConvertRuleID)

        ''' <summary>
        ''' SelectedID for each ViewModel
        ''' </summary>
        Protected _SelectedIndex As Integer
        ''' <summary>
        ''' The rule that the edit, remove and copy commands act on.
        ''' </summary>
        Protected _SelectedItem As ViewModel_ConvertRuleID

        ''' <summary>
        ''' empty constructor defined for serialization!!
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            Language = My.Settings.SelectedLanguage
            _SelectedConvertIDRules = New MTObservableCollection(Of ViewModel_ConvertRuleID)
            Try
                ' Workspace here is resolved through the imported ViewModel_WorkSpace members,
                ' because this constructor has no workspace argument.
                _VM_Workspace = Workspace
                ' A placeholder rule, not added to the list, gives SelectedItem bindings an object
                ' before the user picks anything.
                Dim TheConvertRuleID As New BussinessData.Class_ConvertRuleID With {.SearchPattern = "test_SearchPattern"}
                _SelectedItem = New ViewModel_ConvertRuleID(TheConvertRuleID, _VM_Workspace)
            Catch ex As Exception
                MessageBox.Show(ex.Message,
                                "ViewModel_ConvertRuleIDs.new()",
                                MessageBoxButton.OK,
                                MessageBoxImage.Exclamation)
            End Try

        End Sub

        ''' <summary>
        ''' The candidate search uses this constructor to build its lists. SelectedItem stays
        ''' Nothing here.
        ''' </summary>
        Public Sub New(ByVal VM_TheWorkspace As ViewModel_WorkSpace)
            Language = My.Settings.SelectedLanguage
            _SelectedConvertIDRules = New MTObservableCollection(Of ViewModel_ConvertRuleID)
            Try
                _VM_Workspace = VM_TheWorkspace
            Catch ex As Exception
                MessageBox.Show(ex.Message,
                                "ViewModel_ConvertRuleIDs.new()",
                                MessageBoxButton.OK,
                                MessageBoxImage.Exclamation)
            End Try

        End Sub

        ''' <summary>
        ''' the observed viewmodel_workspace
        ''' </summary>
        Public Property VM_Workspace() As ViewModel_WorkSpace
            Get
                Return _VM_Workspace
            End Get
            Set(value As ViewModel_WorkSpace)
                ' The workspace is only stored and announced here. Items already in the list keep
                ' the workspace they were given when they were added.
                _VM_Workspace = value
                OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("VM_Workspace"))
            End Set
        End Property

        ''' <summary>
        ''' ButtonSize can be used in treeview
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Xml.Serialization.XmlIgnore()>
        <System.ComponentModel.Browsable(False)>
        Public ReadOnly Property ButtonSize As Integer
            Get
                Dim _Size As Integer
                ' If the workspace has no settings object, the size falls back to 30.
                If VM_Workspace.VM_WorkspaceSettings IsNot Nothing Then
                    _Size = VM_Workspace.VM_WorkspaceSettings.ButtonSize
                Else
                    _Size = 30
                End If
                Return _Size
            End Get
        End Property

        Public ReadOnly Property ScaleTransform As ScaleTransform
            Get
                Dim _Scaletransform As ScaleTransform
                ' When there is no workspace, the transform is Nothing, so bound views get no
                ' scaling from it.
                If Not VM_Workspace Is Nothing Then
                    _Scaletransform = VM_Workspace.ScaleTransform
                Else
                    _Scaletransform = Nothing
                End If

                Return _Scaletransform

            End Get

        End Property

        ''' <summary>
        ''' List of Selected Convert IDs
        ''' </summary>
        Public ReadOnly Property SelectedConvertIDRules As MTObservableCollection(Of ViewModel_ConvertRuleID)
            Get
                Return _SelectedConvertIDRules
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the index that connects with the combobox
        ''' </summary>
        Public Property SelectedIndex() As Integer
            Get
                Return _SelectedIndex
            End Get
            Set(value As Integer)
                ' The index and SelectedItem are stored separately, and neither setter updates the
                ' other.
                _SelectedIndex = value
                OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("SelectedIndex"))
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the Convert ID that connects with the combobox
        ''' </summary>
        Public Property [SelectedItem]() As ViewModel_ConvertRuleID
            Get
                Return _SelectedItem
            End Get
            Set(value As ViewModel_ConvertRuleID)
                _SelectedItem = value
                OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs("SelectedItem"))
            End Set
        End Property

        ''' <summary>
        ''' localize the properties
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Localize() As Localize
            Get
                ' This forwards to the workspace, so it throws when VM_Workspace is Nothing.
                Return VM_Workspace.Localize
            End Get

        End Property

        ''' <summary>
        ''' This hides the base Add only by signature. Code holding this object typed as the base
        ''' collection calls the base Add and skips the back-references. It returns False after
        ''' showing the message when the item could not be prepared or stored.
        ''' </summary>
        Public Overloads Function Add(ByRef Item As ViewModel_ConvertRuleID) As Boolean
            Dim Retval As Boolean = False
            Try
                ' The back-references are set before the item joins the collection, so Nothing
                ' fails here and is not added.
                Item.VM_Workspace = VM_Workspace
                ' The item gets a back-reference to this list. A candidate taken from another list
                ' is re-pointed here when it is added.
                Item.VM_ConvertRuleIDs = Me
                MyBase.Add(Item)
                Retval = True

            Catch ex As Exception
                MessageBox.Show(ex.Message,
                                "ViewModel_ConvertRuleIDs.Add(....)",
                                MessageBoxButton.OK,
                                MessageBoxImage.Exclamation)
            End Try
            Return Retval
        End Function

#Region "EditIDConvertRule Command"
        Public ReadOnly Property Command_EditIDConvertRule As RelayCommand
            Get
                If _CommandEditIDConvertRule Is Nothing Then
                    ' Each command is created on first access and then cached. Its can-execute
                    ' function always returns True, so the bound control is never disabled.
                    Me._CommandEditIDConvertRule = New RelayCommand(AddressOf Command_EditIDConvertRule_Sub, Function() True)
                End If
                Return _CommandEditIDConvertRule
            End Get

        End Property

        Protected _CommandEditIDConvertRule As RelayCommand

        Public Sub Command_EditIDConvertRule_Sub()
            Try

                ' If SelectedItem is not in the list, for example the placeholder from the
                ' parameterless constructor, IndexOf gives -1. The indexer then throws, and the
                ' catch shows the message.
                Dim item_index As Integer = MyBase.Items.IndexOf(SelectedItem)
                Dim result As ViewModel_ConvertRuleID
                Dim item As ViewModel_ConvertRuleID

                item = Me(item_index)
                ' Only a non-Nothing result from the edit is passed on, so the workspace can
                ' refresh its rename configurations with the changed rule.
                result = Module_ConvertIDRule.Edit(item)

                If result IsNot Nothing Then
                    VM_Workspace.Update_VM_RenameConfigurations(result)
                End If
                Trace.WriteLine("")

            Catch ex As Exception
                MessageBox.Show(ex.Message,
                              "ViewModel_ConvertRuleIDs.Command_EditIDConvertRule_Sub()",
                              MessageBoxButton.OK,
                              MessageBoxImage.Exclamation)
            End Try
        End Sub

#End Region

#Region "CreateNewIDConvertRule Command"
        Public ReadOnly Property Command_AddNewIDConvertRule As RelayCommand
            Get
                If _Command_AddNewIDConvertRule Is Nothing Then
                    Me._Command_AddNewIDConvertRule = New RelayCommand(AddressOf Sub_Command_AddNewIDConvertRule, Function() True)
                End If
                Return _Command_AddNewIDConvertRule
            End Get
        End Property

        Protected _Command_AddNewIDConvertRule As RelayCommand

        Private Sub Sub_Command_AddNewIDConvertRule()
            Try
                Dim TheConvertRuleID As New BussinessData.Class_ConvertRuleID
                Dim theviewmodel_ConvertRuleID As ViewModel_ConvertRuleID = New ViewModel_ConvertRuleID(TheConvertRuleID, VM_Workspace)
                ' The rule gets the next free standard name from the file system before the add
                ' dialog opens.
                theviewmodel_ConvertRuleID.Name = VM_Workspace.VM_FileSystem.Get_NextAvailableStandardNameForIDRule
                ' The variable is replaced by what the dialog module returns, and the rule is
                ' added only when that is not Nothing.
                theviewmodel_ConvertRuleID = Module_ConvertIDRule.Add(theviewmodel_ConvertRuleID)
                If theviewmodel_ConvertRuleID IsNot Nothing Then
                    Me.Add(theviewmodel_ConvertRuleID)
                End If
                Trace.WriteLine("")

            Catch ex As Exception
                MessageBox.Show(ex.Message,
                              "ViewModel_IDConvertRules.Sub_Command_AddNewConvertRule()",
                              MessageBoxButton.OK,
                              MessageBoxImage.Exclamation)
            End Try
        End Sub

#End Region

#Region "RemoveIDConvertRule Command"

        Public ReadOnly Property Command_RemoveIDConvertRule As RelayCommand
            Get
                If _Command_RemoveIDConvertRule Is Nothing Then
                    Me._Command_RemoveIDConvertRule = New RelayCommand(AddressOf Sub_Command_RemoveIDConvertRule, Function() True)
                End If
                Return _Command_RemoveIDConvertRule
            End Get
        End Property

        Protected _Command_RemoveIDConvertRule As RelayCommand

        Private Sub Sub_Command_RemoveIDConvertRule()
            Try

                ' The base Remove quietly does nothing when SelectedItem is Nothing or not in the
                ' list. SelectedItem is not cleared afterwards.
                Me.Remove(SelectedItem)
                Trace.WriteLine("")

            Catch ex As Exception
                MessageBox.Show(ex.Message,
                                "ViewModel_ConvertRuleIDs.Sub_Command_RemoveNewIDConvertRule()",
                                MessageBoxButton.OK,
                                MessageBoxImage.Exclamation)
            End Try
        End Sub

#End Region

#Region "OpenExistingIDConvertRule Command"
        Public ReadOnly Property Command_OpenExistingIDConvertRule As RelayCommand
            Get
                If _Command_OpenExistingIDConvertRule Is Nothing Then
                    Me._Command_OpenExistingIDConvertRule = New RelayCommand(AddressOf Sub_Command_OpenExistingIDConvertRule, Function() True)
                End If
                Return _Command_OpenExistingIDConvertRule
            End Get
        End Property

        Protected _Command_OpenExistingIDConvertRule As RelayCommand

        Private Sub Sub_Command_OpenExistingIDConvertRule()
            Try
                ' The candidate list is rebuilt and stored on the workspace each time, before the
                ' dialog is created from that same workspace.
                VM_Workspace.VM_AvailableIDConvertRules = Find_AvailableIDConvertRulesInWorkspaceAndFileSystem()
                Dim dialog As Window_AssignIDRule = New Window_AssignIDRule(VM_Workspace)

                dialog.ShowDialog()

                ' Only a True dialog result adds a rule, and it adds the one selected in the
                ' candidate list. If that selection is Nothing, Add fails and shows its message.
                If dialog.DialogResult.HasValue And dialog.DialogResult.Value = True Then
                    Add(VM_Workspace.VM_AvailableIDConvertRules.SelectedItem)
                End If
                Trace.WriteLine("")

            Catch ex As Exception
                MessageBox.Show(ex.Message,
                                "ViewModel_ConvertRuleIDs.Sub_Command_OpenNewIDConvertRule()",
                                MessageBoxButton.OK,
                                MessageBoxImage.Exclamation)
            End Try
        End Sub
#End Region

#Region "CopyAndPaste Command"
        Public ReadOnly Property Command_CopyAndPasteIDConvertRule As RelayCommand
            Get
                If _Command_CopyAndPasteIDConvertRule Is Nothing Then
                    Me._Command_CopyAndPasteIDConvertRule = New RelayCommand(AddressOf Sub_Command_CopyAndPasteIDConvertRule, Function() True)
                End If
                Return _Command_CopyAndPasteIDConvertRule
            End Get
        End Property

        Protected _Command_CopyAndPasteIDConvertRule As RelayCommand

        Private Sub Sub_Command_CopyAndPasteIDConvertRule()
            Try
                Dim theConvertRuleID As BussinessData.Class_ConvertRuleID = New BussinessData.Class_ConvertRuleID
                ' The new view model wraps whatever Read_ConvertRuleID returns, and the empty rule
                ' made on the line above is dropped. Unlike the add command, no new name is given
                ' here.
                theConvertRuleID = SelectedItem.Read_ConvertRuleID
                Dim theviewmodel_RenameID As ViewModel_ConvertRuleID
                theviewmodel_RenameID = New ViewModel_ConvertRuleID(theConvertRuleID, VM_Workspace)
                Add(theviewmodel_RenameID)
                Trace.WriteLine("")

            Catch ex As Exception
                MessageBox.Show(ex.Message,
                                "ViewModel_ConvertRuleIDs.Sub_Command_CopyAndPasteIDConvertRule()",
                                MessageBoxButton.OK,
                                MessageBoxImage.Exclamation)
            End Try
        End Sub
#End Region
#Region "HelpMethods"
        ''' <summary>
        ''' Builds the candidate list. Rules from configurations come first, then rules files. A
        ''' name is taken only if it is neither already a candidate nor in this list. Example:
        ''' configurations hold A and B, this list holds B, and the folder has A.xml and C.xml. The
        ''' candidates are then A (from its configuration) and C (from its file). A.xml is never
        ''' read, because A is already a candidate. An exception stops the whole scan and returns
        ''' what was gathered so far.
        ''' </summary>
        Private Function Find_AvailableIDConvertRulesInWorkspaceAndFileSystem() As ViewModel_ConvertRuleIDs
            Dim ReturnValue As New ViewModel_ConvertRuleIDs(VM_Workspace)
            Try
                ' Reads the rule lists of the configurations as they are shown, and offers copies
                ' of their rules, so the configurations' own rule objects stay untouched.
                For Each TheViewModel_RenameConfiguration As ViewModel_RenameConfiguration In VM_Workspace.VM_RenameConfigurations
                    For Each TheViewModel_ConvertID As ViewModel_ConvertRuleID In TheViewModel_RenameConfiguration.VM_ConvertIDRules
                        If Find_ByID(TheViewModel_ConvertID.Name, ReturnValue) Is Nothing Then
                            If Find_ByID(TheViewModel_ConvertID.Name, Me) Is Nothing Then
                                ReturnValue.Add(New ViewModel_ConvertRuleID(TheViewModel_ConvertID.Read_ConvertRuleID, VM_Workspace))
                            End If

                        End If
                    Next
                Next

                'Find all IDConvertRules in FileSystem
                '-------------------------------------  
                For Each TheFileInfo As FileInfo In VM_Workspace.VM_FileSystem.DI_Rules.GetFiles("*.xml")
                    ' Strips the extension. For "Rule1.xml", the length is 9 and ".xml" is 4 long,
                    ' so Substring(0, 5) gives "Rule1".
                    Dim TheName As String = TheFileInfo.Name.Substring(0, TheFileInfo.Name.Length - TheFileInfo.Extension.Length)
                    ' The file name is checked before reading, so a file is not deserialized when
                    ' its name is already a candidate. The later check against this list uses the
                    ' Name of the rule read from the file, which can differ from the file name.
                    If Find_ByID(TheName, ReturnValue) Is Nothing Then
                        ' A file that cannot be read as a rule is skipped after its message; the
                        ' scan goes on with the next file.
                        Dim TheConvertIDRule As Class_ConvertRuleID = Class_ConvertRuleID.XmlDeserialize(TheFileInfo.FullName)
                        If TheConvertIDRule Is Nothing Then Continue For
                        Dim theviewmodel_ConvertRuleID As New ViewModel_ConvertRuleID(TheConvertIDRule, VM_Workspace)
                        If Find_ByID(theviewmodel_ConvertRuleID.Name, Me) Is Nothing Then
                            ReturnValue.Add(theviewmodel_ConvertRuleID)
                        End If
                    End If
                Next

            Catch ex As Exception
                MessageBox.Show(ex.Message,
                           "ViewModel_RenameIDs.Find_AvailableIDRulesInWorkspace()",
                           MessageBoxButton.OK,
                           MessageBoxImage.Exclamation)
            End Try
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Scans in order and returns the first rule whose Name equals sID with an ordinal,
        ''' case-sensitive compare, or Nothing when none matches. "rule1" and "Rule1" therefore
        ''' count as different rules.
        ''' </summary>
        Private Function Find_ByID(ByVal sID As String,
                              ByVal VM_ConvertRuleIDs As ViewModel_ConvertRuleIDs) As ViewModel_ConvertRuleID
            Dim ReturnValue As ViewModel_ConvertRuleID = Nothing
            Try
                For Each TheViewModel_ConvertRuleID As ViewModel_ConvertRuleID In VM_ConvertRuleIDs
                    If String.Equals(sID, TheViewModel_ConvertRuleID.Name) Then
                        ReturnValue = TheViewModel_ConvertRuleID
                        Exit For
                    End If
                Next
            Catch ex As Exception
                MessageBox.Show(ex.Message,
                          "ViewModel_RenameIDs.Find_AvailableIDRulesInWorkspace()",
                          MessageBoxButton.OK,
                          MessageBoxImage.Exclamation)
            End Try

            Return ReturnValue
        End Function
#End Region

        Public Function Clone() As Object Implements ICloneable.Clone
            ' MemberwiseClone copies only the fields, so the clone shares the workspace, the
            ' selected-rule collection, the cached commands and the base collection's reference
            ' fields with this instance.
            Return MemberwiseClone()
        End Function

        ''' <summary>
        ''' Self Returning shortcuts by design
        '''   without typecasting
        ''' </summary>
        ''' <returns></returns>
        Public Function DeepCopy() As ViewModel_ConvertRuleIDs
            ' Makes the same member-wise copy as Clone, so this result also shares its reference
            ' fields with the original.
            Return DirectCast(MemberwiseClone(), ViewModel_ConvertRuleIDs)
        End Function

    End Class

End Namespace
