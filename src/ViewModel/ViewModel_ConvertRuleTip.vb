' Wraps one Class_ConvertRuleTip as a WPF view model inside a workspace, so its conversion values,
' flip flags, tip number pairs and test IDs can be edited and tried out. Most rule-backed
' properties read through to the wrapped rule and fall back to 0, False or Nothing when no rule is
' set; every setter writes to the rule and then raises PropertyChanged. The ScaleTransform and
' Localize properties come from the workspace. The Command_ properties are created on first use
' and act on the rule's own TestIDs and TipNumberPairs collections. The convert command runs each
' test ID through the rule's ConvertTipID and stores the result next to it.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Xml.Serialization
Imports System.Windows
Imports System.Windows.Media
Imports PCDMIS_RenameTool.BussinessData

Namespace ViewModel
    ''' <summary>
    ''' Getters guard against a missing rule, but setters write through _ConvertRuleTip with no
    ''' check, so a rule must be assigned (constructor or ConvertRuleTip) before any rule-backed
    ''' property is set.
    ''' </summary>
    <Serializable()>
    Public Class ViewModel_ConvertRuleTip
        Inherits ViewModel_Base
        Implements INotifyPropertyChanged
        Implements ICloneable

        ''' <summary>
        ''' Wraps the tip rule (not a copy) for the workspace.
        ''' </summary>
        Public Sub New(ByVal ConvertRule As Class_ConvertRuleTip, ByVal VM_TheWorkspace As ViewModel_WorkSpace)
            _ConvertRuleTip = ConvertRule
            ' The workspace is the only source for ScaleTransform and Localize; when it is
            ' Nothing, both return Nothing.
            _VM_Workspace = VM_TheWorkspace
        End Sub

#Region "Members"
        ''' <summary>
        ''' Current pair selection; SubRemoveTipnumberPair removes exactly this item from
        ''' TipNumberPairs.
        ''' </summary>
        Protected _SelectedTipNumberPair As TipNumberPairs
        Protected _SelectedTipNumberPairs As ObservableCollection(Of TipNumberPairs)
        ''' <summary>
        ''' Passes the workspace's ScaleTransform through, so every tip view shares one zoom;
        ''' without a workspace, bindings receive Nothing.
        ''' </summary>
        Public ReadOnly Property ScaleTransform As ScaleTransform
            Get
                If VM_Workspace Is Nothing Then
                    Return Nothing
                Else
                    Return VM_Workspace.ScaleTransform
                End If
            End Get
        End Property
        Public Property SelectedTipNumberPair As TipNumberPairs
            Get
                Return _SelectedTipNumberPair
            End Get
            Set(value As TipNumberPairs)
                _SelectedTipNumberPair = value
                OnPropertyChanged("SelectedTipNumberPair")
            End Set
        End Property
        Public Property SelectedTipNumberPairs As ObservableCollection(Of TipNumberPairs)
            Get
                Return _SelectedTipNumberPairs
            End Get
            Set(value As ObservableCollection(Of TipNumberPairs))
                _SelectedTipNumberPairs = value
                OnPropertyChanged("SelectedTipNumberPairs")
            End Set
        End Property

        ''' <summary>
        ''' Current test ID selection; SubDeleteTestID removes exactly this item from TestIDs.
        ''' </summary>
        Protected _SelectedTestId As Class_TestTip
        Protected _SelectedTestIds As ObservableCollection(Of Class_TestTip)
        Public Property SelectedTestId As Class_TestTip
            Get
                Return _SelectedTestId
            End Get
            Set(value As Class_TestTip)
                _SelectedTestId = value
                OnPropertyChanged("SelectedTestId")
            End Set
        End Property
        Public Property SelectedTestIds As ObservableCollection(Of Class_TestTip)
            Get
                Return _SelectedTestIds
            End Get
            Set(value As ObservableCollection(Of Class_TestTip))
                _SelectedTestIds = value
                OnPropertyChanged("SelectedTestIds")
            End Set
        End Property


        Private _ConvertRuleTip As Class_ConvertRuleTip
        ''' <summary>
        ''' Replacing the rule raises a notice only for ConvertRuleTip, not for the dependent
        ''' properties such as Converted_A or TestIDs, so bindings to those keep their old values
        ''' until refreshed.
        ''' </summary>
        Public Property ConvertRuleTip As Class_ConvertRuleTip
            Get
                Return _ConvertRuleTip
            End Get
            Set(value As Class_ConvertRuleTip)
                _ConvertRuleTip = value
                OnPropertyChanged("ConvertRuleTip")
            End Set
        End Property

        Private _VM_Workspace As ViewModel_WorkSpace
        Public Property VM_Workspace As ViewModel_WorkSpace
            Get
                Return _VM_Workspace
            End Get
            Set(value As ViewModel_WorkSpace)
                _VM_Workspace = value
                OnPropertyChanged("VM_Workspace")
            End Set
        End Property

        ''' <summary>
        ''' The getter returns 0 when no rule is set, so 0 is both the empty default and the "not
        ''' set" value that HasValidEntries tests for.
        ''' </summary>
        Public Property Converted_A As Integer
            Get
                Dim ConvertedA = 0
                If ConvertRuleTip IsNot Nothing Then
                    ConvertedA = _ConvertRuleTip.Converted_A
                End If

                Return ConvertedA
            End Get
            Set(value As Integer)
                ' Writes straight into the wrapped rule, so the change is visible to every other
                ' holder of that rule object.
                _ConvertRuleTip.Converted_A = value
                OnPropertyChanged("Converted_A")
            End Set
        End Property

        Public Property Converted_B As Integer
            Get
                Dim ConvertedB = 0
                If ConvertRuleTip IsNot Nothing Then
                    ConvertedB = _ConvertRuleTip.Converted_B
                End If

                Return ConvertedB
            End Get
            Set(value As Integer)
                _ConvertRuleTip.Converted_B = value
                OnPropertyChanged("Converted_B")
            End Set
        End Property

        Public Property Converted_C As Integer
            Get
                Dim ConvertedC = 0
                If ConvertRuleTip IsNot Nothing Then
                    ConvertedC = _ConvertRuleTip.Converted_C
                End If

                Return ConvertedC
            End Get
            Set(value As Integer)
                _ConvertRuleTip.Converted_C = value
                OnPropertyChanged("Converted_C")
            End Set
        End Property


        ''' <summary>
        ''' Flip flags read False without a rule, which matches the "nothing to do" case in
        ''' HasValidEntries.
        ''' </summary>
        Public Property FlipA As Boolean
            Get
                Dim FlippedA = False
                If ConvertRuleTip IsNot Nothing Then
                    FlippedA = _ConvertRuleTip.FlipA
                End If

                Return FlippedA
            End Get
            Set(value As Boolean)
                _ConvertRuleTip.FlipA = value
                OnPropertyChanged("FlipA")
            End Set
        End Property

        Public Property FlipB As Boolean
            Get
                Dim FlippedB = False
                If ConvertRuleTip IsNot Nothing Then
                    FlippedB = _ConvertRuleTip.FlipB
                End If

                Return FlippedB
            End Get
            Set(value As Boolean)
                _ConvertRuleTip.FlipB = value
                OnPropertyChanged("FlipB")
            End Set
        End Property

        Public Property FlipC As Boolean
            Get
                Dim FlippedC = False
                If ConvertRuleTip IsNot Nothing Then
                    FlippedC = _ConvertRuleTip.FlipC
                End If

                Return FlippedC
            End Get
            Set(value As Boolean)
                _ConvertRuleTip.FlipC = value
                OnPropertyChanged("FlipC")
            End Set
        End Property


        ''' <summary>
        ''' HasValidEntries treats this flag alone as a valid entry, even when all three Converted_
        ''' values are 0 and no flip is set.
        ''' </summary>
        Public Property AlternateTipAsComment As Boolean
            Get
                Dim AlternateTip = False
                If ConvertRuleTip IsNot Nothing Then
                    AlternateTip = _ConvertRuleTip.AlternateTipAsComment
                End If

                Return AlternateTip
            End Get
            Set(value As Boolean)
                _ConvertRuleTip.AlternateTipAsComment = value
                OnPropertyChanged("AlternateTipAsComment")
            End Set
        End Property
        ''' <summary>
        ''' Localize text objects come from the workspace, so all rule views share one language
        ''' source.
        ''' </summary>
        Public ReadOnly Property Localize As Localize
            Get
                If _VM_Workspace IsNot Nothing Then
                    Return _VM_Workspace.Localize
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the rule's own collection, not a copy, so adding and removing through the
        ''' commands edits the rule directly and the ObservableCollection notifies the bound list.
        ''' </summary>
        Public Property TipNumberPairs As ObservableCollection(Of TipNumberPairs)
            Get
                If ConvertRuleTip IsNot Nothing Then
                    Return ConvertRuleTip.TipNumberPairs
                Else
                    Return Nothing
                End If
            End Get
            Set(value As ObservableCollection(Of TipNumberPairs))
                ' Assigning a new collection swaps the rule's reference; items added to the old
                ' collection afterwards no longer reach the rule.
                _ConvertRuleTip.TipNumberPairs = value
                OnPropertyChanged("TipNumberPairs")
            End Set
        End Property

        Public Property TestIDs As ObservableCollection(Of Class_TestTip)
            Get
                If ConvertRuleTip IsNot Nothing Then
                    Return ConvertRuleTip.TestIDs
                Else
                    Return Nothing
                End If
            End Get
            Set(value As ObservableCollection(Of Class_TestTip))
                _ConvertRuleTip.TestIDs = value
                OnPropertyChanged("TestIDs")
            End Set
        End Property

        ''' <summary>
        ''' Returns False only when all seven values are at their defaults (three Converted_ values
        ''' 0, three flips False, AlternateTipAsComment False); for example, Converted_B = 2 with
        ''' everything else default gives True. If a getter throws, the message is shown and the
        ''' function still returns the True set first.
        ''' </summary>
        Public Function HasValidEntries() As Boolean
            HasValidEntries = True

            Try
                If Me.Converted_A = 0 Then
                    If Me.Converted_B = 0 Then
                        If Me.Converted_C = 0 Then
                            If Me.FlipA = False Then
                                If Me.FlipB = False Then
                                    If Me.FlipC = False Then
                                        If Me.AlternateTipAsComment = False Then
                                            Return False
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Validation", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try

        End Function
#End Region

#Region "Constructor And IClonable"
        ''' <summary>
        ''' MemberwiseClone is shallow: the copy shares the same rule, workspace and collections,
        ''' and any command already built still calls the original instance's methods, because its
        ''' lambdas captured the original Me. The PropertyChanged handler list is copied too.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return Me.MemberwiseClone
        End Function

        ''' <summary>
        ''' Returns a new, empty Class_ConvertRuleID on every call, built without reading any state
        ''' of this view model.
        ''' </summary>
        Public Function Read_ConvertRuleID() As Class_ConvertRuleID
            Return New Class_ConvertRuleID
        End Function

#End Region

#Region "Localisation"
        ''' <summary>
        ''' Display strings for the tip rule view; their setters raise no PropertyChanged, so they
        ''' must be filled before the view binds to them or the change will not appear.
        ''' </summary>
        <XmlIgnore()>
        Protected _LocName As String
        <XmlIgnore()>
        Protected _LocSearchPattern As String
        <XmlIgnore()>
        Protected _LocTarget As String
        <XmlIgnore()>
        Protected _LocTargetCommand As String
        <XmlIgnore()>
        Protected _LocConvertType As String
        <XmlIgnore()>
        Protected _LocLetterPairs As String
        <XmlIgnore()>
        Protected _LocAddNewLetterPair As String
        <XmlIgnore()>
        Protected _LocRemoveLetterPairTooltip As String
        <XmlIgnore()>
        Protected _LocTestIDs As String
        <XmlIgnore()>
        Protected _LocAddNewTestIDToolTip As String
        <XmlIgnore()>
        Protected _LocRemoveTestIDToolTip As String
        <XmlIgnore()>
        Protected _LocCopyTestIDToolTip As String
        <XmlIgnore()>
        Protected _LocTestRenameRulesOnTestIdsToolTip As String

        ''' <summary>
        ''' Each Loc property below is a plain get/set over its field and holds no logic.
        ''' </summary>
        Public Property LocName As String
            Get
                Return _LocName
            End Get
            Set(value As String)
                _LocName = value
            End Set
        End Property
        Public Property LocSearchPattern As String
            Get
                Return _LocSearchPattern
            End Get
            Set(value As String)
                _LocSearchPattern = value
            End Set
        End Property
        Public Property LocTarget As String
            Get
                Return _LocTarget
            End Get
            Set(value As String)
                _LocTarget = value
            End Set
        End Property
        Public Property LocTargetCommand As String
            Get
                Return _LocTargetCommand
            End Get
            Set(value As String)
                _LocTargetCommand = value
            End Set
        End Property
        Public Property LocConvertType As String
            Get
                Return _LocConvertType
            End Get
            Set(value As String)
                _LocConvertType = value
            End Set
        End Property
        Public Property LocLetterPairs As String
            Get
                Return _LocLetterPairs
            End Get
            Set(value As String)
                _LocLetterPairs = value
            End Set
        End Property
        Public Property LocAddNewLetterPair As String
            Get
                Return _LocAddNewLetterPair
            End Get
            Set(value As String)
                _LocAddNewLetterPair = value
            End Set
        End Property
        Public Property LocRemoveLetterPairTooltip As String
            Get
                Return _LocRemoveLetterPairTooltip
            End Get
            Set(value As String)
                _LocRemoveLetterPairTooltip = value
            End Set
        End Property
        Public Property LocTestIDs As String
            Get
                Return _LocTestIDs
            End Get
            Set(value As String)
                _LocTestIDs = value
            End Set
        End Property
        Public Property LocAddNewTestIDToolTip As String
            Get
                Return _LocAddNewTestIDToolTip
            End Get
            Set(value As String)
                _LocAddNewTestIDToolTip = value
            End Set
        End Property
        Public Property LocRemoveTestIDToolTip As String
            Get
                Return _LocRemoveTestIDToolTip
            End Get
            Set(value As String)
                _LocRemoveTestIDToolTip = value
            End Set
        End Property
        Public Property LocCopyTestIDToolTip As String
            Get
                Return _LocCopyTestIDToolTip
            End Get
            Set(value As String)
                _LocCopyTestIDToolTip = value
            End Set
        End Property
        Public Property LocTestRenameRulesOnTestIdsToolTip As String
            Get
                Return _LocTestRenameRulesOnTestIdsToolTip
            End Get
            Set(value As String)
                _LocTestRenameRulesOnTestIdsToolTip = value
            End Set
        End Property


#End Region

        ''' <summary>
        ''' Add Test 
        ''' </summary>
        Private _Command_AddTestID As RelayCommand
        <XmlIgnore()>
        Public ReadOnly Property Command_AddTestID As RelayCommand
            Get
                If _Command_AddTestID Is Nothing Then
                    ' Built once and cached; CanExecute always returns True, so the add button is
                    ' never disabled by this command.
                    _Command_AddTestID = New RelayCommand(Sub() SubAddTestID(), Function() FunctionAddTest())
                End If

                Return _Command_AddTestID
            End Get
        End Property

        Private Function FunctionAddTest() As Boolean
            Return True
        End Function

        Private Sub SubAddTestID()
            Dim AddNewID As Class_TestTip
            AddNewID = New Class_TestTip
            ' Seeds the new ID from the current count: an empty list gets "G1,A", one entry gives
            ' "G1,A,<MEAS>", and two give "G1,A,<NOM>". From three entries on no case matches, and
            ' the new item keeps whatever ID Class_TestTip starts with.
            Select Case TestIDs.Count
                Case 0
                    AddNewID.ID = "G1,A"
                Case 1
                    AddNewID.ID = "G1,A,<MEAS>"
                Case 2
                    AddNewID.ID = "G1,A,<NOM>"
            End Select
            ' Adds to the rule's collection through TestIDs, so the new entry belongs to the rule
            ' itself.
            TestIDs.Add(AddNewID)
        End Sub

        ''' <summary>
        ''' Delete Test ID
        ''' </summary>
        Private _Command_DeleteTestID As RelayCommand
        <XmlIgnore()>
        Public ReadOnly Property Command_DeleteTestID As RelayCommand
            Get
                If _Command_DeleteTestID Is Nothing Then
                    _Command_DeleteTestID = New RelayCommand(Sub() SubDeleteTestID(), Function() FunctionDeleteTestID())
                End If

                Return _Command_DeleteTestID
            End Get
        End Property

        Private Function FunctionDeleteTestID() As Boolean
            Return True
        End Function

        Private Sub SubDeleteTestID()
            ' With no selection, nothing happens; the selection is not cleared after removal, so
            ' SelectedTestId still points at the removed item.
            If SelectedTestId IsNot Nothing Then
                TestIDs.Remove(SelectedTestId)
            End If
        End Sub

        ''' <summary>
        ''' Convert Test ID
        ''' </summary>
        Private _Command_ConvertTestID As RelayCommand
        <XmlIgnore()>
        Public ReadOnly Property Command_ConvertTestID As RelayCommand
            Get
                If _Command_ConvertTestID Is Nothing Then
                    _Command_ConvertTestID = New RelayCommand(Sub() SubConvertTestID(), Function() FunctionConvertTestID())
                End If

                Return _Command_ConvertTestID
            End Get
        End Property

        Private Function FunctionConvertTestID() As Boolean
            Return True
        End Function

        Private Sub SubConvertTestID()
            ' Entries with no ID are collected first and removed after the loop, because removing
            ' from an ObservableCollection while For Each enumerates it throws an
            ' InvalidOperationException.
            Dim testIDsWithoutID As New List(Of Class_TestTip)
            For Each TestID In TestIDs
                If TestID.ID IsNot Nothing Then
                    ' RenamedID is overwritten on every run; an empty but non-Nothing ID is still
                    ' passed to ConvertTipID, and only Nothing IDs are dropped.
                    TestID.RenamedID = ConvertRuleTip.ConvertTipID(TestID.ID)
                Else
                    testIDsWithoutID.Add(TestID)
                End If
            Next

            ' Each collected entry is removed one by one, so the bound list receives one remove
            ' notice per dropped item.
            For Each deleteItem In testIDsWithoutID
                TestIDs.Remove(deleteItem)
            Next
        End Sub

        ''' <summary>
        ''' Add Tip Number Pair
        ''' </summary>
        Private _Command_AddTipnumberPair As RelayCommand
        <XmlIgnore()>
        Public ReadOnly Property Command_AddTipnumberPair As RelayCommand
            Get
                If _Command_AddTipnumberPair Is Nothing Then
                    _Command_AddTipnumberPair = New RelayCommand(Sub() SubAddTipnumberPair(), Function() FunctionAddTipnumberPair())
                End If

                Return _Command_AddTipnumberPair
            End Get
        End Property
        Private Function FunctionAddTipnumberPair() As Boolean
            Return True
        End Function

        Private Sub SubAddTipnumberPair()
            ' Appends a default pair straight to the rule's collection; this throws if the rule is
            ' Nothing, since no guard is applied here.
            ConvertRuleTip.TipNumberPairs.Add(New TipNumberPairs)
        End Sub


        ''' <summary>
        ''' Remove Tip Number Pair
        ''' </summary>
        Private _Command_RemoveTipnumberPair As RelayCommand
        <XmlIgnore()>
        Public ReadOnly Property Command_RemoveTipnumberPair As RelayCommand
            Get
                If _Command_RemoveTipnumberPair Is Nothing Then
                    _Command_RemoveTipnumberPair = New RelayCommand(Sub() SubRemoveTipnumberPair(), Function() FunctionRemoveTipnumberPair())
                End If

                Return _Command_RemoveTipnumberPair
            End Get
        End Property
        Private Function FunctionRemoveTipnumberPair() As Boolean
            Return True
        End Function

        Private Sub SubRemoveTipnumberPair()
            ' With no selected pair, the command does nothing; the removed item stays in
            ' SelectedTipNumberPair.
            If SelectedTipNumberPair IsNot Nothing Then
                TipNumberPairs.Remove(SelectedTipNumberPair)
            End If
        End Sub

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        ''' <summary>
        ''' Every setter in this class routes through here and raises the PropertyChanged event
        ''' declared above with Me as sender, the event WPF bindings watch through
        ''' INotifyPropertyChanged.
        ''' </summary>
        Protected Overrides Sub OnPropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
