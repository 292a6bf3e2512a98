' View model for the settings dialog that edits one Class_MirrorRule, and runner of the PC-DMIS
' part-program mirror. Most properties read from and write into DefaultMirrorRule, then raise
' PropertyChanged so bindings refresh. The rule object is therefore the shared state: any edit
' made through the dialog is already in the rule before OK or Cancel is pressed.
' MirrorThePPFromAutomation reads IsUseReferencePart, IsDontMirrorCAD and IsMirrorOnlyPartProgram
' from that rule while it mirrors a program through the PCDLRN.Application that is passed in. The
' Cancel, OK and reference-program commands act on the owning ViewModel_WorkSpace and its
' Window_Mirror.
Imports System.ComponentModel
Imports GalaSoft.MvvmLight

Imports System.Windows

Imports PCDMIS_RenameTool.BussinessData
Imports GalaSoft.MvvmLight.Messaging
Imports Microsoft.WindowsAPICodePack.Dialogs


Namespace ViewModel
    <Serializable()>
    Partial Public Class ViewModel_MirrorSettings
        Implements INotifyPropertyChanged

#Region "Constructor"
        ''' <summary>
        ''' Creates a fresh, empty rule with no workspace attached, so Localize returns Nothing for
        ''' an instance built this way.
        ''' </summary>
        Public Sub New()
            Try
                Me.DefaultMirrorRule = New Class_MirrorRule

            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Localize.Text.TextBox_MessageBox_Attention, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        'Constructor von Automation bzw. ribbon aufruf!
        Public Sub New(ByRef _MirrorRule As Class_MirrorRule, ByRef _ViewModel_WorkSpace As ViewModel_WorkSpace)
            Dim FI As System.IO.FileInfo
            Try
                ' Assigns the backing field, so no DefaultMirrorRule change event is raised here;
                ' the caller's rule object itself is edited from now on, not a copy.
                Me._DefaultMirrorRule = _MirrorRule
                Me.VM_WorkSpace = _ViewModel_WorkSpace
                'setzen von PropertyBg.
                Me.PartMirrorAxis = Me.DefaultMirrorRule.PartMirrorAxis

                ' Writing each value back through its own setter leaves the rule unchanged but
                ' raises PropertyChanged for the axis and report bindings.
                Me.ReportMirrorOptions = Me.DefaultMirrorRule.ReportMirrorOptions

                Me.MachineMirrorAxis = Me.DefaultMirrorRule.MachineMirrorAxis

                'referenceProgramm Action
                If String.IsNullOrEmpty(Me.DefaultMirrorRule.ReferencePartName) = False Then
                    ' A stored reference path that no longer exists on disk turns reference use
                    ' off in the rule, so a later mirror does not fail on a missing file.
                    FI = New System.IO.FileInfo(Me.DefaultMirrorRule.ReferencePartName)

                    'wenn datei nicht existiert!
                    If FI.Exists = False Then
                        Me.IsUseReferencePart = False
                    Else
                        ' Only an existing file is exposed as FileInfoReferencePartName.
                        Me.FileInfoReferencePartName = FI
                    End If
                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Localize.Text.TextBox_MessageBox_Attention, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try

        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Must be set before Localize, the commands or any error message box are used, since all
        ''' of them go through it.
        ''' </summary>
        Public Property VM_WorkSpace As ViewModel_WorkSpace

        Public ReadOnly Property Localize As Localize
            Get
                ' Returns Nothing without a workspace, so callers that dereference Localize.Text
                ' need one attached.
                If Me.VM_WorkSpace IsNot Nothing Then
                    Return Me.VM_WorkSpace.Localize
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' When true, MirrorThePPFromAutomation still keeps the old ".Mirr.txt" file as a backup,
        ''' but it skips copying that backup next to the target program.
        ''' </summary>
        Public Property IsMirrorOnlyPartProgram As Boolean
            Get
                Return Me.DefaultMirrorRule.IsMirrorOnlyPartProgram
            End Get
            Set(ByVal value As Boolean)
                Me.DefaultMirrorRule.IsMirrorOnlyPartProgram = value
                Me.OnPropertyChanged("IsMirrorOnlyPartProgram")
            End Set
        End Property

        Public Property IsDontMirrorCAD As Boolean
            Get
                Return Me.DefaultMirrorRule.IsDontMirrorCAD
            End Get
            Set(ByVal value As Boolean)
                Me.DefaultMirrorRule.IsDontMirrorCAD = value
                Me.OnPropertyChanged("IsDontMirrorCAD")
            End Set
        End Property

        ''' <summary>
        ''' Checked by MirrorThePPFromAutomation to decide whether the reference program path is
        ''' validated or blanked.
        ''' </summary>
        Public Property IsUseReferencePart As Boolean
            Get
                Return Me.DefaultMirrorRule.IsUseReferencePart
            End Get
            Set(ByVal value As Boolean)
                Me.DefaultMirrorRule.IsUseReferencePart = value
                Me.OnPropertyChanged("IsUseReferencePart")
            End Set
        End Property

        'String ReferencePartName
        Public Property ReferencePartName As String
            Get
                Return Me.DefaultMirrorRule.ReferencePartName
            End Get
            Set(ByVal value As String)
                ' The path string is stored in the rule even when the file does not exist.
                Me.DefaultMirrorRule.ReferencePartName = value

                If String.IsNullOrEmpty(value) = False Then
                    Dim FI As System.IO.FileInfo = New System.IO.FileInfo(value)

                    ' An empty or missing path leaves the previous FileInfoReferencePartName
                    ' unchanged.
                    If FI.Exists = True Then
                        Me.FileInfoReferencePartName = FI
                    End If
                End If

                Me.OnPropertyChanged("ReferencePartName")
            End Set
        End Property

        <Browsable(False)>
        Protected _FileInfoReferencePartName As System.IO.FileInfo
        ''' <summary>
        ''' Holds the file found for the reference path; set by the constructor and by the
        ''' ReferencePartName setter.
        ''' </summary>
        Public Property FileInfoReferencePartName As System.IO.FileInfo
            Get
                Return Me._FileInfoReferencePartName
            End Get
            Set(value As System.IO.FileInfo)
                Me._FileInfoReferencePartName = value

                OnPropertyChanged("FileInfoReferencePartName")
            End Set
        End Property


        'Class_MirrorRule DefaultMirrorRule
        Protected _DefaultMirrorRule As Class_MirrorRule
        ''' <summary>
        ''' Every forwarding property below reads this object, so replacing it through the setter
        ''' redirects them all, but only DefaultMirrorRule itself is announced as changed.
        ''' </summary>
        Public Property DefaultMirrorRule As Class_MirrorRule
            Get
                Return Me._DefaultMirrorRule
            End Get
            Set(ByVal value As Class_MirrorRule)
                Me._DefaultMirrorRule = value

                Me.OnPropertyChanged("DefaultMirrorRule")
            End Set
        End Property


        Private _OriginalMirrorRule As Class_MirrorRule
        ''' <summary>
        ''' The rule that Cancel restores; it raises no change event and is not set anywhere in this
        ''' class, so it has to be assigned before Cancel runs.
        ''' </summary>
        Public Property OriginalMirrorRule As Class_MirrorRule
            Get
                Return _OriginalMirrorRule
            End Get
            Set(value As Class_MirrorRule)
                _OriginalMirrorRule = value
            End Set
        End Property

        'PCDLRN.PAXISTYPE PartMirrorAxis
        Public Property PartMirrorAxis As PCDLRN.PAXISTYPE
            Get
                Return Me.DefaultMirrorRule.PartMirrorAxis
            End Get
            Set(ByVal value As PCDLRN.PAXISTYPE)
                Me.DefaultMirrorRule.PartMirrorAxis = value
                Me.OnPropertyChanged("PartMirrorAxis")
            End Set
        End Property


        'PCDLRN.RPT_MIRROR_OPT ReportMirrorOptions
        Public Property ReportMirrorOptions As PCDLRN.RPT_MIRROR_OPT
            Get
                Return Me.DefaultMirrorRule.ReportMirrorOptions
            End Get
            Set(ByVal value As PCDLRN.RPT_MIRROR_OPT)
                Me.DefaultMirrorRule.ReportMirrorOptions = value
                Me.OnPropertyChanged("ReportMirrorOptions")
            End Set
        End Property


        'PCDLRN.PAXISTYPE MachineMirrorAxis
        Public Property MachineMirrorAxis As PCDLRN.PAXISTYPE
            Get
                Return Me.DefaultMirrorRule.MachineMirrorAxis
            End Get
            Set(ByVal value As PCDLRN.PAXISTYPE)
                Me.DefaultMirrorRule.MachineMirrorAxis = value
                Me.OnPropertyChanged("MachineMirrorAxis")
            End Set
        End Property


#End Region


#Region "OLD"

        ''' <summary>
        ''' Builds a name suffix from the part axis, the report option and the machine axis. For
        ''' example, X_AXIS, Mirror and Y_AXIS give "_Mirr_x_MIRR_y_". An axis or option outside the
        ''' listed cases adds nothing, and an exception returns an empty string.
        ''' </summary>
        Public Function Get_MirrorExtensionForMirroredFileName() As String
            Dim Result As String = String.Empty

            Try

                Dim FileExension As String = "_Mirr"

                'PCDLRN.PAXISTYPE PartMirrorAxis

                Select Case Me.PartMirrorAxis
                    Case PCDLRN.PAXISTYPE.X_AXIS : FileExension &= "_x" : Exit Select
                    Case PCDLRN.PAXISTYPE.Y_AXIS : FileExension &= "_y" : Exit Select
                    Case PCDLRN.PAXISTYPE.Z_AXIS : FileExension &= "_z" : Exit Select
                End Select


                'PCDLRN.RPT_MIRROR_OPT ReportMirrorOptions

                Select Case Me.ReportMirrorOptions
                    Case PCDLRN.RPT_MIRROR_OPT.Mirror : FileExension &= "_MIRR" : Exit Select
                    Case PCDLRN.RPT_MIRROR_OPT.DontMirror : FileExension &= "_DONT_MIRR" : Exit Select
                    Case PCDLRN.RPT_MIRROR_OPT.MirrorReporting : FileExension &= "_MIRR_REPORT" : Exit Select
                End Select


                'PCDLRN.PAXISTYPE MachineMirrorAxis

                Select Case Me.MachineMirrorAxis
                    Case PCDLRN.PAXISTYPE.X_AXIS : FileExension &= "_x" : Exit Select
                    Case PCDLRN.PAXISTYPE.Y_AXIS : FileExension &= "_y" : Exit Select
                    Case PCDLRN.PAXISTYPE.Z_AXIS : FileExension &= "_z" : Exit Select
                End Select

                ' The trailing underscore is always added, so the suffix ends with "_" whatever
                ' the settings are.
                FileExension &= "_"

                Result = FileExension

            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Localize.Text.TextBox_MessageBox_Attention, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try


            Return Result
        End Function


        ''' <summary>
        ''' Mirrors PartProgramPathName into TargetProgramPathName through PCD. When IsDontMirrorCAD
        ''' or IsMirrorOnlyPartProgram is set, an existing "&lt;part&gt;.Mirr.txt" next to the
        ''' source is set aside as ".bak" first and moved back afterwards. The reference check uses
        ''' the rule's IsUseReferencePart, not a parameter.
        ''' </summary>
        Public Sub MirrorThePPFromAutomation(ByVal PartProgramPathName As String, _
                                             ByVal TargetProgramPathName As String, _
                                             ByVal ReferenceProgramPathName As String, _
                                             ByVal PartMirrorAxis As PCDLRN.PAXISTYPE, _
                                             ByVal ReportMirrorOptions As PCDLRN.RPT_MIRROR_OPT, _
                                             ByVal MachineMirrorAxis As PCDLRN.PAXISTYPE, _
                                             ByVal PCD As PCDLRN.Application)
            Try
                Dim FI_PartProgramPathName As System.IO.FileInfo = Nothing
                Dim FI_TargetProgramPathName As System.IO.FileInfo = Nothing

                Dim BackupProgramPathName As String = String.Empty
                Dim RefToPCDMIS_History_LastMirroredPartProgram As String = String.Empty


                ' With reference use on, the reference file has to exist or the whole mirror is
                ' aborted before PC-DMIS is touched.
                If IsUseReferencePart = True Then
                    Dim FI As System.IO.FileInfo = New System.IO.FileInfo(ReferenceProgramPathName)

                    If FI Is Nothing Then Throw New Exception("Sorry can Find no ReferenceProgramName: " & ReferenceProgramPathName)

                    If FI.Exists = False Then Throw New Exception("Sorry can Find no ProgramName: " & ReferenceProgramPathName)
                Else
                    ' With reference use off, an empty path is handed to PartProgramMirror
                    ' whatever the caller passed.
                    ReferenceProgramPathName = ""
                End If

                ' The source program has to exist; a missing file ends in the catch block, which
                ' shows the message and rethrows.
                FI_PartProgramPathName = New System.IO.FileInfo(PartProgramPathName)

                If FI_PartProgramPathName Is Nothing Then Throw New Exception("Sorry can Find no ReferenceProgramName: " & PartProgramPathName)

                If FI_PartProgramPathName.Exists = False Then Throw New Exception("Sorry can Find no ProgramName: " & PartProgramPathName)

                ''Rename if already exists
                If IsDontMirrorCAD Or IsMirrorOnlyPartProgram Then
                    ' Swaps the source extension for ".Mirr.txt". For example, "C:\P\Part1.PRG"
                    ' becomes "C:\P\Part1.Mirr.txt".
                    RefToPCDMIS_History_LastMirroredPartProgram = FI_PartProgramPathName.FullName.Substring(0, FI_PartProgramPathName.FullName.Length - FI_PartProgramPathName.Extension.Length) & ".Mirr.txt"

                    FI_TargetProgramPathName = New System.IO.FileInfo(RefToPCDMIS_History_LastMirroredPartProgram)

                    If FI_TargetProgramPathName IsNot Nothing AndAlso FI_TargetProgramPathName.Exists Then
                        ' The backup name appends ".bak" to the whole name, giving
                        ' "C:\P\Part1.Mirr.txt.bak".
                        BackupProgramPathName = RefToPCDMIS_History_LastMirroredPartProgram & ".bak"

                        Dim BackupFI_LastMirroredPartProgram As System.IO.FileInfo = New System.IO.FileInfo(BackupProgramPathName)

                        If BackupFI_LastMirroredPartProgram IsNot Nothing AndAlso BackupFI_LastMirroredPartProgram.Exists Then
                            ' A backup from an earlier run is deleted first, because MoveTo fails
                            ' when the destination already exists.
                            Call BackupFI_LastMirroredPartProgram.Delete()
                        End If

                        ' BackupProgramPathName is filled only in this branch, and the restore
                        ' step below runs only when it is filled.
                        Call FI_TargetProgramPathName.MoveTo(BackupProgramPathName)
                    End If
                End If

                Trace.WriteLine("Start MirrorThePP: " & Helper_NS.DateHelper.GetTime())
                Trace.WriteLine("PartProgramPathName: " & PartProgramPathName)
                Trace.WriteLine("Target PP: " & TargetProgramPathName)
                Trace.WriteLine("ReferenceProgramPathName: " & ReferenceProgramPathName)
                Trace.WriteLine("PartMirrorAxis: " & PartMirrorAxis.ToString)
                Trace.WriteLine("ReportMirrorOptions: " & ReportMirrorOptions.ToString)
                Trace.WriteLine("MachineMirrorAxis: " & MachineMirrorAxis.ToString)
                Trace.WriteLine("IsMirrorOnlyPartProgram: " & IsMirrorOnlyPartProgram)
                Trace.WriteLine("")
                Trace.Flush()

                ' PC-DMIS is shown only while PartProgramMirror runs and hidden again when it
                ' returns normally.
                PCD.Visible = True

                Call PCD.PartProgramMirror(PartProgramPathName, _
                                           TargetProgramPathName, _
                                           ReferenceProgramPathName, _
                                           PartMirrorAxis, _
                                           ReportMirrorOptions, _
                                           MachineMirrorAxis)

                PCD.Visible = False

                Trace.WriteLine("Done with MirctorPP: " & Helper_NS.DateHelper.GetTime())
                Trace.Flush()

                If IsDontMirrorCAD Or IsMirrorOnlyPartProgram Then
                    ' Runs only when a backup was made above; the backup file must still exist, or
                    ' an exception is thrown and rethrown to the caller.
                    If BackupProgramPathName IsNot String.Empty Then
                        Dim BackupFI_TargetProgramPathName As System.IO.FileInfo = New System.IO.FileInfo(BackupProgramPathName)

                        If BackupFI_TargetProgramPathName Is Nothing Then Throw New Exception("Sorry can Find no BackupProgramName: " & BackupProgramPathName)

                        If BackupFI_TargetProgramPathName.Exists = False Then Throw New Exception("Sorry can Find no BackupProgram: " & BackupProgramPathName)

                        ' Drops the last four characters of the target path and adds ".Mirr.txt",
                        ' so "C:\Out\Part1_R.PRG" gives "C:\Out\Part1_R.Mirr.txt"; this assumes a
                        ' three-letter extension.
                        Dim CopyProgramPathName As String = TargetProgramPathName.Substring(0, TargetProgramPathName.Length - 4) & ".Mirr.txt"

                        ' Only when not mirroring the part program alone, the saved ".Mirr.txt" is
                        ' copied beside the target, overwriting any file of that name.
                        If IsMirrorOnlyPartProgram = False Then
                            Trace.WriteLine("Copy backup: " & BackupFI_TargetProgramPathName.FullName & Helper_NS.DateHelper.GetTime())
                            Trace.WriteLine("Copy to: " & CopyProgramPathName & Helper_NS.DateHelper.GetTime())

                            Call BackupFI_TargetProgramPathName.CopyTo(CopyProgramPathName, True)
                        End If

                        If RefToPCDMIS_History_LastMirroredPartProgram IsNot String.Empty Then
                            FI_TargetProgramPathName = New System.IO.FileInfo(RefToPCDMIS_History_LastMirroredPartProgram)

                            If FI_TargetProgramPathName IsNot Nothing AndAlso FI_TargetProgramPathName.Exists Then
                                Trace.WriteLine("Delete: " & FI_TargetProgramPathName.FullName & Helper_NS.DateHelper.GetTime())

                                ' Any ".Mirr.txt" present at the source location after mirroring
                                ' is removed, so that the backup can take its name back.
                                Call FI_TargetProgramPathName.Delete()
                            End If

                            Trace.WriteLine("Rename: " & BackupFI_TargetProgramPathName.FullName & Helper_NS.DateHelper.GetTime())
                            Trace.WriteLine("Rename to: " & RefToPCDMIS_History_LastMirroredPartProgram & Helper_NS.DateHelper.GetTime())

                            ' Restores the backup to its original name, leaving the source folder
                            ' as it was before the run.
                            Call BackupFI_TargetProgramPathName.MoveTo(RefToPCDMIS_History_LastMirroredPartProgram)
                        End If
                    End If
                End If

                Trace.WriteLine("MirrorThePP finished: " & Helper_NS.DateHelper.GetTime())
                Trace.Flush()

            Catch ex As Exception
                Trace.WriteLine("Error_MirrorThePP: " & ex.Message)
                MessageBox.Show(ex.Message, Me.Localize.Text.TextBox_MessageBox_Attention, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                ' Handed on, so the conversion does not go on with a program that was not mirrored.
                Throw
            End Try

        End Sub

#End Region


#Region "WorkingDirectory Commands!"


        ''' <summary>
        ''' Each command is created lazily on first read and can always execute.
        ''' </summary>
        Private _Command_MirrorSetup_Cancel As RelayCommand
        Private _Command_MirrorSetup_Ok As RelayCommand
        Private _Command_MirrorSetup_SelectReferencePP As RelayCommand
        Public ReadOnly Property Command_MirrorSetup_Cancel As RelayCommand
            Get
                If Me._Command_MirrorSetup_Cancel Is Nothing Then
                    Me._Command_MirrorSetup_Cancel = New RelayCommand(AddressOf Me.Method_Command_MirrorSetup_Cancel, Function() True)
                End If

                Return Me._Command_MirrorSetup_Cancel
            End Get
        End Property

        ''' <summary>
        ''' Resets from the workspace's current VM_DefaultMirrorSettings, not from this instance.
        ''' Both the saved workspace settings and a rebuilt view model get OriginalMirrorRule,
        ''' because edits made in the dialog were already written into the live rule.
        ''' </summary>
        Private Sub Method_Command_MirrorSetup_Cancel()
            Trace.WriteLine("Set DefaultMirrorSettings back to originalMirrorRule")
            'reset Values, in the workspace settings (which are saved) as well
            Me.VM_WorkSpace._WorkspaceSettings.DefaultMirrorSettings = Me.VM_WorkSpace.VM_DefaultMirrorSettings.OriginalMirrorRule
            ' The constructor takes the rule by reference, so the new view model edits
            ' OriginalMirrorRule itself from now on.
            Me.VM_WorkSpace.VM_DefaultMirrorSettings = New ViewModel_MirrorSettings(Me.VM_WorkSpace.VM_DefaultMirrorSettings.OriginalMirrorRule, Me.VM_WorkSpace)
            Me.VM_WorkSpace.Window_Mirror.Close()
        End Sub

        Public ReadOnly Property Command_MirrorSetup_Ok As RelayCommand
            Get
                If Me._Command_MirrorSetup_Ok Is Nothing Then
                    Me._Command_MirrorSetup_Ok = New RelayCommand(AddressOf Me.Method_Command_MirrorSetup_Ok, Function() True)
                End If

                Return Me._Command_MirrorSetup_Ok
            End Get
        End Property

        ''' <summary>
        ''' Nothing is saved or copied here, because the property setters already wrote every change
        ''' into DefaultMirrorRule.
        ''' </summary>
        Private Sub Method_Command_MirrorSetup_Ok()
            Trace.WriteLine("Mirror_OK clicked")
            Me.VM_WorkSpace.Window_Mirror.Close()
        End Sub


        'GehtZumVerzeichnis 
        Public ReadOnly Property Command_MirrorSetup_SelectReferencePP As RelayCommand
            Get
                If Me._Command_MirrorSetup_SelectReferencePP Is Nothing Then
                    Me._Command_MirrorSetup_SelectReferencePP = New RelayCommand(AddressOf Me.Method_Command_MirrorSetup_SelectReferencePP, Function() True)
                End If

                Return Me._Command_MirrorSetup_SelectReferencePP
            End Get
        End Property

        ''' <summary>
        ''' Lets the user pick a reference program; on OK the choice and its folder are saved in
        ''' My.Settings for the next dialog, and ReferencePartName is set.
        ''' </summary>
        Private Sub Method_Command_MirrorSetup_SelectReferencePP()
            Trace.WriteLine("Mirror_SelectReferencePartProgram")

            Dim FI As System.IO.FileInfo

            Try
                Dim op As New Microsoft.WindowsAPICodePack.Dialogs.CommonOpenFileDialog

                FI = Me.VM_WorkSpace.Get_LastUsedFileName(My.Settings.LastUserSelectedReferencePP, My.Computer.FileSystem.SpecialDirectories.MyDocuments)
                ' Starts in the last used folder, with My Documents as the fallback passed to
                ' Get_LastUsedDirectoryName.
                Dim DirectoryInfo As System.IO.DirectoryInfo = Me.VM_WorkSpace.Get_LastUsedDirectoryName(My.Settings.LastUserSelectedReferencePPDirectory, My.Computer.FileSystem.SpecialDirectories.MyDocuments)
                With op
                    .InitialDirectory = DirectoryInfo.FullName

                    .Title = Me.Localize.Text.TitleWindow_SelectReferencePartProgram
                    ' The dialog itself refuses names that do not exist, and the filter shows only
                    ' "*.txt" part programs.
                    .EnsureFileExists = True
                    .ShowPlacesList = True
                    .Filters.Add(New Microsoft.WindowsAPICodePack.Dialogs.CommonFileDialogFilter(Me.Localize.Text.Description_PCDMIS_Needed_PartProgramFiles, "*.txt"))
                    If .ShowDialog = Microsoft.WindowsAPICodePack.Dialogs.CommonFileDialogResult.Ok Then

                        FI = New System.IO.FileInfo(.FileName)

                        My.Settings.LastUserSelectedReferencePP = FI.FullName
                        My.Settings.LastUserSelectedReferencePPDirectory = FI.DirectoryName

                        ' Settings are saved right away, so the remembered file survives even if
                        ' the mirror dialog is later cancelled.
                        My.Settings.Save()

                        ' Going through the property setter updates the rule, refreshes
                        ' FileInfoReferencePartName and notifies the binding.
                        Me.ReferencePartName = .FileName
                    End If

                End With

            Catch ex As Exception
                ' Any failure, including a missing workspace, ends here; nothing is rethrown, so
                ' the previous reference stays.
                MessageBox.Show(ex.Message, Me.Localize.Text.TextBox_MessageBox_Attention, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try

        End Sub

#End Region


#Region "Commands_Interface Implementation"
#Region "INotifyPropertyChanged Members"

        Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        ''' <summary>
        ''' The name passed must match the property name exactly, or bound controls will not
        ''' refresh.
        ''' </summary>
        Friend Sub OnPropertyChanged(ByVal prop As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(prop))
        End Sub

#End Region
#End Region

    End Class

End Namespace
