' Holds an editable list of probe-name convert rules for a WPF view and exposes commands that add
' and remove entries. The list either starts empty or is the caller's own collection, so edits
' made through the commands show up in the caller's list. The view sets SelectedConvertRuleProbe
' to choose which entry the remove command deletes. Button size, scaling and localization come
' from the workspace view model, with fallbacks for the first two when it is missing. Setters
' raise PropertyChanged so bound controls refresh.
Imports PCDMIS_RenameTool.BussinessData
Imports GalaSoft.MvvmLight.Command
Imports GalaSoft.MvvmLight
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows

Namespace ViewModel
<System.Serializable()> Public Class ViewModel_LoadProbeConvertRule
    Implements INotifyPropertyChanged, ICloneable

    ''' <summary>
    ''' Uses the shared ViewModel_WorkSpace.Workspace and an empty rule list; on any error it shows
    ''' a message box and returns, leaving the object with whatever fields were set before the
    ''' failure.
    ''' </summary>
    Sub New()
        Try

            _VM_Workspace = ViewModel_WorkSpace.Workspace
            _ConvertRulesProbeName = New ObservableCollection(Of Class_ConvertRuleProbeName)

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.Global.Global.Message, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' The field stores the same collection object the caller passed, so rules added or removed
    ''' here change the caller's list directly.
    ''' </summary>
    Sub New(ByRef curConvertRulesProbeName As ObservableCollection(Of Class_ConvertRuleProbeName), _ViewModel_WorkSpace As ViewModel_WorkSpace)
        Try
            _VM_Workspace = _ViewModel_WorkSpace
            _ConvertRulesProbeName = curConvertRulesProbeName
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.Global.Global.Message, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End Try

    End Sub

#Region "  Property"

#Region " Readonly & ButtonSize  "
    ''' <summary>
    ''' Falls back to 24 when there is no workspace or no workspace settings; XmlIgnore keeps this
    ''' computed value out of XML serialization.
    ''' </summary>
    <XmlIgnore> <Browsable(False)> Public ReadOnly Property ButtonSize As Integer
        Get
            If Me.VM_Workspace IsNot Nothing AndAlso Me.VM_Workspace.VM_WorkspaceSettings IsNot Nothing Then
                Return Me.VM_Workspace.VM_WorkspaceSettings.ButtonSize
            Else
                Return 24
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing when no workspace is set, so a binding to it gets no scale to apply.
    ''' </summary>
    Public ReadOnly Property ScaleTransform As System.Windows.Media.ScaleTransform
        Get
            If Me.VM_Workspace IsNot Nothing Then
                Return Me.VM_Workspace.ScaleTransform
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "Selected Convert Rule, Class Member: Convert Rule"
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _SelectedConvertRuleProbe As Class_ConvertRuleProbeName
    Public Property SelectedConvertRuleProbe() As Class_ConvertRuleProbeName
        Get
            Return _SelectedConvertRuleProbe
        End Get
        Set(ByVal value As Class_ConvertRuleProbeName)
            _SelectedConvertRuleProbe = value
            OnPropertyChanged("SelectedConvertRuleProbe")
        End Set
    End Property


    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _SelectedConvertRulesProbe As ObservableCollection(Of Class_ConvertRuleProbeName)
    Public Property SelectedConvertRulesProbe() As ObservableCollection(Of Class_ConvertRuleProbeName)
        Get
            Return _SelectedConvertRulesProbe
        End Get
        Set(ByVal value As ObservableCollection(Of Class_ConvertRuleProbeName))
            _SelectedConvertRulesProbe = value
            OnPropertyChanged("SelectedConvertRulesProbe")
        End Set
    End Property

    ''' <summary>
    ''' The rule list that both commands edit; the commands always use whatever collection is
    ''' current at the time they run.
    ''' </summary>
    Private _ConvertRulesProbeName As ObservableCollection(Of Class_ConvertRuleProbeName)

    Public Property ConvertRulesProbeName() As ObservableCollection(Of Class_ConvertRuleProbeName)
        Get
            Return _ConvertRulesProbeName
        End Get
        Set(ByVal value As ObservableCollection(Of Class_ConvertRuleProbeName))
            ' Raising the change here lets bindings switch over to the newly assigned collection.
            _ConvertRulesProbeName = value
            OnPropertyChanged("ConvertRulesProbeName")
        End Set
    End Property

#End Region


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
    ''' Reads the workspace's Localize on every access rather than caching it.
    ''' </summary>
    Public ReadOnly Property Localize As Localize
        Get
            Return VM_Workspace.Localize
        End Get
    End Property
#End Region

#Region "  Clone  "
    ''' <summary>
    ''' MemberwiseClone is shallow: the copy shares the same rule collection, workspace and
    ''' selection objects. Any command that was already created is also shared, and its delegates
    ''' still act on the original instance.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone
    End Function
#End Region

#Region " Add Load Probe Rule"

    Private _Command_AddLoadProbeRule As RelayCommand
    <XmlIgnore()>
    Public ReadOnly Property Command_AddLoadProbeRule As RelayCommand
        Get
            ' Created on first access, so every later binding gets this same command instance.
            If _Command_AddLoadProbeRule Is Nothing Then
                _Command_AddLoadProbeRule = New RelayCommand(AddressOf SubAddLoadProbeRule,
                                                   AddressOf FunctionAddLoadProbeRule)
            End If
            Return _Command_AddLoadProbeRule
        End Get
    End Property

    ''' <summary>
    ''' The add command is always enabled.
    ''' </summary>
    Private Function FunctionAddLoadProbeRule() As Boolean
        Return True
    End Function

    Private Sub SubAddLoadProbeRule()
        ' Adds a default-constructed rule; the ObservableCollection notifies the view, so the new
        ' row appears without a property-change event.
        ConvertRulesProbeName.Add(New Class_ConvertRuleProbeName)
    End Sub


#End Region

#Region " Remove Load Probe Rule"

    Private _Command_RemoveLoadProbeRule As RelayCommand
    <XmlIgnore()>
    Public ReadOnly Property Command_RemoveLoadProbeRule As RelayCommand
        Get
            If _Command_RemoveLoadProbeRule Is Nothing Then
                _Command_RemoveLoadProbeRule = New RelayCommand(AddressOf SubRemoveLoadProbeRule,
                                                   AddressOf FunctionRemoveLoadProbeRule)
            End If
            Return _Command_RemoveLoadProbeRule
        End Get
    End Property

    ''' <summary>
    ''' Always enabled, even when nothing is selected; SubRemoveLoadProbeRule handles that case
    ''' itself.
    ''' </summary>
    Private Function FunctionRemoveLoadProbeRule() As Boolean
        Return True
    End Function

    Private Sub SubRemoveLoadProbeRule()
        ' Does nothing when there is no selection; if the selected rule is not in the list, Remove
        ' returns False and nothing changes.
        If SelectedConvertRuleProbe IsNot Nothing Then
            ConvertRulesProbeName.Remove(SelectedConvertRuleProbe)
        End If
    End Sub


#End Region

#Region "  Property Changed  "
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The string passed in must match the property name exactly, or WPF bindings will not refresh.
    ''' </summary>
    Protected Overridable Sub OnPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region

End Class
End Namespace
