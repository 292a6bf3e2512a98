' Wraps a workspace settings business object so a property grid can show and edit it. Most
' properties read and write straight through to the wrapped object and raise a change
' notification. Attributes decide which properties the grid shows and which XML serialization
' skips. Two setters do more: the theme setter updates an application resource, and the mirror
' setter passes its value to the owning workspace's rename configurations. After the parameterless
' constructor the wrapped object is Nothing, so WorkspaceSettings must be assigned before any
' pass-through property is used.
Imports System.ComponentModel
Imports System.Windows.Controls
Imports Xceed.Wpf.AvalonDock.Layout

Namespace ViewModel
<Serializable, DisplayName("")>
Public Class ViewModel_WorkspaceSettings
    Inherits ViewModel_Base

#Region "Attributes"
    ''' <summary>
    ''' Backing store for every pass-through property; while it is Nothing, reading any of them
    ''' throws a NullReferenceException.
    ''' </summary>
    <Browsable(False)>
    Protected _WorkspaceSettings As PCDMIS_RenameTool.BussinessData.Class_WorkspaceSettings

    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _Sleep As Integer

#End Region 'Attributes

#Region "Constructor"
    ''' <summary>
    ''' Leaves both the wrapped settings and VM_WorkSpace unset; the caller must assign them before
    ''' the pass-through properties or IsMirrorRequested can work.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The workspace view model is kept so that IsMirrorRequested can reach its rename
    ''' configurations.
    ''' </summary>
    Public Sub New(ByVal WorkspaceSettings As BussinessData.Class_WorkspaceSettings, ByVal VM_TheWorkspace As ViewModel.ViewModel_WorkSpace)
        _WorkspaceSettings = WorkspaceSettings
        VM_WorkSpace = VM_TheWorkspace
    End Sub


#End Region 'Constructor

#Region "Methods"

#End Region 'Methods

#Region "Propeties"

    <Xml.Serialization.XmlIgnore>
    <Browsable(False)>
    Public Property Sleep As Integer
        Get
            Return _Sleep
        End Get
        Set(value As Integer)
            _Sleep = value
            OnPropertyChanged("Sleep") 'we will raise a change notification here only (when someone change values from outside) not from internal
        End Set
    End Property


    ''' <summary>
    ''' Because this is Shadows, code holding the object as ViewModel_Base reaches the base property
    ''' directly and gets no notification from this class.
    ''' </summary>
    <Browsable(False)>
    Public Shadows Property IsEditable As Boolean
        Get
            Return MyBase.IsEditable
        End Get
        Set(value As Boolean)
            MyBase.IsEditable = value
            OnPropertyChanged("IsEditable")
        End Set
    End Property

    ''' <summary>
    ''' The setter raises no notification, so bindings to the pass-through properties do not refresh
    ''' when the whole settings object is replaced.
    ''' </summary>
    <Xml.Serialization.XmlIgnore>
    <Browsable(False)>
    Public Property WorkspaceSettings As BussinessData.Class_WorkspaceSettings
        Get
            Return _WorkspaceSettings
        End Get
        Set(value As BussinessData.Class_WorkspaceSettings)
            _WorkspaceSettings = value
        End Set
    End Property

    <Browsable(False)>
    <Xml.Serialization.XmlIgnore>
    Public Property AvalonTheme As ENUM_AVALONTHEME
        Get
            Return _WorkspaceSettings.AvalonTheme
        End Get
        Set(value As ENUM_AVALONTHEME)
            ' The new theme is always stored in the settings, but the resource is only overwritten
            ' when the key already resolves; otherwise no resource is created.
            _WorkspaceSettings.AvalonTheme = value
            If System.Windows.Application.Current.TryFindResource("AvalonThemeKey") IsNot Nothing Then
                System.Windows.Application.Current.Resources("AvalonThemeKey") = value
            End If
            OnPropertyChanged("AvalonTheme")
        End Set
    End Property

    <Browsable(False)>
    Public Property VM_WorkSpace As ViewModel.ViewModel_WorkSpace

    <LocCategory("WorkspaceSettings.LoadedFiles")>
    <LocDisplayname("WorkspaceSettings.Name")>
    <[ReadOnly](True)>
    Public Property Name As String
        Get
            Return _WorkspaceSettings.Name
        End Get
        Set(value As String)
            _WorkspaceSettings.Name = value
            MyBase.OnPropertyChanged("Name")
        End Set
    End Property
    ''' <summary>
    ''' Unlike its neighbours, this setter raises no change notification.
    ''' </summary>
    <Browsable(False)>
    Public Property WorkspaceFullName As String
        Get
            Return WorkspaceSettings.WorkspaceFullName
        End Get
        Set(value As String)
            WorkspaceSettings.WorkspaceFullName = value
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) keeps this out of the grid despite its category and display name.
    ''' </summary>
    <Browsable(False)>
    <Category("Name")>
    <LocDisplayname("WorkspaceSettings.PartProgram")>
    <[ReadOnly](True)>
    Public Property PartProgram As String
        Get
            Return _WorkspaceSettings.PartProgram
        End Get
        Set(value As String)
            _WorkspaceSettings.PartProgram = value
            MyBase.OnPropertyChanged("PartProgram")
        End Set
    End Property
    ''' <summary>
    ''' Hidden from the grid even though it is marked read-only and given a category.
    ''' </summary>
    <LocCategory("WorkspaceSettings.LoadedFiles")>
    <LocDisplayname("WorkspaceSettings.Configuration")>
    <[ReadOnly](True)>
    <Browsable(False)>
    Public Property ConfigLibraryName As String
        Get
            Return _WorkspaceSettings.ConfigLibraryName
        End Get
        Set(value As String)
            _WorkspaceSettings.ConfigLibraryName = value
            MyBase.OnPropertyChanged("ConfigLibraryName")
        End Set
    End Property

    <LocCategory("WorkspaceSettings.ActiveConversions")>
    <LocDisplayname("WorkspaceSettings.IDs")>
    Public Property RenameIDs As Boolean
        Get
            Return _WorkspaceSettings.RenameIDs
        End Get
        Set(value As Boolean)
            _WorkspaceSettings.RenameIDs = value
            MyBase.OnPropertyChanged("RenameIDs")
        End Set
    End Property
    <LocCategory("WorkspaceSettings.ActiveConversions")>
    <LocDisplayname("WorkspaceSettings.Probes")>
    Public Property RenameProbeFiles As Boolean
        Get
            Return _WorkspaceSettings.RenameProbeFiles
        End Get
        Set(value As Boolean)
            _WorkspaceSettings.RenameProbeFiles = value
            MyBase.OnPropertyChanged("RenameProbeFiles")
        End Set
    End Property
    <LocCategory("WorkspaceSettings.ActiveConversions")>
    <LocDisplayname("WorkspaceSettings.VitualMachines")>
    Public Property RenameVirtualMachines As Boolean
        Get
            Return _WorkspaceSettings.RenameVirtualMachines
        End Get
        Set(value As Boolean)
            _WorkspaceSettings.RenameVirtualMachines = value
            MyBase.OnPropertyChanged("RenameVirtualMachines")
        End Set
    End Property
    <LocCategory("WorkspaceSettings.ActiveConversions")>
    <LocDisplayname("WorkspaceSettings.Tips")>
    Public Property RenameTipCommands As Boolean
        Get
            Return _WorkspaceSettings.RenameTipCommands
        End Get
        Set(value As Boolean)
            _WorkspaceSettings.RenameTipCommands = value
            MyBase.OnPropertyChanged("RenameTipCommands")
        End Set
    End Property
    <LocCategory("WorkspaceSettings.ActiveConversions")>
    <LocDisplayname("WorkspaceSettings.Mirror")>
    Public Property IsMirrorRequested As Boolean
        Get
            Return _WorkspaceSettings.IsMirrorRequested

        End Get
        Set(value As Boolean)
            ' The setting is stored first, then the same value goes to each configuration that has
            ' a mirror rule. For example, with three configurations where one has no
            ' VM_MirrorRule, two receive the value and the third keeps its previous flag.
            _WorkspaceSettings.IsMirrorRequested = value
            ' Either reference may be Nothing after the parameterless constructor; then only the
            ' setting itself changes.
            If VM_WorkSpace Is Nothing = False Then
                If VM_WorkSpace.VM_RenameConfigurations Is Nothing = False Then
                    For Each _RenConf As ViewModel_RenameConfiguration In VM_WorkSpace.VM_RenameConfigurations
                        If _RenConf.VM_MirrorRule Is Nothing = False Then

                            _RenConf.IsMirrorEnabledFromWorkspace = value
                        End If
                    Next
                End If
            End If

            ' The getter returns only the stored setting, so it does not reflect later changes
            ' made on individual configurations.
            MyBase.OnPropertyChanged("IsMirrorRequested")
        End Set
    End Property


    ''' <summary>
    ''' A plain flag held in the view model itself rather than in the wrapped settings, with no
    ''' change notification.
    ''' </summary>
    <Category("PC-DMIS")>
    <Browsable(False)>
    Public Property WasPCDVisible As Boolean
        Get
            Return _WasPCDVisible
        End Get
        Set(value As Boolean)
            _WasPCDVisible = value
        End Set
    End Property
    <Browsable(False)>
    Protected _WasPCDVisible As Boolean

#End Region 'Propeties

End Class
End Namespace
