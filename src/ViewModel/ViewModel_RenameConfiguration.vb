Imports BO = PCDMIS_RenameTool.BussinessData
Imports System.IO
Imports System.ComponentModel
Imports System.Windows
Imports System.Text.RegularExpressions

Namespace ViewModel
<Serializable()>
Partial Public Class ViewModel_RenameConfiguration
    Inherits ViewModel_Base
    Implements IDataErrorInfo
    Implements ICloneable
    Implements Interface_AvalonPane

    Private _RenameConfiguration As BO.Class_Konfiguration
    Private _VM_Workspace As ViewModel_WorkSpace

    ''' <summary>
    ''' A new, empty configuration for the shared workspace.
    ''' </summary>
    Public Sub New()
        Me.New(New BO.Class_Konfiguration, ViewModel_WorkSpace.Workspace, Nothing)
    End Sub

    ''' <summary>
    ''' Wraps the configuration (not a copy) for the workspace; XmlFile is the configuration's
    ''' file in the file system, or Nothing.
    ''' </summary>
    Public Sub New(ByVal RenameConfiguration As BO.Class_Konfiguration, ByVal VM_TheWorkspace As ViewModel_WorkSpace, ByVal XmlFile As FileInfo)
        Create_FromRenameConfiguration(RenameConfiguration, VM_TheWorkspace)
        _XmlFileInWorkspace = XmlFile
    End Sub

#Region "Properties of ViewModel_RenameConfiguration"
    Public Property VM_Workspace() As ViewModel_WorkSpace
        Get
            Return Me._VM_Workspace
        End Get
        Set(value As ViewModel_WorkSpace)
            Me._VM_Workspace = value
        End Set
    End Property

    <Browsable(False)> Protected _XmlFileInWorkspace As FileInfo
    Public Property XmlFileInWorkspace() As FileInfo
        Get
            Return _XmlFileInWorkspace
        End Get
        Set(value As FileInfo)
            _XmlFileInWorkspace = value
            OnPropertyChanged(NameOf(XmlFileInWorkspace))
        End Set
    End Property

    Public Property VM_RenameConfigurations() As ViewModel_RenameConfigurations
        Get
            ' Reads and writes through VM_Workspace, so a workspace must be assigned first.
            Return VM_Workspace.VM_RenameConfigurations
        End Get
        Set(value As ViewModel_RenameConfigurations)
            VM_Workspace.VM_RenameConfigurations = value
            OnPropertyChanged(NameOf(VM_RenameConfigurations))
        End Set
    End Property

    ''' <summary>
    ''' accessor for local translating function
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Localize() As Localize
        Get
            ' Returns Nothing while no workspace is assigned.
            If Not Me.VM_Workspace Is Nothing Then
                Return Me.VM_Workspace.Localize
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Property Name() As String
        Get
            Return _RenameConfiguration.Name
        End Get
        Set(value As String)
            _RenameConfiguration.Name = value
            ' The pane title follows the configuration name.
            Me.Title = value
            OnPropertyChanged(NameOf(Name))
        End Set
    End Property

    Public Property IsMarkedToUseIt() As Boolean
        Get
            Return _RenameConfiguration.IsMarkedToUseIt
        End Get
        Set(value As Boolean)
            _RenameConfiguration.IsMarkedToUseIt = value
            OnPropertyChanged(NameOf(IsMarkedToUseIt))
            MyBase.OnPropertyChanged(NameOf(IsMarkedToUseIt))
        End Set
    End Property

    <Browsable(False)> Protected _EditMode As ENUM_EDITMODE
    Public Property EditMode() As ENUM_EDITMODE
        Get
            Return _EditMode
        End Get
        Set(value As ENUM_EDITMODE)
            _EditMode = value
            OnPropertyChanged(NameOf(EditMode))
        End Set
    End Property
    Public Enum ENUM_EDITMODE
        UNKNOWN = 0 'needed, as edit's done on itemssource of collection
        ADD_NEW = 1  'used to add new convertruleid
        EDIT_EXISTING = 2  ' used to edit existing convertruleid
    End Enum
    Public Enum ENUM_FILETYPE
        CAD = 0
        PRG = 1
    End Enum
    Private _IsMarkedToAddIt As Boolean
    Public Property IsMarkedToAddIt() As Boolean
        Get
            Return _IsMarkedToAddIt
        End Get
        Set(value As Boolean)
            _IsMarkedToAddIt = value
            OnPropertyChanged(NameOf(IsMarkedToAddIt))
        End Set
    End Property

    Public Property RenameConfiguration() As BO.Class_Konfiguration
        Get
            Return _RenameConfiguration
        End Get
        Set(value As BO.Class_Konfiguration)
            _RenameConfiguration = value
            OnPropertyChanged(NameOf(RenameConfiguration))
        End Set
    End Property

    Private _OriginalRenameConfiguration As BO.Class_Konfiguration
    Public Property OriginalRenameConfiguration() As BO.Class_Konfiguration
        Get
            Return _OriginalRenameConfiguration
        End Get
        Set(value As BO.Class_Konfiguration)
            _OriginalRenameConfiguration = value
            OnPropertyChanged(NameOf(OriginalRenameConfiguration))
        End Set
    End Property
    ''' <summary>
    ''' This is the backing field for IsMirrorEnabledFromWorkspace, which
    ''' Create_FromRenameConfiguration copies from the workspace settings.
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)> Protected _IsMirrorEnabledFromWorkspace As Boolean
    Public Property IsDualArm() As Boolean
        Get
            ' Returns False while no business object is attached.
            If Not Me._RenameConfiguration Is Nothing Then
                Return Me._RenameConfiguration.IsDualArm
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Me._RenameConfiguration.IsDualArm = value
            OnPropertyChanged(NameOf(IsDualArm))
        End Set
    End Property

    ''' <summary>
    ''' This flag only tracks the workspace request. It does not change IsMirrorPartProgram or the
    ''' mirror view model.
    ''' </summary>
    Public Property IsMirrorEnabledFromWorkspace() As Boolean
        Get
            Return _IsMirrorEnabledFromWorkspace
        End Get
        Set(value As Boolean)
            _IsMirrorEnabledFromWorkspace = value
            OnPropertyChanged(NameOf(IsMirrorEnabledFromWorkspace))
        End Set
    End Property

    ''' <summary>
    ''' done in manager based on selected pcdmis version and importet rules
    ''' if the mirror switch is signed false, later when saving, the current ID's will be reverted if a Mirror was used
    ''' </summary>
    ''' <returns></returns>
    Public Property IsMirrorPartProgram() As Boolean
        Get
            Return Me._RenameConfiguration.IsMirrorPartProgram
        End Get
        Set(value As Boolean)
            Me._RenameConfiguration.IsMirrorPartProgram = value
            ' Enabling mirroring creates its view model from a deep copy of the workspace default
            ' rule, so edits here never change that default. The configuration keeps the same rule
            ' object. An existing mirror view model is kept as it is.
            If value AndAlso Me.VM_MirrorRule Is Nothing Then
                Dim mirrorRule = VM_Workspace.VM_DefaultMirrorSettings.DefaultMirrorRule.DeepCopy
                Me._RenameConfiguration.MirrorRule = mirrorRule
                Me.VM_MirrorRule = New ViewModel_MirrorSettings(mirrorRule, VM_Workspace)
            ElseIf Not value And Not Me.VM_MirrorRule Is Nothing Then ' nulll mirror if set to false
                Me.VM_MirrorRule = Nothing
            End If
            OnPropertyChanged(NameOf(IsMirrorPartProgram))
        End Set
    End Property

    Public Property ConvertRuleTip_Arm1() As BO.Class_ConvertRuleTip
        Get
            Return Me._RenameConfiguration.ConvertRuleTip_Arm1
        End Get
        Set(value As BO.Class_ConvertRuleTip)
            Me._RenameConfiguration.ConvertRuleTip_Arm1 = value
            OnPropertyChanged(NameOf(ConvertRuleTip_Arm1))
        End Set
    End Property

    Public Property ConvertRuleTip_Arm2() As BO.Class_ConvertRuleTip
        Get
            Return Me._RenameConfiguration.ConvertRuleTip_Arm2
        End Get
        Set(value As BO.Class_ConvertRuleTip)
            Me._RenameConfiguration.ConvertRuleTip_Arm2 = value
            OnPropertyChanged(NameOf(ConvertRuleTip_Arm2))
        End Set
    End Property


    Public Property VM_ConvertIDRules() As ViewModel_ConvertRuleIDs
        Get
            Return Me._VM_ConvertIDRules
        End Get
        Set(value As ViewModel_ConvertRuleIDs)
            Me._VM_ConvertIDRules = value
            OnPropertyChanged(NameOf(VM_ConvertIDRules))
        End Set
    End Property
    Dim _VM_ConvertIDRules As ViewModel_ConvertRuleIDs

    Public Property VM_MirrorRule() As ViewModel_MirrorSettings
        Get
            Return _VM_MirrorRule
        End Get
        Set(value As ViewModel_MirrorSettings)
            _VM_MirrorRule = value
            OnPropertyChanged(NameOf(VM_MirrorRule))
        End Set
    End Property
    <Browsable(False)> Private _VM_MirrorRule As ViewModel_MirrorSettings

    Public Property VM_ConvertRuleTip_Arm1() As ViewModel_ConvertRuleTip
        Get
            Return _VM_ConvertRuleTip_Arm1
        End Get
        Set(value As ViewModel_ConvertRuleTip)
            _VM_ConvertRuleTip_Arm1 = value
            OnPropertyChanged(NameOf(VM_ConvertRuleTip_Arm1))
        End Set
    End Property
    <Browsable(False)> Private _VM_ConvertRuleTip_Arm1 As ViewModel_ConvertRuleTip

    Public Property VM_ConvertRuleTip_Arm2() As ViewModel_ConvertRuleTip
        Get
            Return _VM_ConvertRuleTip_Arm2
        End Get
        Set(value As ViewModel_ConvertRuleTip)
            _VM_ConvertRuleTip_Arm2 = value
            OnPropertyChanged(NameOf(VM_ConvertRuleTip_Arm2))
        End Set
    End Property
    Dim _VM_ConvertRuleTip_Arm2 As ViewModel_ConvertRuleTip

    Public Property VM_LoadProbeConvertRules() As ViewModel_LoadProbeConvertRule
        Get
            Return Me._VM_LoadProbeConvertRules
        End Get
        Set(value As ViewModel_LoadProbeConvertRule)
            Me._VM_LoadProbeConvertRules = value
            OnPropertyChanged(NameOf(VM_LoadProbeConvertRules))
        End Set
    End Property
    Dim _VM_LoadProbeConvertRules As ViewModel_LoadProbeConvertRule

    Public Property VM_LoadMachineConvertRules() As ViewModel_LoadMachineConvertRule
        Get
            Return Me._VM_LoadMachineConvertRules
        End Get
        Set(value As ViewModel_LoadMachineConvertRule)
            Me._VM_LoadMachineConvertRules = value
            OnPropertyChanged(NameOf(VM_LoadMachineConvertRules))
        End Set
    End Property
    Dim _VM_LoadMachineConvertRules As ViewModel_LoadMachineConvertRule

    ''' <summary>
    ''' getter/setter function for the BO.Rules list in classrenaming collection (needs to be Collections.ObservableCollection for using notify property changed)
    ''' </summary>
    ''' <value>type of Collections.ObservableCollection(Of BO.Class_ConvertRuleID)</value>
    ''' <returns></returns>
    Public Property ConvertRulesFeatureID() As Collections.ObjectModel.ObservableCollection(Of BO.Class_ConvertRuleID)
        Get
            If Not Me._RenameConfiguration Is Nothing Then
                Return Me._RenameConfiguration.ConvertRulesFeatureID
            Else
                Return Nothing
            End If

        End Get
        Set(value As Collections.ObjectModel.ObservableCollection(Of BO.Class_ConvertRuleID))
            Me._RenameConfiguration.ConvertRulesFeatureID = value
            Me.OnPropertyChanged(NameOf(ConvertRulesFeatureID))
        End Set
    End Property

    Public Property ConvertRulesDimensionID() As List(Of BO.Class_ConvertRuleID)
        Get
            If Not Me._RenameConfiguration Is Nothing Then
                Return Me._RenameConfiguration.ConvertRulesDimensionID
            Else
                Return Nothing
            End If

        End Get
        Set(value As List(Of BO.Class_ConvertRuleID))
            Me._RenameConfiguration.ConvertRulesDimensionID = value
            Me.OnPropertyChanged(NameOf(ConvertRulesDimensionID))
        End Set
    End Property


    Public Property ConvertRulesProbeName() As Collections.ObjectModel.ObservableCollection(Of BO.Class_ConvertRuleProbeName)
        Get
            If Not Me._RenameConfiguration Is Nothing Then
                Return Me._RenameConfiguration.ConvertRulesProbeName
            Else
                Return Nothing
            End If
        End Get
        Set(value As Collections.ObjectModel.ObservableCollection(Of BO.Class_ConvertRuleProbeName))
            Me._RenameConfiguration.ConvertRulesProbeName = value
            OnPropertyChanged(NameOf(ConvertRulesProbeName))
        End Set
    End Property


    Public Property ConvertRulesVirtualMachine() As Collections.ObjectModel.ObservableCollection(Of BO.Class_ConvertRuleProbeName)
        Get
            If Not Me._RenameConfiguration Is Nothing Then
                Return Me._RenameConfiguration.ConvertRulesVirtualMachine
            Else
                Return Nothing
            End If

        End Get
        Set(value As Collections.ObjectModel.ObservableCollection(Of BO.Class_ConvertRuleProbeName))
            Me._RenameConfiguration.ConvertRulesVirtualMachine = value
            OnPropertyChanged(NameOf(ConvertRulesVirtualMachine))
        End Set
    End Property

#End Region

#Region "Methoden von ViewModel_RenameConfiguration"
    ''' <summary>
    ''' Beim Lesen aus der XML wird bie der Rename Konfiguration eine Kopie gezogen, um die Original Rename Konfiguration unberührt zu lassen.
    ''' </summary>
    Public Function Read_RenameConfig() As BO.Class_Konfiguration

        ' Builds a new business object from the current state of this view model. The original
        ' configuration is never modified. If an exception occurs, the message is shown and the
        ' partly filled copy is still returned.
        Dim RenameConfigDeepCopy As New BO.Class_Konfiguration

        Try
            With RenameConfigDeepCopy
                'Die Rename Konfiguration wird eins zu eins kopiert.
                For Each ConvertRuleDimensionID In Me.ConvertRulesDimensionID
                    .ConvertRulesDimensionID.Add(ConvertRuleDimensionID.DeepCopy)
                Next
                'Kopie der ConvertRules werden erzeugt.
                .ConvertRulesFeatureID = New ObjectModel.ObservableCollection(Of BO.Class_ConvertRuleID)
                ' Feature rules are read from VM_ConvertIDRules, not from the business list, so
                ' edits held in those view models are the ones that get copied.
                For Each ConvertRuleID In Me.VM_ConvertIDRules
                    .ConvertRulesFeatureID.Add(ConvertRuleID.Read_ConvertRuleID)
                Next

                For Each ConvertRuleProbeName In Me.ConvertRulesProbeName
                    .ConvertRulesProbeName.Add(ConvertRuleProbeName.DeepCopy)
                Next

                For Each ConvertRuleVirtualMachine In Me.ConvertRulesVirtualMachine
                    .ConvertRulesVirtualMachine.Add(ConvertRuleVirtualMachine.DeepCopy)
                Next

                .ConvertRuleTip_Arm1 = Me.ConvertRuleTip_Arm1.DeepCopy
                .ConvertRuleTip_Arm2 = Me.ConvertRuleTip_Arm2.DeepCopy
                .IsDualArm = Me.IsDualArm
                .IsMarkedToUseIt = Me.IsMarkedToUseIt
                .IsMirrorPartProgram = Me.IsMirrorPartProgram
                .Name = Me.Name
                ' A copy has a MirrorRule only while a mirror view model exists. Switching
                ' IsMirrorPartProgram off drops that view model, so no mirror rule is written.
                If Not Me.VM_MirrorRule Is Nothing Then
                    .MirrorRule = Me.VM_MirrorRule.DefaultMirrorRule.DeepCopy
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.ResourceManager.GetString("MessageHeader_Exception_Global", Me.Localize.CultureInfo), MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return RenameConfigDeepCopy
    End Function

#Region "ICloneable Members"

    Function Clone() As Object Implements ICloneable.Clone
        ' This is a shallow copy. The clone shares _RenameConfiguration and all child view models
        ' with this instance, so use DeepCopy when you need an independent configuration.
        Return Me.MemberwiseClone
    End Function

    ''' <summary>
    ''' die Tiefen-Kopie einer Rename Konfiguration.
    ''' </summary>
    ''' <returns>Eine kopierte Rename Konfiguration als ViewModel ViewModel_RenameConfiguration.</returns>
    Public Function DeepCopy() As ViewModel_RenameConfiguration
        ' Stays Nothing if building the new view model throws.
        Dim newRenameConfig As ViewModel_RenameConfiguration = Nothing

        Try

            'Das virtuelle Modell einer deep copied Rename Konfiguration wird erzeugt.

            newRenameConfig = New ViewModel_RenameConfiguration(Me.Read_RenameConfig, Me.VM_Workspace, Nothing)

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.ResourceManager.GetString("MessageHeader_Exception_Global", Me.Localize.CultureInfo), MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return newRenameConfig
    End Function

#End Region

    ''' <summary>
    ''' Wraps the given business object without copying it, so every edit made through this view
    ''' model writes straight into it. It returns True only if all steps finish. On an exception the
    ''' message is shown, False is returned, and the fields set so far stay set.
    ''' </summary>
    Public Function Create_FromRenameConfiguration(ByRef RenameConfiguration As BO.Class_Konfiguration, _VM_Workspace As ViewModel_WorkSpace) As Boolean
        Dim Result As Boolean = False

        Try

            ' The workspace is assigned first because every child view model built below receives
            ' it.
            Me.VM_Workspace = _VM_Workspace
            'Die ViewModel Base der GUI wird erzeugt.
            Me._VM_ConvertIDRules = New ViewModel_ConvertRuleIDs(_VM_Workspace)
            'Die BO Rename Konfiguration wird zugewiesen.
            Me._RenameConfiguration = RenameConfiguration

            'Die BO ConvertRules werden als ViewModel erzeugt.
            For Each ConvertRuleFeatureID In Me._RenameConfiguration.ConvertRulesFeatureID
                Me.VM_ConvertIDRules.Add(New ViewModel_ConvertRuleID(ConvertRuleFeatureID, Me.VM_Workspace))
            Next

            ' Goes through the property rather than the field, so Title gets the name as well.
            Me.Name = RenameConfiguration.Name
            With RenameConfiguration
                ' Each arm gets its own tip view model, built whether or not IsDualArm is set.
                Me._VM_ConvertRuleTip_Arm1 = New ViewModel_ConvertRuleTip(.ConvertRuleTip_Arm1, Me.VM_Workspace)
                Me._VM_ConvertRuleTip_Arm2 = New ViewModel_ConvertRuleTip(.ConvertRuleTip_Arm2, Me.VM_Workspace)

                Me._VM_LoadProbeConvertRules = New ViewModel_LoadProbeConvertRule(.ConvertRulesProbeName, Me.VM_Workspace)
                Me._VM_LoadMachineConvertRules = New ViewModel_LoadMachineConvertRule(.ConvertRulesVirtualMachine, Me.VM_Workspace)
                If Not RenameConfiguration.MirrorRule Is Nothing Then
                    Me._VM_MirrorRule = New ViewModel_MirrorSettings(.MirrorRule, Me.VM_Workspace)
                Else
                    Me.VM_MirrorRule = Nothing
                End If

            End With
            'mirror here already checked if WorkspaceSetting's mirror setting will require a mirror usage and if so
            ' uses the class form WorkspaceSettings if not available
            ' if the Workspacesettings isnt available, meaning renameconfiguration was not loaded or created
            ' from a workspace then it can not be changed singuale when creating the new configuration
            If Not Me.VM_Workspace.VM_WorkspaceSettings Is Nothing Then
                Me.IsMirrorEnabledFromWorkspace = VM_Workspace.VM_WorkspaceSettings.IsMirrorRequested
            End If

            ' Most members above were written through their fields; an empty name tells bound views
            ' that every property of this item may have changed (a rebuild after Cancel).
            OnPropertyChanged(String.Empty)

            Result = True

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.ResourceManager.GetString("MessageHeader_Exception_Global", Me.Localize.CultureInfo), MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return Result
    End Function


    ''' <summary>
    ''' Der Dateiname eines konvertierten Teileprogramms wird an die Parameter angepasst.
    ''' </summary>
    ''' <param name="sPartProgrammName">Der Dateiname des Teileprogramms, der angepasst werden soll.</param>
    ''' <param name="FileType">Zeigt an, ob es sich um ein "CAD" oder um ein "PRG" handelt.</param>
    ''' <returns>Der Dateiname des angepassten Teileprogramms, eventuell mit Umspiegeln und einem anderen Zielpfad als die Quelle.</returns>
    Public Function Get_FilenameOfConvertedPartProgram(ByVal sPartProgrammName As String, FileType As ENUM_FILETYPE) As FileInfo


        'First of all I use the old rename methode to create a filename, I need this old name for the 
        'CAD Folder
        Dim s_OldImportedPartProgrammName As String
        Try
            ' Worked example for "C:\P\part.PRG" with Name "A" and no mirror: PRG gives
            ' "C:\P\Converted\part_A.PRG" and CAD gives "C:\P\Converted\part_A.CAD".
            Dim _PCDMISFileToRename As New System.IO.FileInfo(sPartProgrammName)

            ' A source file that does not exist raises an exception. The catch below shows the
            ' message, and the function then returns Nothing.
            If _PCDMISFileToRename.Exists Then
                ' Replaces the extension with ".CAD" by cutting off the number of characters in
                ' Extension, so "part.PRG" becomes "part.CAD". Only the extension of this name is
                ' used later.
                s_OldImportedPartProgrammName = sPartProgrammName.Substring(0, sPartProgrammName.Length - _PCDMISFileToRename.Extension.Length) & ".CAD"
            Else
                Throw New Exception(sPartProgrammName & "  was already converted, it is in PCDMIS standard Extension")
            End If
            Dim fiOldImportedPartProgramm As New FileInfo(s_OldImportedPartProgrammName)

            'Then calculate the complete destinationfolder:
            Dim diDestinationDirConverted As System.IO.DirectoryInfo
            ' Results live in a "Converted" subfolder next to the source. Even a plain lookup
            ' creates that folder if it is missing.
            diDestinationDirConverted = New DirectoryInfo(_PCDMISFileToRename.DirectoryName & "\Converted\")
            If Not diDestinationDirConverted.Exists Then diDestinationDirConverted.Create()

            Dim PrgExtension As String = String.Empty
            ' The mirror extension is inserted only when the workspace requests mirroring and this
            ' configuration is a mirror program. Otherwise it stays empty and contributes nothing
            ' to the name.
            If VM_Workspace.VM_WorkspaceSettings.IsMirrorRequested Then
                If IsMirrorPartProgram Then
                    PrgExtension = VM_MirrorRule.Get_MirrorExtensionForMirroredFileName
                End If
            End If

            ' The trailing backslash in the directory path is kept by FullName, so the file name
            ' can be appended directly. The mirror extension goes between the base name and "_" &
            ' Name.
            Dim sNewFileName As String = diDestinationDirConverted.FullName & _PCDMISFileToRename.Name.Substring(0, _PCDMISFileToRename.Name.Length - _PCDMISFileToRename.Extension.Length) & PrgExtension & "_" & Me.Name & _PCDMISFileToRename.Extension
            Dim sNewFileNameCAD As String = diDestinationDirConverted.FullName & _PCDMISFileToRename.Name.Substring(0, _PCDMISFileToRename.Name.Length - _PCDMISFileToRename.Extension.Length) & PrgExtension & "_" & Me.Name & fiOldImportedPartProgramm.Extension

            ' Only a file that already exists is returned. If the target is absent, or FileType
            ' has any other value, the result is Nothing.
            Select Case FileType
                Case ENUM_FILETYPE.CAD
                    Dim fileCAD As New FileInfo(sNewFileNameCAD)
                    If fileCAD.Exists Then
                        Get_FilenameOfConvertedPartProgram = fileCAD
                    End If

                Case ENUM_FILETYPE.PRG
                    Dim newfile As New FileInfo(sNewFileName)
                    If newfile.Exists Then
                        Return newfile
                    End If

            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.ResourceManager.GetString("MessageHeader_Exception_Global", Me.Localize.CultureInfo), MessageBoxButton.OK, MessageBoxImage.Exclamation)

        End Try

    End Function

    Private _Command_DoubleClickConfiguration As RelayCommand
    <Browsable(False)>
    Public ReadOnly Property Command_DoubleClickListBoxItem As RelayCommand
        Get
            If _Command_DoubleClickConfiguration Is Nothing Then
                ' Created once on first access and then reused. It can always execute and forwards
                ' to the edit command of the parent collection reached through the workspace.
                Me._Command_DoubleClickConfiguration = New RelayCommand(Sub() VM_RenameConfigurations.Command_EditConfiguration_Sub(), Function() True)
            End If
            Return _Command_DoubleClickConfiguration
        End Get
    End Property

#Region "IDataErrorInfo Members"

    ''' <summary>
    ''' Provides an error message indicating what is wrong with this object.
    ''' </summary>
    ''' <returns>An error message indicating what is wrong with this object. The default is an empty string ("").</returns>
    Public ReadOnly Property [Error]() As String Implements IDataErrorInfo.Error
        Get
            ' The object-level error comes entirely from the business object.
            Return _RenameConfiguration.Error
        End Get
    End Property

    ''' <summary>
    ''' Gets the error message for the property with the given name.
    ''' </summary>
    ''' <param name="propertyName">The name of the property whose error message to get.</param>
    ''' <returns>The error message for the property. The default is an empty string ("").</returns>
    Default Public ReadOnly Property Item(propertyName As String) As String Implements IDataErrorInfo.Item
        Get
            Dim result As String = Nothing
            Dim s_Error As String
            'Is called, even when not set in Eingabeassistent, dont know why
            'Applying validation rules that do not depend on user input to my classes
            Select Case propertyName

                ' Name is the only property checked here for characters that are invalid in file
                ' names, because the name becomes part of the converted file name. When that check
                ' passes, the name is written into the business object and its own rule for Name
                ' decides the result.
                Case NameOf(Name)
                    s_Error = ValidateFilename(Me.Name)
                    If String.IsNullOrEmpty(s_Error) Then
                        'in this case name is dummy only the new convert rule id will be writen in setter of name
                        Me._RenameConfiguration.Name = Me.Name
                        result = Me._RenameConfiguration(propertyName)
                    Else
                        result = s_Error
                    End If

                Case Else
                    ' Every other property is validated by the business object alone.
                    result = Me._RenameConfiguration(propertyName)
            End Select

            Return result
        End Get
    End Property

    ''' <summary>
    ''' Validierung des benutzer- und systemabhängigen Dateinamens.
    ''' </summary>
    ''' <param name="sTest">Eine Zeichenkette mit der Angabe des zu validierenden Dateinamens.</param>
    ''' <returns>Fehlermeldung</returns>
    Private Function ValidateFilename(sTest As String) As String
        ' An empty result means valid. Nothing and the empty string both count as valid here.
        ValidateFilename = ""
        Try
            If Not sTest Is Nothing Then
                'System and hostdependent: '\ / : * ? < > | "
                Dim regexP As New Regex("[" & Regex.Escape(System.IO.Path.GetInvalidFileNameChars()) & "]")
                ' Any single invalid character anywhere in the name is enough to fail the check.
                If regexP.IsMatch(sTest) Then ValidateFilename = "invalide Zeichen"
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.ResourceManager.GetString("MessageHeader_Exception_Global", Me.Localize.CultureInfo), MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

    End Function
#End Region


#End Region
#Region "Interface_AvalonPane"
    <DebuggerBrowsable(DebuggerBrowsableState.Never)> Protected _IsSelected As Boolean
    <DebuggerBrowsable(DebuggerBrowsableState.Never)> Protected _IsActive As Boolean
    <DebuggerBrowsable(DebuggerBrowsableState.Never)> Protected _Title As String
    <DebuggerBrowsable(DebuggerBrowsableState.Never)> Protected _CanClose As Boolean
    <DebuggerBrowsable(DebuggerBrowsableState.Never)> Protected _IsVisible As Boolean

    ''' <summary>
    ''' PropertyID for Selectionbinding
    ''' </summary>
    Public Property ContentId As String Implements Interface_AvalonPane.ContentId
    Public Property IconSource As Windows.Media.ImageSource Implements Interface_AvalonPane.IconSource
    ''' <summary>
    ''' IsSelected, IsActive, Title, CanClose and IsVisible are the state the docking pane binds to,
    ''' and each raises its own change notification.
    ''' </summary>
    Public Property IsSelected As Boolean Implements Interface_AvalonPane.IsSelected
        Get
            Return _IsSelected
        End Get
        Set(value As Boolean)
            _IsSelected = value
            OnPropertyChanged(NameOf(IsSelected))
        End Set
    End Property
    Public Property IsActive() As Boolean Implements Interface_AvalonPane.IsActive
        Get
            Return Me._IsActive
        End Get
        Set(ByVal value As Boolean)
            Me._IsActive = value
            OnPropertyChanged(NameOf(IsActive))
        End Set
    End Property
    Public Property Title As String Implements Interface_AvalonPane.Title
        Get
            Return Me._Title
        End Get
        Set(ByVal value As String)
            Me._Title = value
            OnPropertyChanged(NameOf(Title))
        End Set
    End Property
    Public Property CanClose As Boolean Implements Interface_AvalonPane.CanClose
        Get
            Return Me._CanClose
        End Get
        Set(ByVal value As Boolean)
            Me._CanClose = value
            OnPropertyChanged(NameOf(CanClose))
        End Set
    End Property
    Public Property IsVisible As Boolean Implements Interface_AvalonPane.IsVisible
        Get
            Return Me._IsVisible
        End Get
        Set(ByVal value As Boolean)
            Me._IsVisible = value
            OnPropertyChanged(NameOf(IsVisible))
        End Set
    End Property


#End Region



End Class
End Namespace
