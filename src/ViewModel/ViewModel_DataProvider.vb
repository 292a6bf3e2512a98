' Builds the WPF view models for the application from business-layer data and fixed defaults,
' through shared factory methods. Get_ViewModel_Workspace is the composite entry point: it creates
' a new workspace and fills it in a fixed order, with rename configurations first, then settings,
' file system, differences, equally-named IDs and available ID rules. Every factory except
' Get_ViewModel_WorkspaceSettings catches its own exceptions, shows them in a message box and
' returns either Nothing or what was built so far. Several constructors are given the shared
' ViewModel_WorkSpace.Workspace rather than the workspace currently being assembled.
Imports System.Windows

Namespace ViewModel
''' <summary>
''' The instance constructor does nothing, and every public method is Shared, so callers use the
''' class without creating an instance.
''' </summary>
Public Class ViewModel_DataProvider


#Region "Constructors"

        Public Sub New()

        End Sub

#End Region ' Constructors

#Region "Public Methods "
        ''' <summary>
        ''' Wraps each business rule in a view model tied to the shared Workspace. It then labels
        ''' the first rule with the localized file-system header and the second with the workspace
        ''' header. On an exception, the collection is returned with whatever had been added before
        ''' the failure.
        ''' </summary>
        Public Shared Function Get_ViewModel_IDConvertRules() As ViewModel_ConvertRuleIDs
            Dim VM_Rules As New ViewModel_ConvertRuleIDs(ViewModel_WorkSpace.Workspace)

            Try
                For Each M_Rule As BussinessData.Class_ConvertRuleID In BussinessData.DataProvider.Get_IDConvertRules()
                    VM_Rules.Add(New ViewModel_ConvertRuleID(M_Rule, ViewModel_WorkSpace.Workspace))
                Next

                ' The Count checks keep Item(0) and Item(1) from throwing. With a single rule, for
                ' example, only item 0 receives a Location.
                If VM_Rules.Count > 0 Then
                    VM_Rules.Item(0).Location = ViewModel_WorkSpace.Workspace.Localize.Header.Dateisystem
                End If

                If VM_Rules.Count > 1 Then
                    VM_Rules.Item(1).Location = ViewModel_WorkSpace.Workspace.Localize.Header.Arbeitsbereich
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error",
                                MessageBoxButton.OK,
                                MessageBoxImage.Exclamation)
            End Try

            Return VM_Rules
        End Function
        ''' <summary>
        ''' Uses only the first business rule. An empty rule list makes the (0) index throw, which
        ''' shows the message and returns Nothing through Exit Function.
        ''' </summary>
        Public Shared Function Get_ViewModel_IDConvertRule() As ViewModel_ConvertRuleID
            Dim VM_Rule As ViewModel_ConvertRuleID = Nothing
            Try
                VM_Rule = New ViewModel_ConvertRuleID(BussinessData.DataProvider.Get_IDConvertRules()(0), ViewModel_WorkSpace.Workspace)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error",
                                MessageBoxButton.OK,
                                MessageBoxImage.Exclamation)
                Exit Function
            End Try

            Return VM_Rule
        End Function

        ''' <summary>
        ''' Each call rebuilds the whole configuration collection and keeps only element 0. An empty
        ''' collection throws on indexing, so the result is then Nothing.
        ''' </summary>
        Public Shared Function Get_ViewModel_RenameConfiguration() As ViewModel_RenameConfiguration
            Dim VM_RenameConfiguration As ViewModel_RenameConfiguration = Nothing

            Try
                VM_RenameConfiguration = ViewModel_DataProvider.Get_ViewModel_RenameConfigurations()(0)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error",
                                MessageBoxButton.OK,
                                MessageBoxImage.Exclamation)
                Exit Function
            End Try

            Return VM_RenameConfiguration

        End Function

        ''' <summary>
        ''' Each call creates its own new ViewModel_WorkSpace for the collection, separate from both
        ''' the shared Workspace and the one assembled in Get_ViewModel_Workspace.
        ''' </summary>
        Public Shared Function Get_ViewModel_RenameConfigurations() As ViewModel_RenameConfigurations
            Dim VM_RenameConfigurations As ViewModel_RenameConfigurations = Nothing

            Try
                Dim VM_WorkSpace As New ViewModel_WorkSpace
                VM_RenameConfigurations = New ViewModel_RenameConfigurations(BussinessData.DataProvider.Get_Konfigurations, VM_WorkSpace)

                If VM_RenameConfigurations.Count > 0 Then
                    ' SelectedIndex must be set first because SelectedItem is read back through
                    ' it, which keeps the two properties pointing at the same element.
                    VM_RenameConfigurations.SelectedIndex = 0

                    VM_RenameConfigurations.SelectedItem = VM_RenameConfigurations.Item(VM_RenameConfigurations.SelectedIndex)
                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error",
                                MessageBoxButton.OK,
                                MessageBoxImage.Exclamation)
                Exit Function
            End Try

            Return VM_RenameConfigurations
        End Function

        ''' <summary>
        ''' If any step throws, the workspace is still returned. Properties after the failing step
        ''' stay unassigned.
        ''' </summary>
        Public Shared Function Get_ViewModel_Workspace() As ViewModel_WorkSpace
            Dim VM_WorkSpace As ViewModel_WorkSpace = Nothing

            Try
                VM_WorkSpace = New ViewModel_WorkSpace

                With VM_WorkSpace
                    'RenameConfigurations Must be first! Else the Color isn't adjusted to the WindowColor
                    .VM_RenameConfigurations = Get_ViewModel_RenameConfigurations()
                    ' The Count guard avoids indexing an empty collection when no configurations
                    ' were loaded.
                    If .VM_RenameConfigurations.Count > 0 Then
                        .VM_RenameConfigurations.SelectedItem = .VM_RenameConfigurations.Item(0)
                    End If
                    ' The workspace under construction is passed ByRef. The settings method does
                    ' not reassign it, so the same instance stays in VM_WorkSpace.
                    .VM_WorkspaceSettings = Get_ViewModel_WorkspaceSettings(VM_WorkSpace)

                    .VM_FileSystem = New ViewModel_FileSystem(VM_WorkSpace)

                    'INIT File System
                    VM_WorkSpace.Initialize_VM_Filesystem()

                    ' The differences view model is given the workspace after the file system has
                    ' been initialized on it.
                    .VM_Differenzen = New ViewModel_Differenzen(VM_WorkSpace)

                    'To Sort the different filesystems
                    .VM_Differenzen.VM_CompareTwoConvertRules = Get_ViewModel_CompareTwoConvertRules()

                    .VM_EquallyNamedConvertID = New ViewModel_EquallyNamedConvertID(VM_WorkSpace)

                    ' Each call to Get_ViewModel_CompareTwoConvertRules builds a new object, so
                    ' this assignment replaces the instance set a few lines above.
                    .VM_Differenzen.VM_CompareTwoConvertRules = Get_ViewModel_CompareTwoConvertRules()
                    .VM_AvailableIDConvertRules = Get_ViewModel_IDConvertRules()

                End With

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error",
                                MessageBoxButton.OK,
                                MessageBoxImage.Exclamation)
            End Try


            Return VM_WorkSpace
        End Function


        ''' <summary>
        ''' Builds two rule models with identical literal values: the same name, search pattern,
        ''' target command, rename type, append string, two test IDs and one letter pair. The
        ''' comparison therefore starts with both sides equal.
        ''' </summary>
        Public Shared Function Get_ViewModel_CompareTwoConvertRules() As ViewModel_CompareTwoConvertRules
            Dim VM_CompareTwoConvertRules As ViewModel_CompareTwoConvertRules = Nothing

            Try
                Dim M_LeftRule As New BussinessData.Class_ConvertRuleID
                With M_LeftRule
                    .Name = "Default Rule"
                    .SearchPattern = "d2k3l4"
                    .TargetCommand = BussinessData.ENUM_TARGET_PCDCOMMAND.Dimension
                    .RenameType = BussinessData.ENUM_RENAME_TYPE.Replace
                    .AppendString = "oBx"
                    ' The pair swaps R and L at index 2 in both directions. Each rule builds its
                    ' own pair object, so the two sides do not share list entries.
                    Dim LetterPair1 As New BussinessData.Class_ExchangeLetterPair
                    With LetterPair1
                        .Index = 2
                        .FirstLetter = "R"c
                        .SecondLetter = "L"c
                        .ReplaceDirection = BussinessData.ENUM_REPLACE_DIRECTION.TwoWays
                    End With
                    .TestIDs.Add(New BussinessData.Class_TestID("1.Bowl"))
                    .TestIDs.Add(New BussinessData.Class_TestID("2.Stem"))
                    .LetterPairs.Add(LetterPair1)
                End With
                Dim M_RightRule As New BussinessData.Class_ConvertRuleID
                With M_RightRule
                    .Name = "Default Rule"
                    .SearchPattern = "d2k3l4"
                    .TargetCommand = BussinessData.ENUM_TARGET_PCDCOMMAND.Dimension
                    .RenameType = BussinessData.ENUM_RENAME_TYPE.Replace
                    .AppendString = "oBx"
                    Dim LetterPair1 As New BussinessData.Class_ExchangeLetterPair
                    With LetterPair1
                        .Index = 2
                        .FirstLetter = "R"c
                        .SecondLetter = "L"c
                        .ReplaceDirection = BussinessData.ENUM_REPLACE_DIRECTION.TwoWays
                    End With
                    .TestIDs.Add(New BussinessData.Class_TestID("1.Bowl"))
                    .TestIDs.Add(New BussinessData.Class_TestID("2.Stem"))
                    .LetterPairs.Add(LetterPair1)
                End With

                ' The comparison is attached to the shared Workspace, not to a workspace passed in
                ' by the caller.
                VM_CompareTwoConvertRules = New ViewModel_CompareTwoConvertRules(M_LeftRule, M_RightRule, ViewModel_WorkSpace.Workspace)

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error",
                                MessageBoxButton.OK,
                                MessageBoxImage.Exclamation)
                Exit Function
            End Try

            Return VM_CompareTwoConvertRules

        End Function

        ''' <summary>
        ''' The settings model and its view model are created outside the Try, so a failure in
        ''' either constructor propagates to the caller. Only the assignments of the default name,
        ''' library name and the two rename flags are caught.
        ''' </summary>
        Public Shared Function Get_ViewModel_WorkspaceSettings(ByRef _ViewModel_WorkSpace As ViewModel_WorkSpace) As ViewModel_WorkspaceSettings
            Dim VM_WorkspaceSettings As ViewModel_WorkspaceSettings
            Dim M_WorkspaceSettings As BussinessData.Class_WorkspaceSettings

            M_WorkspaceSettings = New BussinessData.Class_WorkspaceSettings()

            VM_WorkspaceSettings = New ViewModel_WorkspaceSettings(M_WorkspaceSettings, _ViewModel_WorkSpace)

            Try
                With VM_WorkspaceSettings
                    .Name = "Default Workspace"
                    .ConfigLibraryName = "Default"
                    .RenameProbeFiles = True
                    .RenameTipCommands = True
                End With

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error",
                                MessageBoxButton.OK,
                                MessageBoxImage.Exclamation)
            End Try


            ' Returned even when an assignment failed, with any remaining defaults left as the
            ' constructor set them.
            Return VM_WorkspaceSettings
        End Function


#End Region ' Public Methods



End Class
End Namespace
