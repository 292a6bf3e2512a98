' Backs an editable list of probe-name convert rules for machine loading. It offers bound commands
' to append an empty rule or to remove the currently selected one. A workspace reference supplies
' button size, scale transform and localization, and each of these falls back to a default or
' Nothing when the workspace is absent. Every setter raises PropertyChanged with an empty name, so
' bindings re-read all properties together. Commands are built lazily on first access, and their
' can-execute checks always return True.
Imports PCDMIS_RenameTool.BussinessData
Imports PCDMIS_RenameTool.BussinessData.Class_ConvertRuleProbeName
Imports PCDMIS_RenameTool.BussinessData.Class_ConvertRule
Imports PCDMIS_RenameTool.BussinessData.Class_Feature
Imports PCDMIS_RenameTool.BussinessData.Class_ConvertRuleFeatureType
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows
Imports System.Xml.Serialization
Imports System.Windows.Media
Namespace ViewModel
<Serializable> Public Class ViewModel_LoadMachineConvertRule
    Implements INotifyPropertyChanged
    Implements ICloneable

    ''' <summary>
    ''' Hidden from the debugger's variable view; the SelectedConvertRuleMachine property is the
    ''' member to inspect instead.
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _SelectedConvertRuleMachine As Class_ConvertRuleProbeName
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _SelectedConvertRulesMachine As ObservableCollection(Of Class_ConvertRuleProbeName)
    Private _ConvertRulesLoadMachine As ObservableCollection(Of Class_ConvertRuleProbeName)
    Private _VM_Workspace As ViewModel_WorkSpace

    ''' <summary>
    ''' Takes the shared workspace from ViewModel_WorkSpace.Workspace() and starts with an empty
    ''' rule list; any exception is shown as a warning box instead of propagating, so fields may
    ''' stay Nothing.
    ''' </summary>
    Public Sub New()
        Try
            _VM_Workspace = ViewModel_WorkSpace.Workspace()
            _ConvertRulesLoadMachine = New ObservableCollection(Of Class_ConvertRuleProbeName)
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.Message_Warning, MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try

    End Sub
    ''' <summary>
    ''' Stores the given collection reference rather than a copy, so rules added or removed here
    ''' appear in the caller's collection too.
    ''' </summary>
    Sub New(ByRef curConvertRulesMachineName As ObservableCollection(Of Class_ConvertRuleProbeName), ByVal _ViewModel_WorkSpace As ViewModel_WorkSpace)
        Try
            _VM_Workspace = _ViewModel_WorkSpace
            _ConvertRulesLoadMachine = curConvertRulesMachineName

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.Message_Warning, MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try

    End Sub
    ''' <summary>
    ''' Assigning to the property name inside Get sets the return value; 24 is used whenever the
    ''' workspace or its settings are Nothing.
    ''' </summary>
    <XmlIgnore> <Browsable(False)> ReadOnly Property ButtonSize As Integer
        Get
            If VM_Workspace IsNot Nothing Then
                If VM_Workspace.VM_WorkspaceSettings IsNot Nothing Then
                    ButtonSize = VM_Workspace.VM_WorkspaceSettings.ButtonSize
                Else
                    ButtonSize = 24
                End If
            Else
                ButtonSize = 24
            End If

        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing without a workspace, so bindings on this must tolerate a null transform.
    ''' </summary>
    ReadOnly Property ScaleTransform As ScaleTransform
        Get
            If VM_Workspace IsNot Nothing Then
                Return VM_Workspace.ScaleTransform
            Else
                Return Nothing
            End If

        End Get
    End Property

    Property SelectedConvertRuleMachine As Class_ConvertRuleProbeName
        Get
            Return _SelectedConvertRuleMachine
        End Get
        Set(value As Class_ConvertRuleProbeName)
            _SelectedConvertRuleMachine = value
            ' An empty property name tells WPF bindings that every property changed, which also
            ' refreshes derived values such as ButtonSize and Localize.
            OnPropertyChanged("")
        End Set
    End Property
    Property SelectedConvertRulesMachine As ObservableCollection(Of Class_ConvertRuleProbeName)
        Get
            Return _SelectedConvertRulesMachine
        End Get
        Set(value As ObservableCollection(Of Class_ConvertRuleProbeName))
            _SelectedConvertRulesMachine = value
            OnPropertyChanged("")
        End Set
    End Property
    Property ConvertRulesLoadMachine As ObservableCollection(Of Class_ConvertRuleProbeName)
        Get
            Return _ConvertRulesLoadMachine
        End Get
        Set(value As ObservableCollection(Of Class_ConvertRuleProbeName))
            _ConvertRulesLoadMachine = value
            OnPropertyChanged("")
        End Set
    End Property
    Property VM_Workspace As ViewModel_WorkSpace
        Get
            Return _VM_Workspace
        End Get
        Set(value As ViewModel_WorkSpace)
            ' Replacing the workspace changes ButtonSize, ScaleTransform and Localize, which is
            ' why the all-properties notification below matters here.
            _VM_Workspace = value
            OnPropertyChanged("")
        End Set
    End Property
    ReadOnly Property Localize As Localize
        Get
            If VM_Workspace IsNot Nothing Then
                Return VM_Workspace.Localize
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Shallow copy: the clone shares the same rule collection, selection, workspace and
    ''' PropertyChanged subscribers as the original.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function
#Region "AddLoadMachine"
    Private WithEvents _Command_AddLoadMachineRule As RelayCommand
    <XmlIgnore>
    Public ReadOnly Property Command_AddLoadMachineRule As RelayCommand
        Get
            If Me._Command_AddLoadMachineRule Is Nothing Then
                ' Created on first read and then reused, so bound controls all see one command
                ' instance; XmlIgnore keeps it out of XML serialization.
                Me._Command_AddLoadMachineRule = New RelayCommand(AddressOf SubAddLoadMachineRule, AddressOf FunctionAddLoadMachineRule)
            End If
            Return Me._Command_AddLoadMachineRule
        End Get
    End Property
    Private Function FunctionAddLoadMachineRule() As Boolean
        Return True
    End Function

    Private Sub SubAddLoadMachineRule()
        ' Appends a rule with default values; the ObservableCollection raises CollectionChanged so
        ' bound lists show the new row at the end.
        ConvertRulesLoadMachine.Add(New Class_ConvertRuleProbeName)
    End Sub
#End Region
#Region "RemoveLoadMachine"
    Private WithEvents _Command_RemoveLoadMachineRule As RelayCommand
    <XmlIgnore>
    Public ReadOnly Property Command_RemoveLoadMachineRule As RelayCommand
        Get
            If Me._Command_RemoveLoadMachineRule Is Nothing Then
                Me._Command_RemoveLoadMachineRule = New RelayCommand(AddressOf SubRemoveLoadMachineRule, AddressOf FunctionRemoveLoadMachineRule)
            End If
            Return Me._Command_RemoveLoadMachineRule
        End Get
    End Property
    Private Function FunctionRemoveLoadMachineRule() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' With no selection nothing happens; if the selected rule is not in the list, Remove just
    ''' returns False and the list stays unchanged.
    ''' </summary>
    Private Sub SubRemoveLoadMachineRule()
        If SelectedConvertRuleMachine IsNot Nothing Then
            ConvertRulesLoadMachine.Remove(SelectedConvertRuleMachine)
        End If

    End Sub
#End Region
    ''' <summary>
    ''' Overridable so derived view models can intercept notifications; the setters above always
    ''' pass an empty name.
    ''' </summary>
    Protected Overridable Sub OnPropertyChanged(propertyName As String)
        ' Raise event  
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))

    End Sub

    Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
End Class
End Namespace
