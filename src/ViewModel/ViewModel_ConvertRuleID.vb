' Presents one ID conversion rule to the view and edits it in place: the constructor stores the
' given Class_ConvertRuleID itself, and most properties read and write straight through to it
' while raising change notifications. Letter pairs live in two parallel lists, the rule's own
' LetterPairs and a ViewModel_LetterPairs wrapper, and the add, remove and copy commands change
' both together. Selection, position indexes, location and label texts exist only in this view
' model. Read_ConvertRuleID builds a detached copy of the rule,
' IsIDAlreadyUseInWorkspaceOrFileystem checks the name against the workspace and the rules folder,
' and the double-click command sends this object to an editor and passes the result to the
' workspace. Several methods catch exceptions, show them in a message box and return a default
' result instead of throwing.
Imports System.CodeDom
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Media

Imports GalaSoft.MvvmLight.Command
Imports PCDMIS_RenameTool.BussinessData
Imports System.Xml.Serialization

Namespace ViewModel

<Serializable>
Partial Public Class ViewModel_ConvertRuleID
    Inherits ViewModel_Base
    Implements ICloneable

    ''' <summary>
    ''' Wraps the rule (not a copy) for the workspace, with its letter pairs as view models.
    ''' </summary>
    Public Sub New(ByVal ConvertRule As Class_ConvertRuleID, ByVal VM_TheWorkspace As ViewModel_WorkSpace)
        ' The rule is stored by reference, so every pass-through setter below changes the caller's
        ' object directly.
        _ConvertRuleForID = ConvertRule
        _VM_Workspace = VM_TheWorkspace
        ' The wrapper is built over the rule's own LetterPairs collection, so ConvertRule must not
        ' be Nothing here.
        _LetterPairs = New ViewModel_LetterPairs(ConvertRule.LetterPairs, VM_TheWorkspace)
    End Sub

    ''' <summary>
    ''' The remove and copy letter-pair commands act on this item; copy reads it without a Nothing
    ''' check, so a pair must be selected first.
    ''' </summary>
    Public Property SelectedLetterPair As ViewModel_LetterPair
        Get
            Return _SelectedLetterPair
        End Get
        Set(value As ViewModel_LetterPair)
            _SelectedLetterPair = value
            Me.OnPropertyChanged("SelectedLetterPair")
        End Set
    End Property
    ''' <summary>
    ''' Keeps the backing field out of debugger windows so only the property appears.
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _SelectedLetterPair As ViewModel_LetterPair

    Public Property SelectedLetterPairs As ViewModel_LetterPairs
        Get
            Return _SelectedLetterPairs
        End Get
        Set(value As ViewModel_LetterPairs)
            _SelectedLetterPairs = value
            Me.OnPropertyChanged("SelectedLetterPairs")
        End Set
    End Property
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _SelectedLetterPairs As ViewModel_LetterPairs

    ''' <summary>
    ''' The remove and copy test-ID commands act on this item.
    ''' </summary>
    Public Property SelectedTestID As Class_TestID
        Get
            Return _SelectedTestID
        End Get
        Set(value As Class_TestID)
            _SelectedTestID = value
            Me.OnPropertyChanged("SelectedTestID")
        End Set
    End Property
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _SelectedTestID As Class_TestID

    Public Property SelectedTestIDs As ObservableCollection(Of Class_TestID)
        Get
            Return _SelectedTestIDs
        End Get
        Set(value As ObservableCollection(Of Class_TestID))
            _SelectedTestIDs = value
            Me.OnPropertyChanged("SelectedTestIDs")
        End Set
    End Property
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _SelectedTestIDs As ObservableCollection(Of Class_TestID)


    ''' <summary>
    ''' Kept apart from ConvertRuleForID; the constructor does not set it, so it stays Nothing until
    ''' assigned from outside.
    ''' </summary>
    Public Property OriginalConvertRuleForID As Class_ConvertRuleID
        Get
            Return _OriginalConvertRuleForID
        End Get
        Set(value As Class_ConvertRuleID)
            _OriginalConvertRuleForID = value
            Me.OnPropertyChanged("OriginalConvertRuleForID")
        End Set
    End Property
    Private _OriginalConvertRuleForID As Class_ConvertRuleID


    ''' <summary>
    ''' Replacing the rule here does not rebuild LetterPairs, which still wraps the previous rule's
    ''' collection, and raises no notification for the pass-through properties such as Name or
    ''' SearchPattern.
    ''' </summary>
    Public Property ConvertRuleForID As Class_ConvertRuleID
        Get
            Return _ConvertRuleForID
        End Get
        Set(value As Class_ConvertRuleID)
            _ConvertRuleForID = value
            Me.OnPropertyChanged("ConvertRuleForID")
        End Set
    End Property
    Private _ConvertRuleForID As Class_ConvertRuleID


    ''' <summary>
    ''' Position of this rule within the workspace lists; the value is only stored, and nothing in
    ''' this class reads it.
    ''' </summary>
    Public Property IndexInRenameConfigurations As Integer
        Get
            Return _IndexInRenameConfigurations
        End Get
        Set(value As Integer)
            _IndexInRenameConfigurations = value
            Me.OnPropertyChanged("IndexInRenameConfigurations")
        End Set
    End Property
    Private _IndexInRenameConfigurations As Integer

    Public Property IndexInIDRules As Integer
        Get
            Return _IndexInIDRules
        End Get
        Set(value As Integer)
            _IndexInIDRules = value
            Me.OnPropertyChanged("IndexInIDRules")
        End Set
    End Property
    Private _IndexInIDRules As Integer

    Public Property VM_ConvertRuleIDs As ViewModel_ConvertRuleIDs
        Get
            Return _VM_ConvertRuleIDs
        End Get
        Set(value As ViewModel_ConvertRuleIDs)
            _VM_ConvertRuleIDs = value
            Me.OnPropertyChanged("VM_ConvertRuleIDs")
        End Set
    End Property
    Private _VM_ConvertRuleIDs As ViewModel_ConvertRuleIDs
    Public Property VM_Workspace As ViewModel_WorkSpace
        Get
            Return _VM_Workspace
        End Get
        Set(value As ViewModel_WorkSpace)
            _VM_Workspace = value
            Me.OnPropertyChanged("VM_Workspace")
        End Set
    End Property
    Private _VM_Workspace As ViewModel_WorkSpace
    ''' <summary>
    ''' Follows the workspace's zoom transform, or gives Nothing when no workspace is attached.
    ''' </summary>
    Public ReadOnly Property ScaleTransform As ScaleTransform
        Get
            If Me.VM_Workspace IsNot Nothing Then
                Return Me.VM_Workspace.ScaleTransform
            End If
            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' Pass-through to the wrapped rule; like Name, RenameType, SearchPattern, TargetCommand and
    ''' TestIDs, it throws if ConvertRuleForID is Nothing.
    ''' </summary>
    Public Property AppendString As String

        Get
            Return Me.ConvertRuleForID.AppendString
        End Get
        Set(value As String)
            Me.ConvertRuleForID.AppendString = value
            Me.OnPropertyChanged("AppendString")
        End Set
    End Property


    Private _IsViewMode As Boolean
    Public Property IsViewMode As Boolean
        Get
            Return Me._IsViewMode
        End Get
        Set(value As Boolean)
            Me._IsViewMode = value
            Me.OnPropertyChanged("IsViewMode")
        End Set
    End Property

    Private _LetterPairs As ViewModel_LetterPairs
    Public Property LetterPairs As ViewModel_LetterPairs
        Get
            Return Me._LetterPairs
        End Get
        Set(value As ViewModel_LetterPairs)
            Me._LetterPairs = value
            Me.OnPropertyChanged("LetterPairs")
        End Set
    End Property


    ''' <summary>
    ''' Unlike ScaleTransform there is no Nothing check, so the workspace must be set; the catch
    ''' blocks below also read this property for their titles.
    ''' </summary>
    Public ReadOnly Property Localize As Localize
        Get
            Return Me._VM_Workspace.Localize
        End Get
    End Property


    ''' <summary>
    ''' Stored only in the view model and never copied into the rule.
    ''' </summary>
    Private _Location As String
    Public Property Location As String
        Get
            Return Me._Location
        End Get
        Set(value As String)
            Me._Location = value
            Me.OnPropertyChanged("Location")
        End Set
    End Property


    Public Property Name As String

        Get
            Return Me.ConvertRuleForID.Name
        End Get
        Set(value As String)
            Me.ConvertRuleForID.Name = value
            Me.OnPropertyChanged("Name")
        End Set
    End Property


    Public Property RenameType As ENUM_RENAME_TYPE

        Get
            Return Me.ConvertRuleForID.RenameType
        End Get
        Set(value As ENUM_RENAME_TYPE)
            Me.ConvertRuleForID.RenameType = value
            Me.OnPropertyChanged("RenameType")
        End Set
    End Property
    ''' <summary>
    ''' Every defined value of the enum, in order of underlying numeric value, as the item source
    ''' for a selector.
    ''' </summary>
    Public ReadOnly Property RenameType_EnumTypeValues As IEnumerable(Of ENUM_RENAME_TYPE)
        Get
            Return [Enum].GetValues(GetType(ENUM_RENAME_TYPE)).Cast(Of ENUM_RENAME_TYPE)
        End Get
    End Property


    Public Property SearchPattern As String
        Get
            Return Me.ConvertRuleForID.SearchPattern
        End Get
        Set(value As String)
            Me.ConvertRuleForID.SearchPattern = value
            Me.OnPropertyChanged("SearchPattern")
        End Set
    End Property

    Public Property TargetCommand As ENUM_TARGET_PCDCOMMAND
        Get
            Return Me.ConvertRuleForID.TargetCommand
        End Get
        Set(value As ENUM_TARGET_PCDCOMMAND)
            Me.ConvertRuleForID.TargetCommand = value
            Me.OnPropertyChanged("TargetCommand")
        End Set
    End Property
    ''' <summary>
    ''' The value list comes from the rule, not from the enum directly.
    ''' </summary>
    Public ReadOnly Property TargetCommand_EnumTypeValues As IEnumerable(Of ENUM_TARGET_PCDCOMMAND)
        Get
            Return Me.ConvertRuleForID.TargetCommand_EnumTypeValues
        End Get
    End Property

    ''' <summary>
    ''' The setter replaces the rule's collection and notifies only "TestIDs".
    ''' </summary>
    Public Property TestIDs As ObservableCollection(Of Class_TestID)
        Get
            Return Me.ConvertRuleForID.TestIDs
        End Get
        Set(value As ObservableCollection(Of Class_TestID))
            Me.ConvertRuleForID.TestIDs = value
            Me.OnPropertyChanged("TestIDs")
        End Set
    End Property

    ''' <summary>
    ''' Copies only SearchPattern from the given view model; returns True on success and False after
    ''' showing a message, for example when VM_ToUpdateTo is Nothing.
    ''' </summary>
    Public Function Update_ToConvertIDFilesystem(ByVal VM_ToUpdateTo As ViewModel_ConvertRuleID) As Boolean
        Dim anwser = False
        Try
            With VM_ToUpdateTo
                Me.SearchPattern = .SearchPattern

            End With
            anwser = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, Localize.WorkSpce_MB_LoadConfigurationError_Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
        Return anwser
    End Function

    ''' <summary>
    ''' Returns True when this rule's Name matches a rule in any rename configuration or a rule file
    ''' name; if this object is already in the workspace it matches itself.
    ''' </summary>
    Public Function IsIDAlreadyUseInWorkspaceOrFileystem() As Boolean
        Dim Anwser = False
        Dim rule As ViewModel_ConvertRuleID
        Try
            'Check workspace
            For Each renameConfiguration In Me.VM_Workspace.VM_RenameConfigurations
                For Each rule In renameConfiguration.VM_ConvertIDRules
                    If Me.Name = rule.Name Then
                        Anwser = True
                        ' Exit Try jumps straight to the Return, so a workspace match skips the
                        ' filesystem scan.
                        Exit Try
                    End If
                Next
            Next
            'Check filesystem
            For Each file As System.IO.FileInfo In VM_Workspace.VM_FileSystem.DI_Rules.GetFiles("*.xml")
                ' Drops the last four characters, the ".xml" extension: "Rule1.xml" becomes
                ' "Rule1" before the comparison.
                Dim FileNameNoExtension = file.Name.Substring(0, file.Name.Length - 4)
                If Me.Name = FileNameNoExtension Then
                    Anwser = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' A missing rules folder or any other error lands here, and the method then returns
            ' False unless a match was already found.
            MessageBox.Show(ex.Message, Localize.WorkSpce_MB_LoadConfigurationError_Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
        Return Anwser
    End Function

    ''' <summary>
    ''' Builds a new rule that shares no collections with ConvertRuleForID, so later edits here do
    ''' not reach the returned copy. If an exception occurs, the partly filled rule is still
    ''' returned after the message.
    ''' </summary>
    Public Function Read_ConvertRuleID() As Class_ConvertRuleID
        Dim ConvertRuleID As New Class_ConvertRuleID
        Try
            With ConvertRuleID
                .AppendString = Me.AppendString
                .LetterPairs = New ObservableCollection(Of Class_ExchangeLetterPair)
                ' Letter pairs are read from the view-model list, not from the rule's own
                ' collection, so both lists must be kept in step by the commands.
                For Each _letterPair In Me.LetterPairs
                    Dim ExchangeLetterPair As New Class_ExchangeLetterPair
                    ExchangeLetterPair.Index = _letterPair.Index
                    ExchangeLetterPair.FirstLetter = _letterPair.FirstLetter
                    ExchangeLetterPair.LocIndex = _letterPair.LocIndex
                    ExchangeLetterPair.LocReplace = _letterPair.LocReplace
                    ExchangeLetterPair.LocWith = _letterPair.LocWith
                    ExchangeLetterPair.ReplaceDirection = _letterPair.ReplaceDirection
                    ExchangeLetterPair.SecondLetter = _letterPair.SecondLetter
                    .LetterPairs.Add(ExchangeLetterPair)
                Next

                .Name = Me.Name
                .RenameType = Me.RenameType
                .SearchPattern = Me.SearchPattern
                .TargetCommand = Me.TargetCommand


                ' Test IDs are copied field by field, including the last RenamedID results.
                .TestIDs = New ObservableCollection(Of Class_TestID)
                For Each testID As Class_TestID In Me.TestIDs
                    Dim TestIDCopy As New Class_TestID
                    TestIDCopy.ID = testID.ID
                    TestIDCopy.LocConvertedIDText = testID.LocConvertedIDText
                    TestIDCopy.LocTestIDText = testID.LocTestIDText
                    TestIDCopy.RenamedID = testID.RenamedID
                    .TestIDs.Add(TestIDCopy)
                Next

            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, Localize.CnvRle_MB_ReadConvertRuleErrorMessage_Tittle, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
        Return ConvertRuleID
    End Function

    ''' <summary>
    ''' A shallow copy: the clone shares the wrapped rule, the LetterPairs list and the workspace.
    ''' Any command already cached was created with delegates bound to this instance, so on the
    ''' clone it still acts on the original.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone
    End Function


#Region "Localization"

    ''' <summary>
    ''' Label and tooltip texts for the view. These setters raise no PropertyChanged, so a binding
    ''' shows the value present when it first reads.
    ''' </summary>
    <XmlIgnore>
    Protected _LocName As String
    Public Property LocName As String
        Get
            Return Me._LocName
        End Get
        Set(value As String)
            Me._LocName = value
        End Set
    End Property

    <XmlIgnore>
    Protected _LocSearchPattern As String
    Public Property LocSearchPattern As String
        Get
            Return Me._LocSearchPattern
        End Get
        Set(value As String)
            Me._LocSearchPattern = value
        End Set
    End Property

    <XmlIgnore>
    Protected _LocTarget As String
    Public Property LocTarget As String
        Get
            Return Me._LocTarget
        End Get
        Set(value As String)
            Me._LocTarget = value
        End Set
    End Property

    <XmlIgnore>
    Protected _LocTargetCommand As String
    Public Property LocTargetCommand As String
        Get
            Return Me._LocTargetCommand
        End Get
        Set(value As String)
            Me._LocTargetCommand = value
        End Set
    End Property

    <XmlIgnore>
    Protected _LocConvertType As String
    Public Property LocConvertType As String
        Get
            Return Me._LocConvertType
        End Get
        Set(value As String)
            Me._LocConvertType = value
        End Set
    End Property

    <XmlIgnore>
    Protected _LocLetterPairs As String
    Public Property LocLetterPairs As String
        Get
            Return Me._LocLetterPairs
        End Get
        Set(value As String)
            Me._LocLetterPairs = value
        End Set
    End Property

    <XmlIgnore>
    Protected _LocAddNewLetterPair As String
    Public Property LocAddNewLetterPair As String
        Get
            Return Me._LocAddNewLetterPair
        End Get
        Set(value As String)
            Me._LocAddNewLetterPair = value
        End Set
    End Property

    <XmlIgnore>
    Protected _LocRemoveLetterPairTooltip As String
    Public Property LocRemoveLetterPairTooltip As String
        Get
            Return Me._LocRemoveLetterPairTooltip
        End Get
        Set(value As String)
            Me._LocRemoveLetterPairTooltip = value
        End Set
    End Property

    <XmlIgnore>
    Protected _LocCopyLetterPairTooltip As String
    Public Property LocCopyLetterPairTooltip As String
        Get
            Return Me._LocCopyLetterPairTooltip
        End Get
        Set(value As String)
            Me._LocCopyLetterPairTooltip = value
        End Set
    End Property

    <XmlIgnore>
    Protected _LocTestIDs As String
    Public Property LocTestIDs As String
        Get
            Return Me._LocTestIDs
        End Get
        Set(value As String)
            Me._LocTestIDs = value
        End Set
    End Property

    <XmlIgnore>
    Protected _LocAddNewTestIDToolTip As String
    Public Property LocAddNewTestIDToolTip As String
        Get
            Return Me._LocAddNewTestIDToolTip
        End Get
        Set(value As String)
            Me._LocAddNewTestIDToolTip = value
        End Set
    End Property

    <XmlIgnore>
    Protected _LocRemoveTestIDToolTip As String
    Public Property LocRemoveTestIDToolTip As String
        Get
            Return Me._LocRemoveTestIDToolTip
        End Get
        Set(value As String)
            Me._LocRemoveTestIDToolTip = value
        End Set
    End Property

    <XmlIgnore>
    Protected _LocCopyTestIDToolTip As String
    Public Property LocCopyTestIDToolTip As String
        Get
            Return Me._LocCopyTestIDToolTip
        End Get
        Set(value As String)
            Me._LocCopyTestIDToolTip = value
        End Set
    End Property

    <XmlIgnore>
    Protected _LocTestRenameRulesOnTestIdsToolTip As String
    Public Property LocTestRenameRulesOnTestIdsToolTip As String
        Get
            Return Me._LocTestRenameRulesOnTestIdsToolTip
        End Get
        Set(value As String)
            Me._LocTestRenameRulesOnTestIdsToolTip = value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Commands are created on first access to their property and then cached in these fields.
    ''' </summary>
    Private _Command_AddLetterPair As RelayCommand
    Private _Command_RemoveLetterPair As RelayCommand
    Private _Command_CopyLetterPair As RelayCommand
    Private _Command_AddTestID As RelayCommand
    Private _Command_RemoveTestID As RelayCommand
    Private _Command_CopyTestID As RelayCommand
    Private _Command_ProcessTestID As RelayCommand
    Private _Command_DoubleClickConvertRuleID As RelayCommand
    <XmlIgnore>
    Public ReadOnly Property Command_AddLetterPair As RelayCommand
        Get
            ' Built once; its can-execute function always returns True, as do those of the other
            ' commands here.
            If Me._Command_AddLetterPair Is Nothing Then
                Me._Command_AddLetterPair = New RelayCommand(AddressOf SubAddLetterPair, AddressOf FunctionAddLetterPair)
            End If
            Return Me._Command_AddLetterPair
        End Get
    End Property
    Private Function FunctionAddLetterPair() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' The new pair goes into the rule's collection and into the view-model list, so conversion and
    ''' Read_ConvertRuleID both see it.
    ''' </summary>
    Private Sub SubAddLetterPair()
        Dim ExchangeLetterPair As New Class_ExchangeLetterPair
        Me.ConvertRuleForID.LetterPairs.Add(ExchangeLetterPair)
        Dim LetterPair As New ViewModel_LetterPair(ExchangeLetterPair, Me.VM_Workspace)
        Me.LetterPairs.Add(LetterPair)
    End Sub

    <XmlIgnore>
    Public ReadOnly Property Command_RemoveLetterPair As RelayCommand
        Get
            If Me._Command_RemoveLetterPair Is Nothing Then
                Me._Command_RemoveLetterPair = New RelayCommand(AddressOf SubRemoveLetterPair, AddressOf FunctionRemoveLetterPair)
            End If
            Return Me._Command_RemoveLetterPair
        End Get
    End Property
    Private Function FunctionRemoveLetterPair() As Boolean
        Return True
    End Function
    Private Sub SubRemoveLetterPair()
        Dim selectedIndex As Integer
        Dim nextSelection As Object
        ' The index must be taken before removal; it is -1 when nothing is selected.
        selectedIndex = Me.LetterPairs.IndexOf(Me.SelectedLetterPair)
        If Not Me.SelectedLetterPair Is Nothing Then
            ' Removes the underlying pair from the rule and its wrapper from the view list,
            ' keeping the two lists in step.
            Me.ConvertRuleForID.LetterPairs.Remove(Me.SelectedLetterPair.ExchangeLetterPair)
            Me.LetterPairs.Remove(Me.SelectedLetterPair)
        End If
        ' The selected item is read after removal and is handed to Update_SelectedItem together
        ' with the old index. SelectedLetterPair is then set to whatever that call leaves in
        ' nextSelection.
        nextSelection = Me.SelectedLetterPair
        ' Example: with three pairs and the middle one selected, selectedIndex is 1 and the list
        ' holds two items when this call runs.
        Update_SelectedItem(nextSelection, Me.LetterPairs, selectedIndex)
        Me.SelectedLetterPair = nextSelection
    End Sub

    <XmlIgnore>
    Public ReadOnly Property Command_CopyLetterPair As RelayCommand
        Get
            If Me._Command_CopyLetterPair Is Nothing Then
                Me._Command_CopyLetterPair = New RelayCommand(AddressOf SubCopyLetterPair, AddressOf FunctionCopyLetterPair)
            End If
            Return Me._Command_CopyLetterPair
        End Get
    End Property
    Private Function FunctionCopyLetterPair() As Boolean
        Return True
    End Function
    Private Sub SubCopyLetterPair()
        ' Requires a selected pair; the cloned pair is appended at the end of both lists, not
        ' placed next to the original.
        Dim ExchangeLetterPair As Class_ExchangeLetterPair = Me.SelectedLetterPair.ExchangeLetterPair.Clone
        Me.ConvertRuleForID.LetterPairs.Add(ExchangeLetterPair)
        Dim LetterPair As New ViewModel_LetterPair(ExchangeLetterPair, Me.VM_Workspace)
        Me.LetterPairs.Add(LetterPair)
    End Sub

    <XmlIgnore>
    Public ReadOnly Property Command_AddTestID As RelayCommand
        Get
            If Me._Command_AddTestID Is Nothing Then
                Me._Command_AddTestID = New RelayCommand(AddressOf SubAddTestID, AddressOf FunctionAddTestID)
            End If
            Return Me._Command_AddTestID
        End Get
    End Property
    Private Function FunctionAddTestID() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Test IDs live in one list only, the rule's collection, so a single Add is enough.
    ''' </summary>
    Private Sub SubAddTestID()
        Dim newTestID As New Class_TestID
        Me.TestIDs.Add(newTestID)
    End Sub

    <XmlIgnore>
    Public ReadOnly Property Command_RemoveTestID As RelayCommand
        Get
            If Me._Command_RemoveTestID Is Nothing Then
                Me._Command_RemoveTestID = New RelayCommand(AddressOf SubRemoveTestID, AddressOf FunctionRemoveTestID)
            End If
            Return Me._Command_RemoveTestID
        End Get
    End Property
    Private Function FunctionRemoveTestID() As Boolean
        Return True
    End Function
    Private Sub SubRemoveTestID()
        Dim selectedIndex As Integer
        Dim nextSelection As Object
        ' With nothing selected, IndexOf gives -1 and Remove removes nothing.
        selectedIndex = Me.TestIDs.IndexOf(Me.SelectedTestID)
        Me.TestIDs.Remove(Me.SelectedTestID)
        nextSelection = Me.SelectedTestID
        Update_SelectedItem(nextSelection, Me.TestIDs, selectedIndex)
        Me.SelectedTestID = nextSelection
    End Sub

    <XmlIgnore>
    Public ReadOnly Property Command_CopyTestID As RelayCommand
        Get
            If Me._Command_CopyTestID Is Nothing Then
                Me._Command_CopyTestID = New RelayCommand(AddressOf SubCopyTestID, AddressOf FunctionCopyTestID)
            End If
            Return Me._Command_CopyTestID
        End Get
    End Property
    Private Function FunctionCopyTestID() As Boolean
        Return True
    End Function
    Private Sub SubCopyTestID()
        ' Requires a selected test ID; the clone is appended at the end.
        Dim NewTestID As Class_TestID = Me.SelectedTestID.Clone
        Me.TestIDs.Add(NewTestID)
    End Sub


    <XmlIgnore>
    Public ReadOnly Property Command_ProcessTestID As RelayCommand
        Get
            If Me._Command_ProcessTestID Is Nothing Then
                Me._Command_ProcessTestID = New RelayCommand(AddressOf SubProcessTestID, AddressOf FunctionProcessTestID)
            End If
            Return Me._Command_ProcessTestID
        End Get
    End Property
    Private Function FunctionProcessTestID() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Runs the rule's own conversion on each ID and stores the output in RenamedID, overwriting
    ''' earlier results.
    ''' </summary>
    Private Sub SubProcessTestID()
        For Each testID In Me.TestIDs
            testID.RenamedID = Me.ConvertRuleForID.ConvertID(testID.ID)
        Next
    End Sub


    ''' <summary>
    ''' Hidden from property grids; the field it uses has a different name from this property.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property Command_DoubleClickListBoxItem As RelayCommand
        Get
            If Me._Command_DoubleClickConvertRuleID Is Nothing Then
                Me._Command_DoubleClickConvertRuleID = New RelayCommand(AddressOf Command_DoubleClickConvertRuleID_Sub, Function() True)
            End If
            Return Me._Command_DoubleClickConvertRuleID
        End Get
    End Property
    Public Sub Command_DoubleClickConvertRuleID_Sub()

        Try
            ' Edit receives this object; only a non-Nothing result is passed to the workspace.
            Dim EditedIDRule As ViewModel_ConvertRuleID = Module_ConvertIDRule.Edit(Me)

            If Not EditedIDRule Is Nothing Then

                Me.VM_Workspace.Update_VM_RenameConfigurations(EditedIDRule)

            End If
            ' This line runs after every call that does not throw, including those that updated
            ' the workspace.
            Trace.WriteLine("Tool not editing ID rule. ConvertRuleID is Nothing. ")

        Catch ex As Exception
            MessageBox.Show(ex.Message, Localize.CnvRle_MB_EditConvertRuleErrorMessage_Tittle, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

    End Sub

End Class

End Namespace
