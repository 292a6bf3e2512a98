
<Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "15.9.0.0"),  _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase
    
    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
    
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
Private Shared addedHandler As Boolean

Private Shared addedHandlerLockObject As New Object

<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
    If My.Application.SaveMySettingsOnExit Then
        My.Settings.Save()
    End If
End Sub
#End If
#End Region
    
    Public Shared ReadOnly Property [Default]() As MySettings
        Get
            
#If _MyType = "WindowsForms" Then
           If Not addedHandler Then
                SyncLock addedHandlerLockObject
                    If Not addedHandler Then
                        AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                        addedHandler = True
                    End If
                End SyncLock
            End If
#End If
            Return defaultInstance
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("gb")>  _
    Public Property SelectedLanguage() As String
        Get
            Return CType(Me("SelectedLanguage"),String)
        End Get
        Set
            Me("SelectedLanguage") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property LastMirroredPP() As String
        Get
            Return CType(Me("LastMirroredPP"),String)
        End Get
        Set
            Me("LastMirroredPP") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property iSelectedLanguage() As String
        Get
            Return CType(Me("iSelectedLanguage"),String)
        End Get
        Set
            Me("iSelectedLanguage") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
    Public Property cbx_OverWritePP() As Boolean
        Get
            Return CType(Me("cbx_OverWritePP"),Boolean)
        End Get
        Set
            Me("cbx_OverWritePP") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
    Public Property cbx_LoadProbeID() As Boolean
        Get
            Return CType(Me("cbx_LoadProbeID"),Boolean)
        End Get
        Set
            Me("cbx_LoadProbeID") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
    Public Property cbx_FeatureID() As Boolean
        Get
            Return CType(Me("cbx_FeatureID"),Boolean)
        End Get
        Set
            Me("cbx_FeatureID") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
    Public Property cbx_TipID() As Boolean
        Get
            Return CType(Me("cbx_TipID"),Boolean)
        End Get
        Set
            Me("cbx_TipID") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
    Public Property cbx_LoadMachineID() As Boolean
        Get
            Return CType(Me("cbx_LoadMachineID"),Boolean)
        End Get
        Set
            Me("cbx_LoadMachineID") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
    Public Property cbx_PCDVisible() As Boolean
        Get
            Return CType(Me("cbx_PCDVisible"),Boolean)
        End Get
        Set
            Me("cbx_PCDVisible") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("RenameToolCurrentSettings.RTConfXML")>  _
    Public Property DefaultXMLConfigFile() As String
        Get
            Return CType(Me("DefaultXMLConfigFile"),String)
        End Get
        Set
            Me("DefaultXMLConfigFile") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
    Public Property iLastSelectedRenameConfig() As Integer
        Get
            Return CType(Me("iLastSelectedRenameConfig"),Integer)
        End Get
        Set
            Me("iLastSelectedRenameConfig") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property LastUserSelectedXMLConfigFileDir() As String
        Get
            Return CType(Me("LastUserSelectedXMLConfigFileDir"),String)
        End Get
        Set
            Me("LastUserSelectedXMLConfigFileDir") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property LastUserSelectedPPDirectory() As String
        Get
            Return CType(Me("LastUserSelectedPPDirectory"),String)
        End Get
        Set
            Me("LastUserSelectedPPDirectory") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property LastUserSelectedPP() As String
        Get
            Return CType(Me("LastUserSelectedPP"),String)
        End Get
        Set
            Me("LastUserSelectedPP") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
    Public Property PartMirrorAxis() As Integer
        Get
            Return CType(Me("PartMirrorAxis"),Integer)
        End Get
        Set
            Me("PartMirrorAxis") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
    Public Property ReportMirrorOptions() As Integer
        Get
            Return CType(Me("ReportMirrorOptions"),Integer)
        End Get
        Set
            Me("ReportMirrorOptions") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
    Public Property MachineMirrorAxis() As Integer
        Get
            Return CType(Me("MachineMirrorAxis"),Integer)
        End Get
        Set
            Me("MachineMirrorAxis") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
    Public Property cbx_DontMirrorCAD() As Boolean
        Get
            Return CType(Me("cbx_DontMirrorCAD"),Boolean)
        End Get
        Set
            Me("cbx_DontMirrorCAD") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
    Public Property cbx_UseReferencePP() As Boolean
        Get
            Return CType(Me("cbx_UseReferencePP"),Boolean)
        End Get
        Set
            Me("cbx_UseReferencePP") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property LastUserSelectedReferencePP() As String
        Get
            Return CType(Me("LastUserSelectedReferencePP"),String)
        End Get
        Set
            Me("LastUserSelectedReferencePP") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property LastUserSelectedReferencePPDirectory() As String
        Get
            Return CType(Me("LastUserSelectedReferencePPDirectory"),String)
        End Get
        Set
            Me("LastUserSelectedReferencePPDirectory") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Default Workspace.xml")>  _
    Public Property DefaultXMLWorkspaceFile() As String
        Get
            Return CType(Me("DefaultXMLWorkspaceFile"),String)
        End Get
        Set
            Me("DefaultXMLWorkspaceFile") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property LastUserSelectedSaveAsWorkspaceFilename() As String
        Get
            Return CType(Me("LastUserSelectedSaveAsWorkspaceFilename"),String)
        End Get
        Set
            Me("LastUserSelectedSaveAsWorkspaceFilename") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property LastUserSelectedSaveAsWorkspaceDirectory() As String
        Get
            Return CType(Me("LastUserSelectedSaveAsWorkspaceDirectory"),String)
        End Get
        Set
            Me("LastUserSelectedSaveAsWorkspaceDirectory") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property LastUserSelectedLoadConfigLibraryFilename() As String
        Get
            Return CType(Me("LastUserSelectedLoadConfigLibraryFilename"),String)
        End Get
        Set
            Me("LastUserSelectedLoadConfigLibraryFilename") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property LastUserSelectedLoadConfigLibraryDirectory() As String
        Get
            Return CType(Me("LastUserSelectedLoadConfigLibraryDirectory"),String)
        End Get
        Set
            Me("LastUserSelectedLoadConfigLibraryDirectory") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
    Public Property IsPCDVisible() As Boolean
        Get
            Return CType(Me("IsPCDVisible"),Boolean)
        End Get
        Set
            Me("IsPCDVisible") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
    Public Property IsRestartAfterShutdown() As Boolean
        Get
            Return CType(Me("IsRestartAfterShutdown"),Boolean)
        End Get
        Set
            Me("IsRestartAfterShutdown") = value
        End Set
    End Property
End Class

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.PCDMIS_RenameTool.MySettings
            Get
                Return Global.PCDMIS_RenameTool.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
