Imports System.Windows

Namespace ViewModel
Public Class ViewModel_FileSystem
    Inherits ViewModel_Base


#Region "Properties"
    Public Property VM_Workspace As ViewModel_WorkSpace

    Public Sub New(ByVal VM_TheWorkspace As ViewModel_WorkSpace)
        VM_Workspace = VM_TheWorkspace
    End Sub

    Public ReadOnly Property Localize As Localize
        Get
            Return VM_Workspace.Localize
        End Get
    End Property

    ''' <summary>
    ''' Defines the foldername for the Workspace element - for multiuser support
    '''</summary>
    Public Property Folder_Workspace As String

    ''' <summary>
    ''' Defines the  DefaultWorkspace 
    '''</summary>
    Public Property Default_Workspace As String


#Region "FileSystem"

    Public Property DI_ApplicationData As IO.DirectoryInfo

    ''' <summary>
    ''' ~\PCDRenameTool
    ''' </summary>
    Public Property DI_FileSystem As IO.DirectoryInfo

    ''' <summary>
    ''' ~\PCDRenameTool\WorkSpace
    ''' </summary>
    Public Property DI_WorkSpace As IO.DirectoryInfo


    ''' <summary>
    ''' ~\PCDRenameTool\WorkSpace\WorkSpace_Default.xml
    ''' </summary>
    Public Property FI_DefaultWorkSpace As IO.FileInfo


#Region "FileSystem - Configurations"
    ''' <summary>
    ''' ~\PCDRenameTool\Configurations
    ''' </summary>
    Public Property DI_Configurations As IO.DirectoryInfo

    ''' <summary>
    ''' ~\PCDRenameTool\Configurations\Configuration_Default.xml
    ''' </summary>
    Public Property FI_DefaultConfigurations As IO.FileInfo
#End Region

#Region "FileSystem - Rules"
    ''' <summary>
    ''' ~\PCDRenameTool\Rules
    ''' </summary>
    Public Property DI_Rules As IO.DirectoryInfo
#End Region

#End Region

#End Region

#Region "Methodes - FileSystem-Functions"

#Region "Configuration"

    ''' <summary>
    ''' Removes a configuration from the filesystem   
    ''' </summary>
    Public Function RemoveConfigurationFromFileSystem(RenameConfigView As ViewModel_RenameConfiguration) As Boolean
        Dim retValue As Boolean = False
        Try

            retValue = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, Localize.Header.UnbekannterFehler, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
        Return retValue
    End Function


    ''' <summary>
    ''' Lists the saved configurations in DI_Configurations whose Name is not yet in the given
    ''' active set. Each one is wrapped together with the file it came from.
    ''' </summary>
    Public Function Get_AvailableRenameConfigurationsForAssignment(VM_ActiveRenameConfigurations As ViewModel_RenameConfigurations) As ViewModel_RenameConfigurations

        Dim retValue = New ViewModel_RenameConfigurations(VM_Workspace)

        Dim file As IO.FileInfo

        Dim Configuration As BussinessData.Class_Konfiguration
        Dim VM_RenameConfiguration As ViewModel_RenameConfiguration


        Try
            For Each file In DI_Configurations.GetFiles(PCDrenameConstants.Pattern_XML_File)

                ' Entries whose file does not exist are skipped rather than deserialized.
                If Not file.Exists Then
                    'skipping this to next iteration
                    Continue For
                End If

                ' A result of Nothing means the file gave no configuration, so it is left out
                ' instead of failing the whole list.
                Configuration = BussinessData.Class_Konfiguration.XmlDeserialize(file.FullName)

                If Configuration Is Nothing Then
                    'skipping this to next iteration
                    Continue For
                End If

                'skip if Configuration is already in ActiveConfig
                If Not VM_ActiveRenameConfigurations.Find_ByID(Configuration.Name) Is Nothing Then
                    'skipping this to next iteration
                    Continue For
                End If

                ' The active set is matched by Configuration.Name, so the name acts as the ID
                ' here.
                VM_RenameConfiguration = New ViewModel_RenameConfiguration(Configuration, Me.VM_Workspace, file)



                'Add to ViewConnections
                retValue.Add(VM_RenameConfiguration)
            Next
        Catch ex As Exception
            ' An exception ends the scan, but the configurations collected before it are still
            ' returned.
            MessageBox.Show(ex.Message, Localize.Header.UnbekannterFehler, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
        Return retValue
    End Function

    ''' <summary>
    ''' Gets the Next available Standard Name in Filesystem
    ''' </summary>
    Public Function Get_NextAvailableStandardNameForConfiguration(ByVal sConfigName As String) As String
        Dim retName = sConfigName

        Try
            Dim sName = sConfigName


            ' retName keeps the base name until a free one is found, so every candidate is built
            ' from the base and not stacked onto the last try. The tries are the base, then base &
            ' affix & 1 & subfix, and so on. If none of the 1000 tries is free, the base name
            ' comes back unchanged.
            For i = 1 To 1000
                'if filename already exists - in the current workspac an configuration
                If (VM_Workspace.VM_RenameConfigurations.Find_ByID(sName) Is Nothing) Then

                    'Important - check if this is also available in filesystem - freigabesystem
                    Dim sPathName As String = DI_Configurations.FullName & sName & PCDrenameConstants.FileExtension_XML


                    If Not New IO.FileInfo(sPathName).Exists Then
                        retName = sName
                        Exit For
                    End If
                End If

                sName = retName & PCDrenameConstants.standardizedNumberAffix & i & PCDrenameConstants.standardizedNumberSubfix
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, Localize.Header.FehlerBeimSuchenDesNamens, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return retName

    End Function

#End Region


#Region "IDConvertRules"
    ''' <summary>
    ''' Gets the Next available Standard Name in Filesystem
    ''' </summary>
    Public Function Get_NextAvailableStandardNameForIDRule() As String

        ' This default is returned when no free name is found or an exception occurs.
        Dim retName As String = VM_Workspace.Localize.Header.NeueIDKonvertierungsRegel         'Vorbelegen mit Standardnamen

        Try
            Dim sName As String = VM_Workspace.Localize.Header.NeueIDKonvertierungsRegel           'hier wird jeweils durchgezählt
            'This is workaround and not high performance

            Dim workspaceConvertIDRules = New ViewModel_ConvertRuleIDs(VM_Workspace)

            'add all names to an new collectioin
            'So I can search for an unused name
            For Each renameConfiguration As ViewModel_RenameConfiguration In VM_Workspace.VM_RenameConfigurations
                For Each convertRule As ViewModel_ConvertRuleID In renameConfiguration.VM_ConvertIDRules
                    workspaceConvertIDRules.Add(convertRule)
                Next
            Next

            ' Each pass checks sName against the workspace rules first, then against the rule
            ' files. A hit in either place sets the next candidate for the following pass.
            For i As Integer = 1 To 1000
                Dim bFoundInWorkspace As Boolean
                bFoundInWorkspace = False

                For Each convertRule As ViewModel_ConvertRuleID In workspaceConvertIDRules
                    If String.Equals(convertRule.Name, sName) Then
                        sName = retName & PCDrenameConstants.standardizedNumberAffix & (i + 1) & PCDrenameConstants.standardizedNumberSubfix
                        bFoundInWorkspace = True
                        Exit For
                    End If
                Next

                If Not bFoundInWorkspace Then
                    'Important - check if this is also available in filesystem - freigabesystem
                    Dim sPathName As String = DI_Rules.FullName & sName & PCDrenameConstants.FileExtension_XML

                    If Not New IO.FileInfo(sPathName).Exists Then
                        retName = sName
                        Exit For
                    Else
                        sName = retName & PCDrenameConstants.standardizedNumberAffix & i & PCDrenameConstants.standardizedNumberSubfix
                    End If

                End If
            Next


        Catch ex As Exception
            MessageBox.Show(ex.Message, Localize.Header.FehlerbeimSuchenDesNamens, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return retName
    End Function
#End Region

#End Region


End Class
End Namespace
