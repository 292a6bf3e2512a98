' Mirrors a part program through the PCDLRN automation application held by the workspace view
' model, from a WPF window bound to that workspace. The mirror button saves the chosen axes and
' switches to My.Settings and checks that the source program is closed. It then either overwrites
' the source or asks for a target path, and hands off to the shared MirrorThePPFromAutomation.
' That routine reads the reference and CAD switches back from My.Settings, so they must be written
' before it is called. When the CAD switch is on, an existing "_temp.prg" beside the source is
' parked as ".bak" during the mirror and restored afterward.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports PCDLRN
Imports PCDMIS_RenameTool.ViewModel

Public Class Window_Mirror
    Inherits Window

    Dim m_PCD As PCDLRN.Application
    Dim m_MirrorPPFI As FileInfo
    Dim i_MirrorSettings As ViewModel.ViewModel_MirrorSettings
    Property VM_WorkSpace As ViewModel_WorkSpace
    Property OriginalMirrorSettings As BussinessData.Class_MirrorRule
    Public Sub New(ByRef _ViewModel_WorkSpace As ViewModel_WorkSpace)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Try
            VM_WorkSpace = _ViewModel_WorkSpace
            DataContext = VM_WorkSpace
            ' Registers this window on the workspace so view model code can reach it.
            VM_WorkSpace.Window_Mirror = Me
            ' Keeps a separate copy of the default rule as the original before the user edits
            ' anything in this window.
            VM_WorkSpace.VM_DefaultMirrorSettings.OriginalMirrorRule = VM_WorkSpace.VM_DefaultMirrorSettings.DefaultMirrorRule.DeepCopy
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Exception", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub

    Private Sub Button_MirrorPP_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' The live workspace values behind the two fields.
            i_MirrorSettings = VM_WorkSpace.VM_DefaultMirrorSettings
            ' Taken fresh on each click, so the PCD instance current at click time is used.
            m_PCD = VM_WorkSpace.VM_PCD.PCD
            'Remember the mirror options
            With i_MirrorSettings
                ' Enum values are stored as integers because the settings hold them as Integer.
                My.Settings.PartMirrorAxis = CInt(.PartMirrorAxis)
                My.Settings.ReportMirrorOptions = CInt(.ReportMirrorOptions)
                My.Settings.MachineMirrorAxis = CInt(.MachineMirrorAxis)
                ' The switches and reference shown in this window are the ones read below.
                My.Settings.cbx_UseReferencePP = .IsUseReferencePart
                My.Settings.cbx_DontMirrorCAD = .IsDontMirrorCAD
                My.Settings.LastUserSelectedReferencePP = .ReferencePartName
            End With
            ' MirrorThePPFromAutomation reads the reference and CAD switches from My.Settings
            ' rather than its parameters, so these assignments must come first; Save also keeps
            ' them for the next session.
            My.Settings.Save()

            Dim OpenPartPrograms As PartPrograms = m_PCD.PartPrograms
            ' A non-Nothing item means PC-DMIS currently has this program open, and mirroring is
            ' refused.
            If OpenPartPrograms.Item(My.Settings.LastUserSelectedPP) IsNot Nothing Then
                Throw New Exception("Please close this part program before mirroring it: " & My.Settings.LastUserSelectedPP)
            End If

            If My.Settings.cbx_UseReferencePP Then
                MessageBox.Show(My.Settings.LastUserSelectedReferencePP)
                ' An empty reference is rejected only when the reference switch is on; whether the
                ' file exists is checked later in MirrorThePPFromAutomation.
                If My.Settings.LastUserSelectedReferencePP = String.Empty Then
                    Throw New Exception("Please select a reference part program.")
                End If
            End If

            Dim ProgramDirInfo As New DirectoryInfo(My.Settings.LastUserSelectedPP)
            ' Strips the extension and inserts "_Mirror", e.g. C:\Parts\Bracket.prg becomes
            ' C:\Parts\Bracket_Mirror.prg; with no extension the suffix is simply appended.
            Dim MirrorProgramPathName As String = ProgramDirInfo.FullName.Substring(0, ProgramDirInfo.FullName.Length - ProgramDirInfo.Extension.Length) & "_Mirror" & ProgramDirInfo.Extension

            If My.Settings.cbx_OverWritePP Then
                ' In overwrite mode the source and target are the same path and no dialog is
                ' shown.
                MirrorThePPFromAutomation(My.Settings.LastUserSelectedPP, My.Settings.LastUserSelectedPP, My.Settings.LastUserSelectedReferencePP, i_MirrorSettings.PartMirrorAxis, i_MirrorSettings.ReportMirrorOptions, i_MirrorSettings.MachineMirrorAxis, m_PCD)
            Else
                'Let the user choose where to save the mirrored part program
                With New CommonSaveFileDialog
                    .Filters.Add(New CommonFileDialogFilter("PC-DMIS Program File", "*.prg"))
                    .EnsurePathExists = True
                    .EnsureFileExists = False
                    .InitialDirectory = My.Settings.LastUserSelectedPPDirectory
                    ' The suggested name is the full "_Mirror" path built above.
                    .DefaultFileName = MirrorProgramPathName
                    ' If the dialog is cancelled, nothing is mirrored and no message is shown.
                    If .ShowDialog = CommonFileDialogResult.Ok Then
                        ' The chosen target must also be closed in PC-DMIS, since it is about to
                        ' be written.
                        If OpenPartPrograms.Item(.FileName) IsNot Nothing Then
                            Throw New Exception("Please close this part program before mirroring it: " & .FileName)
                        End If
                        MirrorThePPFromAutomation(My.Settings.LastUserSelectedPP, .FileName, My.Settings.LastUserSelectedReferencePP, i_MirrorSettings.PartMirrorAxis, i_MirrorSettings.ReportMirrorOptions, i_MirrorSettings.MachineMirrorAxis, m_PCD)
                    End If
                End With
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub

    Private Sub Button_SelectReferencePartProgram_Click(sender As Object, e As RoutedEventArgs)
        Try
            If My.Settings.LastUserSelectedReferencePPDirectory = "" Then
                ' Falls back to My Documents when no reference directory has been remembered yet.
                My.Settings.LastUserSelectedReferencePPDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            End If
            Dim dirInfo As New System.IO.DirectoryInfo(My.Settings.LastUserSelectedReferencePPDirectory)
            If dirInfo Is Nothing Then
                My.Settings.LastUserSelectedReferencePPDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            End If
            'Select Reference Program
            Dim openfile As New CommonOpenFileDialog
            With openfile
                .Filters.Add(New CommonFileDialogFilter("PC-DMIS Program File", "*.prg"))
                .EnsurePathExists = True
                .EnsureFileExists = True
                .InitialDirectory = My.Settings.LastUserSelectedReferencePPDirectory
                If .ShowDialog = CommonFileDialogResult.Ok Then
                    ' Remembers the file and its folder so the next dialog opens in that folder;
                    ' the mirror button reads LastUserSelectedReferencePP.
                    My.Settings.LastUserSelectedReferencePP = .FileName
                    Dim fi As New FileInfo(.FileName)
                    My.Settings.LastUserSelectedReferencePPDirectory = fi.DirectoryName
                    My.Settings.Save()
                End If
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Select Reference PP", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Shared, so it takes every path, axis and the PCD instance as arguments; only the two
    ''' switches and the overwrite flag come from My.Settings.
    ''' </summary>
    Public Shared Sub MirrorThePPFromAutomation(ByVal PartProgramPathName As String, ByVal TargetProgramPathName As String, ByVal ReferenceProgramPathName As String,
                                                   ByVal PartMirrorAxis As [PCDLRN].PAXISTYPE, ByVal ReportMirrorOptions As [PCDLRN].RPT_MIRROR_OPT,
                                                       ByVal MachineMirrorAxis As PCDLRN.PAXISTYPE, PCD As PCDLRN.Application)
        'This sub will mirror the given part program
        Try
            Dim ProgramFileInfo As FileInfo = Nothing
            Dim TempFileInfo As FileInfo = Nothing
            Dim BackupPathName As String = String.Empty
            Dim TempPathName As String = String.Empty

            If My.Settings.cbx_UseReferencePP Then
                'reference program is selected. Mirror by using both Part Program and reference program
                Dim ReferenceFileInfo As New FileInfo(ReferenceProgramPathName)
                If ReferenceFileInfo Is Nothing Then Throw New Exception("Cannot find the file, " & ReferenceProgramPathName)
                If Not ReferenceFileInfo.Exists Then Throw New Exception("This file does not exist, " & ReferenceProgramPathName)
            Else
                ' With the reference switch off, any passed reference path is discarded and an
                ' empty string goes to PartProgramMirror.
                ReferenceProgramPathName = ""
            End If

            ProgramFileInfo = New FileInfo(PartProgramPathName)
            If ProgramFileInfo Is Nothing Then Throw New Exception("Cannot find the file, " & PartProgramPathName)
            If Not ProgramFileInfo.Exists Then Throw New Exception("This file does not exist, " & PartProgramPathName)

            If My.Settings.cbx_DontMirrorCAD Then
                'Move an existing temporary program out of the way
                TempPathName = ProgramFileInfo.FullName.Substring(0, ProgramFileInfo.FullName.Length - ProgramFileInfo.Extension.Length) & "_temp.prg"
                TempFileInfo = New FileInfo(TempPathName)
                If TempFileInfo IsNot Nothing AndAlso TempFileInfo.Exists Then
                    BackupPathName = TempPathName & ".bak"
                    Dim BackupFileInfo As New FileInfo(BackupPathName)
                    ' An old backup is deleted first because FileInfo.MoveTo will not replace an
                    ' existing file.
                    If BackupFileInfo IsNot Nothing AndAlso BackupFileInfo.Exists Then BackupFileInfo.Delete()
                    TempFileInfo.MoveTo(BackupPathName)
                End If
            End If

            ' An exception here skips the restore below, leaving the temp program under its .bak
            ' name.
            PCD.PartProgramMirror(PartProgramPathName, TargetProgramPathName, ReferenceProgramPathName, PartMirrorAxis, ReportMirrorOptions, MachineMirrorAxis)

            If My.Settings.cbx_DontMirrorCAD Then
                ' BackupPathName is set only when a temp file was moved aside earlier.
                If BackupPathName IsNot String.Empty Then
                    'Restore the temporary program
                    Dim BackupFile As New FileInfo(BackupPathName)
                    If BackupFile Is Nothing Then Throw New Exception("Cannot find the backup file, " & BackupPathName)
                    If Not BackupFile.Exists Then Throw New Exception("The backup file does not exist, " & BackupPathName)
                    If Not My.Settings.cbx_OverWritePP Then
                        ' Drops the last four characters, taken to be ".prg", e.g.
                        ' D:\Out\Bracket_Mirror.prg gives D:\Out\Bracket_Mirror_temp.prg, and
                        ' copies the backup there, replacing any file.
                        Dim TempTargetPathName As String = TargetProgramPathName.Substring(0, TargetProgramPathName.Length - 4) & "_temp.prg"
                        BackupFile.CopyTo(TempTargetPathName, True)
                    End If
                    If TempPathName IsNot String.Empty Then
                        TempFileInfo = New FileInfo(TempPathName)
                        ' Whatever now sits at the source temp path is deleted so the backup can
                        ' be moved back under its original name.
                        If TempFileInfo IsNot Nothing AndAlso TempFileInfo.Exists Then TempFileInfo.Delete()
                        BackupFile.MoveTo(TempPathName)
                    End If
                End If
            End If

            If MessageBox.Show("The part program has been mirrored. Do you want to open it now?", "Mirror Part Program", MessageBoxButton.YesNo, MessageBoxImage.Asterisk) = MessageBoxResult.Yes Then
                ' Opens the mirrored program in PC-DMIS only if the user answers Yes.
                PCD.PartPrograms.Open(TargetProgramPathName, "")
            End If

        Catch ex As Exception
            ' Errors are shown here and not rethrown, so the calling button handler never sees a
            ' failure.
            MessageBox.Show(ex.Message, "Exception", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub
End Class
