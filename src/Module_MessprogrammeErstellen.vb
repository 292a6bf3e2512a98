' Converts the part program open in the PCDLRN application once for every rename configuration
' marked for use. Each conversion copies the program into a Converted folder, or mirrors it there,
' then opens the copy and rewrites IDs, tip commands, comments, probe files and machine names
' command by command. MessprogrammeErstellen runs on the UI thread: it finds a program, asks for
' confirmation and starts a BackgroundWorker whose DoWork does the file work and the conversion.
' DoWork and a one-second DispatcherTimer both send UI updates through ReportProgress, with a
' ViewModel_StatusBar or a ViewModel_TextBoxProperties as user state. On completion the timer
' stops, the application is shown again and the result task dialog offers to open the original, a
' converted program or a folder. The handlers share module fields (i_PCD, i_PPs, i_PP,
' i_VM_Workspace, _Date1), so MessprogrammeErstellen must have set them before the worker or the
' timer runs.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input

Imports Helper_NS
Imports MessageBoxUtils
Imports PCDMIS_RenameTool.BussinessData
Imports PCDMIS_RenameTool.ViewModel
Imports PCDLRN

''' <summary>
''' All fields of a Module are shared, so the whole program has one worker, one timer and one set of
''' application references; while a run is busy, a second start is turned away by the IsBusy check.
''' </summary>
Module Module_MessprogrammeErstellen

    ''' <summary>
    ''' Replaced by a fresh instance at each start in MessprogrammeErstellen, and the handlers are
    ''' attached to that new instance; the timer tick also reports through whichever instance is
    ''' current.
    ''' </summary>
    Private _AsyncWorker As BackgroundWorker

    ''' <summary>
    ''' Save the date, when the thread begun to work.
    ''' By closing the thread, the completed time can be
    ''' calculated, that is important for the user logging info
    ''' </summary>
    ''' <remarks></remarks>
    Private _Date1 As Date

    ''' <summary>
    ''' Field that saves the instance Of viewmodel_Statusbar.
    ''' </summary>
    ''' <remarks></remarks>
    Dim VM_StatusBar As ViewModel_StatusBar

    ''' <summary>
    ''' Holds the last elapsed time formatted as hh:mm:ss by the timer tick; it is empty from the
    ''' module's construction until the first tick.
    ''' </summary>
    Public Property ElapsedTime As String

    'Field, that saves the reference to the ViewModel_Worspace, that was transfered by
    'the method "MessprogrammeErstellen" as parameter
    Dim i_VM_Workspace As ViewModel_WorkSpace

    ''' <summary>
    ''' Field, that save textbox properties, that are needed to show the progressing time.
    ''' </summary>
    Dim i_VM_TextboxTimer As ViewModel_TextBoxProperties

    ''' <summary>
    ''' Application object taken from the workspace; the worker hides and shows it, and the result
    ''' dialog opens files through it.
    ''' </summary>
    Dim i_PCD As PCDLRN.Application
    ''' <summary>
    ''' Part program collection of the application; DoWork closes all programs through it and opens
    ''' each converted copy.
    ''' </summary>
    Dim i_PPs As PartPrograms
    ''' <summary>
    ''' First the program chosen for conversion, then reassigned in DoWork to each converted copy as
    ''' it is opened.
    ''' </summary>
    Dim i_PP As PartProgram
    ''' <summary>
    ''' Created anew for each run by Start_DispatcherTimer and stopped in Completed.
    ''' </summary>
    Dim _DispatcherTimer As System.Windows.Threading.DispatcherTimer

    ''' <summary>
    ''' Delegat for the PCDMIS result from the renaming progress.
    ''' </summary>
    Public DelegatePCDRenameResult As PCDRenameResultDelegate

    ''' <summary>
    ''' This constructor sets the delegat to the method taskdialog to show the PCDMIS renaming result.
    ''' Is it not set, the nullreferenceexception appeares.
    ''' </summary>
    Sub New()

        ' A Module's Sub New is a shared constructor that runs once before the module is first
        ' used. The worker made here only answers the first IsBusy check. The status bar model
        ' made here is the object DoWork fills and reports.
        _AsyncWorker = New BackgroundWorker
        VM_StatusBar = New ViewModel_StatusBar
        ElapsedTime = String.Empty
        DelegatePCDRenameResult = New PCDRenameResultDelegate(AddressOf PCDRenameResultTaskDialog)
    End Sub

    ''' <summary>
    ''' Creates and modify all selected PCDMIS Messprogramme
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MessprogrammeErstellen(ByRef VM_Workspace As ViewModel_WorkSpace)
        ' The inner handler catches failures from the setup steps; the outer handler only sees
        ' what the inner handler itself raises.
        Try
            Trace.WriteLine("MessprogrammeErstellen: " & Helper_NS.DateHelper.GetTime)
            Try

                ' Kept in a field because the worker, progress, completion and dialog handlers get
                ' no parameter carrying it; the Localize property reads it too, so localized text
                ' is unavailable before this assignment.
                i_VM_Workspace = VM_Workspace
                Dim _Msg As String

                ' Captured from the workspace's status bar at start; Completed hides this textbox
                ' later, whatever status bar object the workspace holds by then.
                i_VM_TextboxTimer = VM_Workspace.VM_StatusBar.TextBox_Timer
                ' A run still in progress is left to finish; a second start does nothing.
                If _AsyncWorker.IsBusy Then Return
                ' A new worker per run keeps the handlers added below from piling up on one
                ' instance across runs.
                _AsyncWorker = New BackgroundWorker

                'Create Delegates
                AddHandler _AsyncWorker.ProgressChanged, AddressOf bwAsync_ProcessPartProgram_ProgressChanged
                AddHandler _AsyncWorker.RunWorkerCompleted, AddressOf bwAsync_ProcessPartProgram_Completed
                ' DoWork runs on a pool thread. ProgressChanged and RunWorkerCompleted are raised
                ' back on the UI thread that started the worker, and that is where the workspace
                ' status bar and the window cursor are changed.
                AddHandler _AsyncWorker.DoWork, AddressOf bwAsync_ProcessPartProgram_DoWork

                'Config the BGW
                _AsyncWorker.WorkerReportsProgress = True

                ' Without an application object the method returns silently, before any dialog.
                i_PCD = VM_Workspace.VM_PCD.PCD

                If i_PCD IsNot Nothing Then
                    i_PPs = i_PCD.PartPrograms
                    ' Records whether the application window was visible, because DoWork hides it
                    ' while files are copied.
                    i_VM_Workspace.VM_WorkspaceSettings.WasPCDVisible = i_PCD.Visible
                    ' The program currently active in the application takes precedence over the
                    ' stored path.
                    i_PP = i_PCD.ActivePartProgram
                    ' With no program open in the application, the part program chosen by Select
                    ' Part Program (kept in the workspace settings) is opened.
                    If i_PP Is Nothing AndAlso Not String.IsNullOrEmpty(i_VM_Workspace.VM_WorkspaceSettings.PartProgram) Then i_PP = i_PPs.Open(i_VM_Workspace.VM_WorkspaceSettings.PartProgram, "")
                Else
                    Return
                End If


                If i_PP Is Nothing Then 'Is no partprogramm is open in PCDMIS, show message and return
                    _Msg = Localize.Message.KeinMessprogrammGeöffnet_Messagebox_Text
                    WPFMessageBox.Show(_Msg, Localize.Message.KeinMessprogrammGeöffnet_Messagebox_Title, MessageBoxButton.OK, MessageBoxImage.Error)
                    Trace.WriteLine(_Msg & DateHelper.GetTime)
                    Return
                End If

                ' This text is used afterwards only for the trace line written when the user
                ' cancels.
                _Msg = Localize.Message.MessprogrammWirdGespeichert_Messagebox_Text

                'Start converting by clicking yes
                If WPFMessageBox.Show(Localize.Message.MessprogrammWirdGespeichert_Messagebox_Text, Localize.Message.MessprogrammWirdGespeichert_Messagebox_Title, MessageBoxButton.OKCancel, MessageBoxImage.Information) = MessageBoxResult.OK Then

                    ' The wait cursor is set back to the arrow in Completed, both in its try body
                    ' and in its Finally.
                    i_VM_Workspace.Window_Main.Cursor = Cursors.Wait

                    ' Start the asychron actions           
                    If _AsyncWorker.IsBusy Then
                        _AsyncWorker.CancelAsync()
                    Else
                        ' _Date1 is set here and again in Start_DispatcherTimer; the tick and
                        ' Completed both measure elapsed time from it.
                        _Date1 = Date.Now
                        ' The elapsed-time timer runs on the UI thread while the worker runs.
                        Start_DispatcherTimer()
                        ' Returns at once and the method ends; the wait cursor stays until
                        ' Completed runs on the UI thread.
                        _AsyncWorker.RunWorkerAsync()
                    End If
                Else
                    Trace.WriteLine(_Msg & DateHelper.GetTime)
                    Return
                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error in MessprogrammeErstellen", MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Bei Erstellung von  MessprogrammeErstellen/Konvertierung ist ein Fehler aufgetreten", MessageBoxButton.OK, MessageBoxImage.Warning)

        End Try
    End Sub

    ''' <summary>
    ''' Reads through i_VM_Workspace, so it throws NullReferenceException if used before
    ''' MessprogrammeErstellen has stored a workspace; DoWork, Completed and the dialog rely on that
    ''' order.
    ''' </summary>
    Public ReadOnly Property Localize As ViewModel.Localize
        Get
            Return i_VM_Workspace.Localize
        End Get
    End Property

    ''' <summary>
    ''' Runs the whole conversion on the worker thread. It closes the open program and backs up its
    ''' folder to Original. Then, for each marked configuration, it makes a copy in Converted, opens
    ''' it, rewrites every command, inserts the collected tip comments and closes it. Any exception
    ''' is shown in the message box at the end, so RunWorkerCompleted never receives an Error from
    ''' here.
    ''' </summary>
    Private Sub bwAsync_ProcessPartProgram_DoWork(sender As Object, e As DoWorkEventArgs)

        Try
            ' i_PP still refers to the program chosen in MessprogrammeErstellen here; its name
            ' heads the first status text.
            VM_StatusBar.TextBox_MainActivity.Text = i_PP.Name & " - " & Localize.Activity.WerkstückprogrammWirdGeschlossen
            VM_StatusBar.TextBox_Timer.Visibility = Visibility.Visible
            VM_StatusBar.ProgressBar.IsIndeterminate = True
            VM_StatusBar.ProgressBar.Visibility = Visibility.Visible
            ' Reports 0 while the bar is indeterminate, so ProgressChanged clears the progress
            ' number and leaves the bar value untouched.
            _AsyncWorker.ReportProgress(0, VM_StatusBar)

            Trace.WriteLine("BGW: ")
            Trace.WriteLine("BGW: Settings")
            ' Logs the workspace switches that decide which branches of Process_PCDCommand change
            ' anything.
            Trace.WriteLine("BGW: IsMirrorRequested" & CStr(i_VM_Workspace.VM_WorkspaceSettings.IsMirrorRequested))
            Trace.WriteLine("BGW: RenameIDs" & CStr(i_VM_Workspace.VM_WorkspaceSettings.RenameIDs))
            Trace.WriteLine("BGW: RenameTipCommands" & CStr(i_VM_Workspace.VM_WorkspaceSettings.RenameTipCommands))
            Trace.WriteLine("BGW: RenameProbeFiles" & CStr(i_VM_Workspace.VM_WorkspaceSettings.RenameProbeFiles))
            Trace.WriteLine("BGW: RenameVirtualMachines" & CStr(i_VM_Workspace.VM_WorkspaceSettings.RenameVirtualMachines))
            Trace.WriteLine("BGW: ")
            Trace.WriteLine(VM_StatusBar.TextBox_MainActivity.Text & DateHelper.GetTime)

            ' The path is stored in the settings before closing, and everything after this reads
            ' the path rather than i_PP; the result dialog also starts from this setting.
            i_VM_Workspace.VM_WorkspaceSettings.PartProgram = i_PP.FullName
            ' Every open program is closed and the application hidden before the files are copied;
            ' it is shown again before the converted copy is opened.
            i_PPs.CloseAll()
            i_PCD.Visible = False
            ' If the program file does not exist, the backup is skipped, but both folders are
            ' still created and the rule sets still run.
            Dim PPFileInfo As New System.IO.FileInfo(i_VM_Workspace.VM_WorkspaceSettings.PartProgram)
            ' Companion text file: the program path with its extension replaced by .txt. For
            ' D:\Work\part.prg the extension .prg has 4 characters, so Substring keeps
            ' D:\Work\part and the result is D:\Work\part.txt. A path with no extension simply
            ' gets .txt appended.
            Dim _PpOriginale As String = i_VM_Workspace.VM_WorkspaceSettings.PartProgram.Substring(0, i_VM_Workspace.VM_WorkspaceSettings.PartProgram.Length - PPFileInfo.Extension.Length) & ".txt"
            Dim _PpOriginaleFileInfo As New System.IO.FileInfo(_PpOriginale)
            ' The trailing backslash stays in FullName, which lets file names be appended to it
            ' directly, as the copy loop below does.
            Dim _DirectoryOfOriginaleFileInfo As New System.IO.DirectoryInfo(PPFileInfo.DirectoryName & "\Original\")

            If Not _DirectoryOfOriginaleFileInfo.Exists Then _DirectoryOfOriginaleFileInfo.Create()
            ' The converted programs go to "Converted" beside the program, where the result dialog
            ' looks for them (ViewModel_RenameConfiguration.Get_FilenameOfConvertedPartProgram).
            Dim _DirectoryOfConvertedFileInfo As New System.IO.DirectoryInfo(PPFileInfo.DirectoryName & "\Converted\")
            If Not _DirectoryOfConvertedFileInfo.Exists Then _DirectoryOfConvertedFileInfo.Create()
            Trace.WriteLine(_DirectoryOfOriginaleFileInfo.FullName & DateHelper.GetTime)

            'If the messprogramm exist, copy it
            If PPFileInfo.Exists Then

                'Copy the files to the original directory
                Dim _Originale() As System.IO.FileInfo = PPFileInfo.Directory.GetFiles("*.*")
                For Each _Original As System.IO.FileInfo In _Originale
                    ' Every file directly in the program's folder is copied, not just the program;
                    ' subfolders such as Original and Converted are not. Overwrite True replaces
                    ' backups from earlier runs with the current files.
                    _Original.CopyTo(_DirectoryOfOriginaleFileInfo.FullName & _Original.Name, True)

                Next _Original

            End If

            Trace.WriteLine(PPFileInfo.FullName & DateHelper.GetTime)
            ' Status changes to opening while the bar stays indeterminate until the converted
            ' copy's commands are counted.
            VM_StatusBar.TextBox_MainActivity.Text = Localize.Activity.WerkstückprogrammWirdGeöffnet
            Trace.WriteLine(VM_StatusBar.TextBox_MainActivity.Text & DateHelper.GetTime)

            VM_StatusBar.ProgressBar.IsIndeterminate = True
            _AsyncWorker.ReportProgress(0, VM_StatusBar)

            ' Each marked configuration yields its own converted copy and one pass of the command
            ' loop below; unmarked configurations produce no file.
            For Each VM_ConverRuleSet As ViewModel_RenameConfiguration In i_VM_Workspace.VM_RenameConfigurations
                If VM_ConverRuleSet.IsMarkedToUseIt Then
                    Trace.WriteLine("BGW: ")
                    Trace.WriteLine(VM_ConverRuleSet.Name & DateHelper.GetTime)
                    Trace.WriteLine("BGW: ")
                    ' Filled by Process_ConvertRuleTip during the command loop and read after it.
                    ' Comment commands are therefore inserted only once every command has been
                    ' visited, which keeps the 1 to Count indices of the loop unchanged while it
                    ' runs.
                    Dim listOfConvertedTipCommand As New List(Of ConvertedTipCommand)
                    ' The converted file name is the base name, "_", the rule set name and the
                    ' original extension, placed directly after the Converted directory's FullName.
                    ' For part.prg and rule set A, that is FullName & "part_A.prg".
                    Dim PPFileName As String = _DirectoryOfConvertedFileInfo.FullName & PPFileInfo.Name.Substring(0, PPFileInfo.Name.Length - PPFileInfo.Extension.Length) & "_" & VM_ConverRuleSet.Name & PPFileInfo.Extension 'File to open
                    ' Same base name with the companion's .txt extension, so the text file
                    ' accompanies each converted copy.
                    Dim PPFileNameOriginale As String = _DirectoryOfConvertedFileInfo.FullName & PPFileInfo.Name.Substring(0, PPFileInfo.Name.Length - PPFileInfo.Extension.Length) & "_" & VM_ConverRuleSet.Name & _PpOriginaleFileInfo.Extension

                    'Get the file name of the original Partprogramm
                    If i_VM_Workspace.VM_WorkspaceSettings.IsMirrorRequested AndAlso VM_ConverRuleSet.IsMirrorPartProgram Then
                        ' The mirror suffix goes between the base name and the underscore: for
                        ' part.prg, suffix M and rule set A, the converted file is partM_A.prg in
                        ' Converted.
                        Dim _MirrorExtensionForMirroredFileName As String = VM_ConverRuleSet.VM_MirrorRule.Get_MirrorExtensionForMirroredFileName()
                        PPFileName = _DirectoryOfConvertedFileInfo.FullName & PPFileInfo.Name.Substring(0, PPFileInfo.Name.Length - PPFileInfo.Extension.Length) & _MirrorExtensionForMirroredFileName & "_" & VM_ConverRuleSet.Name & PPFileInfo.Extension
                        PPFileNameOriginale = _DirectoryOfConvertedFileInfo.FullName & PPFileInfo.Name.Substring(0, PPFileInfo.Name.Length - PPFileInfo.Extension.Length) & _MirrorExtensionForMirroredFileName & "_" & VM_ConverRuleSet.Name & _PpOriginaleFileInfo.Extension

                        VM_StatusBar.TextBox_MainActivity.Text = PPFileInfo.Name & " - " & Localize.Activity.WerkstückprogrammWirdGespiegelt
                        Trace.WriteLine(VM_StatusBar.TextBox_MainActivity.Text)
                        _AsyncWorker.ReportProgress(0, VM_StatusBar)
                        ' The mirror rule writes the mirrored program straight to PPFileName from
                        ' the original path, so on this branch no plain copy is made and the .txt
                        ' companion is not copied.
                        VM_ConverRuleSet.VM_MirrorRule.MirrorThePPFromAutomation(PPFileInfo.FullName, PPFileName, VM_ConverRuleSet.VM_MirrorRule.ReferencePartName, VM_ConverRuleSet.VM_MirrorRule.PartMirrorAxis, VM_ConverRuleSet.VM_MirrorRule.ReportMirrorOptions, VM_ConverRuleSet.VM_MirrorRule.MachineMirrorAxis, i_PCD)

                    Else
                        ' Recomputes the names set before the If; the copies below overwrite any
                        ' converted file of the same name left by an earlier run.
                        PPFileName = _DirectoryOfConvertedFileInfo.FullName & PPFileInfo.Name.Substring(0, PPFileInfo.Name.Length - PPFileInfo.Extension.Length) & "_" & VM_ConverRuleSet.Name & PPFileInfo.Extension
                        PPFileNameOriginale = _DirectoryOfConvertedFileInfo.FullName & PPFileInfo.Name.Substring(0, PPFileInfo.Name.Length - PPFileInfo.Extension.Length) & "_" & VM_ConverRuleSet.Name & _PpOriginaleFileInfo.Extension

                        'Copy the Partprogramm and the described files to working directory
                        If PPFileInfo.Exists Then
                            Trace.WriteLine("BGW: " & PPFileInfo.FullName & DateHelper.GetTime)
                            PPFileInfo.CopyTo(PPFileName, True)
                            Trace.WriteLine("BGW: " & PPFileName & DateHelper.GetTime)
                        End If

                        If _PpOriginaleFileInfo.Exists Then

                            Trace.WriteLine("BGW: " & _PpOriginaleFileInfo.FullName & DateHelper.GetTime)
                            _PpOriginaleFileInfo.CopyTo(PPFileNameOriginale, True)
                            Trace.WriteLine("BGW: " & PPFileNameOriginale & DateHelper.GetTime)
                        End If
                    End If
                    i_PP = i_PPs.Open(PPFileName, "")

                    ' Supplies only the file name shown in the status texts.
                    Dim SelectedPPFileInfo As System.IO.FileInfo = New System.IO.FileInfo(PPFileName)

                    VM_StatusBar.TextBlock_Progress.Text = String.Empty 'Clear progress text
                    VM_StatusBar.TextBox_MainActivity.Text = SelectedPPFileInfo.Name & " - " & Localize.Activity.WerkstückprogrammWirdGeöffnet
                    Trace.WriteLine(VM_StatusBar.TextBox_MainActivity.Text & DateHelper.GetTime)
                    _AsyncWorker.ReportProgress(0, VM_StatusBar)
                    ' The application hidden at the start of DoWork is shown again before the
                    ' converted copy is opened and edited.
                    i_PPs.Application.Visible = True

                    ' Open the partprogram and convert it
                    i_PP = i_PPs.Open(PPFileName, "")
                    ' Command list of the copy that is now open; the loop below edits it in place.
                    Dim LocCommands As Commands = i_PP.Commands

                    ' From here on the bar is determinate with range 0 to 100, so ProgressChanged
                    ' copies each reported percentage into its value.
                    VM_StatusBar.ProgressBar.Maximum = 100
                    VM_StatusBar.ProgressBar.IsIndeterminate = False
                    VM_StatusBar.ProgressBar.Visibility = Visibility.Visible
                    VM_StatusBar.TextBlock_Progress.Visibility = Visibility.Visible
                    VM_StatusBar.TextBox_MainActivity.Text = SelectedPPFileInfo.Name & " - " & Localize.Activity.WerkstückprogrammWirdKonvertiert

                    _AsyncWorker.ReportProgress(0, VM_StatusBar)
                    Dim cmd As Command

                    If LocCommands IsNot Nothing Then
                        VM_StatusBar.ProgressBar.Visibility = Visibility.Visible
                        ' The command collection is indexed from 1 to Count, both inclusive.
                        For i As Integer = 1 To LocCommands.Count
                            'Gets the specified programm part(command line) with the index i
                            cmd = LocCommands.Item(i)
                            ' read/reset ID and Tip#
                            Dim _Progress As Integer = CInt(i / LocCommands.Count * 100)
                            VM_StatusBar.TextBlock_Progress.Text = CStr(i) & " " & Localize.Activity.Von & " " & CStr(LocCommands.Count)
                            ' The percentage is i / Count * 100 rounded by CInt, which rounds .5
                            ' to the even integer, and then raised by one. With 200 commands, i =
                            ' 1 gives 0.5, rounded to 0 and reported as 1; i = 3 gives 1.5,
                            ' rounded to 2 and reported as 3.
                            _AsyncWorker.ReportProgress(_Progress + 1, VM_StatusBar)
                            ' Failures are shown by Process_PCDCommand's own handler, so one
                            ' failing command does not stop the loop.
                            Process_PCDCommand(cmd, VM_ConverRuleSet, i, listOfConvertedTipCommand)

                        Next i

                        ' Runs once the whole program is converted. For each tip command that has
                        ' comments, a new command is added next to it and filled with one text
                        ' line per comment.
                        For Each _ConvertedTipCommand As ConvertedTipCommand In listOfConvertedTipCommand
                            If _ConvertedTipCommand.Comments.Count > 0 Then
                                ' Positions the insertion point in two steps: first after the
                                ' converted tip command, then after the command reached by moving
                                ' the then current command back one with Prev. Add below inserts
                                ' at that point.
                                LocCommands.InsertionPointAfter(_ConvertedTipCommand.ConvertedCmd)
                                cmd = LocCommands.CurrentCommand
                                cmd.Prev()
                                LocCommands.InsertionPointAfter(cmd)
                                cmd = LocCommands.Add(CType(170, OBTYPE), True)
                                ' The new command takes the arm of the converted tip command, so
                                ' on a dual-arm program it belongs to the same arm.
                                If _ConvertedTipCommand.ConvertedCmd.SlaveArm Then
                                    cmd.SetSlaveArm()
                                ElseIf _ConvertedTipCommand.ConvertedCmd.MasterArm Then
                                    cmd.SetMasterArm()
                                End If
                                cmd.SetToggleString(4, CType(190, ENUM_FIELD_TYPES), 0)
                                cmd.SetToggleString(1, CType(165, ENUM_FIELD_TYPES), 0)

                                ' Each comment goes to a 1-based line from IndexOf; IndexOf finds
                                ' the first match, so a repeated comment string writes the same
                                ' line again.
                                For Each Comment As String In _ConvertedTipCommand.Comments
                                    cmd.PutText(
                                                Comment,
                                                CType(189, ENUM_FIELD_TYPES),
                                                _ConvertedTipCommand.Comments.IndexOf(Comment) + 1)
                                Next
                            End If
                        Next
                    Else
                        ' Raised inside the Try, so it goes to the message box at the end of
                        ' DoWork and the remaining rule sets are skipped.
                        Throw New Exception("Die Commandos des Partprogramme sind Nothing.")
                    End If

                    VM_StatusBar.ProgressBar.IsIndeterminate = True

                    VM_StatusBar.TextBox_MainActivity.Text = SelectedPPFileInfo.Name & " - " & Localize.Activity.WerkstückprogrammWirdGeschlossen
                    Trace.WriteLine(VM_StatusBar.TextBox_MainActivity.Text & DateHelper.GetTime)
                    ' Reports 100 while the bar is indeterminate again, so ProgressChanged clears
                    ' the number text and leaves the bar value as it was.
                    _AsyncWorker.ReportProgress(100, VM_StatusBar)

                    ' Each rule set's copy is closed before the next one is opened; after the last
                    ' one no program is left open, which the result dialog checks before opening a
                    ' file.
                    i_PPs.CloseAll()
                    Trace.WriteLine("BGW: " & PPFileNameOriginale & DateHelper.GetTime)
                    Trace.Flush()
                End If
            Next VM_ConverRuleSet

            ' Reached only when every marked rule set finished without an exception.
            VM_StatusBar.ProgressBar.Visibility = Visibility.Hidden
        Catch ex As Exception
            ' Because the exception is caught here, e.Error in Completed stays Nothing, and
            ' Completed follows its success path and shows the result dialog after a failure too.
            MessageBox.Show(ex.Message, "Error by doing the async work in BackgorundWorker", MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread once DoWork returns. It restores the cursor and the status bar, logs
    ''' the duration, stops the timer and shows the result dialog; its Finally makes the application
    ''' visible again on every path.
    ''' </summary>
    Private Sub bwAsync_ProcessPartProgram_Completed(sender As Object, e As RunWorkerCompletedEventArgs)
        Try

            If i_VM_Workspace IsNot Nothing Then
                If i_VM_Workspace.Window_Main IsNot Nothing Then
                    i_VM_Workspace.Window_Main.Cursor = Cursors.Arrow
                End If
            End If


            'First of all, it was checked, if the thread got an error during to loop, w.
            If e.Error IsNot Nothing Then
                ' On an error the success path and the result dialog are skipped; the Finally
                ' still stops the timer and restores visibility and cursor.
                MessageBox.Show(e.Error.Message)
                Return
            End If

            'If not, it was checked, if the thread was canceled: e.Cancelled == true?
            If Not e.Cancelled Then
                Dim _Date2 As Date = Date.Now
                ' Measured from _Date1 as last set by Start_DispatcherTimer. Only hours, minutes
                ' and seconds are printed, so a run of 25 hours shows 01:00:00.
                Dim ts As New TimeSpan(_Date2.Ticks - _Date1.Ticks)
                Dim text As String = "Benötigte:Dauer:(h:min:s): "
                Dim str As String = String.Empty
                str = str & text & ": "
                str = str & ": "
                str = str & "   " & ts.Hours.ToString.PadLeft(2, "0"c) & ":" & ts.Minutes.ToString.PadLeft(2, "0"c) & ":" & ts.Seconds.ToString.PadLeft(2, "0"c)
                ' The assembled text goes only to the trace; the status bar receives the Ready
                ' text.
                text = str & "Verabeitete Konvertierungsregeln: " & CStr(i_VM_Workspace.VM_RenameConfigurations.GetRenameConfigs_MarkedToUseIt.Count)
                Trace.WriteLine(text & DateHelper.GetTime)
                i_VM_Workspace.VM_StatusBar.TextBox_MainActivity.Text = Localize.Activity.Ready
                Trace.WriteLine(Localize.Activity.Ready & DateHelper.GetTime)
                Trace.Flush()

                i_VM_Workspace.VM_StatusBar.TextBox_Timer.Text = String.Empty
                i_VM_Workspace.VM_StatusBar.TextBox_Timer.Visibility = Visibility.Hidden
                i_VM_Workspace.VM_StatusBar.ProgressBar.Visibility = Visibility.Hidden
            End If

            ' Stops the ticks that report elapsed time through the worker; the Finally repeats
            ' this so the error and exception paths stop it as well.
            If _DispatcherTimer IsNot Nothing Then
                _DispatcherTimer.IsEnabled = False
                _DispatcherTimer.Stop()
            End If

            ' This is the textbox captured at start; it is also hidden after a cancelled run,
            ' where the block above is skipped.
            i_VM_TextboxTimer.Visibility = Visibility.Hidden

            ' The run ends with the result dialog: open the original or a converted program, or
            ' their folder.
            If Not e.Cancelled Then DelegatePCDRenameResult(i_VM_Workspace)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error by doing the async work in BackgorundWorker", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            'When the BGW was canceled by click "cancel" or when an error occured,
            'the proparation should be alway invisible
            If _DispatcherTimer IsNot Nothing Then
                _DispatcherTimer.IsEnabled = False
                _DispatcherTimer.Stop()
            End If

            ' The application hidden in DoWork is made visible on every path, including errors.
            If i_PCD IsNot Nothing Then
                i_PCD.Visible = True
            End If

            If i_VM_Workspace IsNot Nothing Then
                If i_VM_Workspace.Window_Main IsNot Nothing Then
                    i_VM_Workspace.Window_Main.Cursor = Cursors.Arrow
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the type of UserState. A ViewModel_StatusBar from DoWork becomes the workspace
    ''' status bar; a ViewModel_TextBoxProperties from the timer only updates the timer text. Any
    ''' other state is ignored.
    ''' </summary>
    Private Sub bwAsync_ProcessPartProgram_ProgressChanged(sender As Object, e As ProgressChangedEventArgs)
        Dim _VM_Textboxproperties As ViewModel_TextBoxProperties
        Try
            Dim _VM_Statusbar = TryCast(e.UserState, ViewModel_StatusBar)

            If _VM_Statusbar IsNot Nothing Then
                ' Assigns DoWork's own object, so after the first report the workspace shows
                ' DoWork's status texts directly.
                i_VM_Workspace.VM_StatusBar = _VM_Statusbar 'Update the current value

                If i_VM_Workspace.VM_StatusBar.ProgressBar.IsIndeterminate Then
                    i_VM_Workspace.VM_StatusBar.TextBlock_Progress.Text = String.Empty 'Hide the progress number text
                Else
                    ' The percentage is applied only while the bar is determinate, whose maximum
                    ' DoWork sets to 100.
                    i_VM_Workspace.VM_StatusBar.ProgressBar.Value = e.ProgressPercentage
                End If
            End If
            _VM_Textboxproperties = TryCast(e.UserState, ViewModel_TextBoxProperties)
            If _VM_Textboxproperties IsNot Nothing Then
                'Update the current value
                i_VM_Workspace.VM_StatusBar.TextBox_Timer.Text = _VM_Textboxproperties.Text

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error by doing the async work in BackgorundWorker", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Proceed properties and activities, if  Cmd is a convertRuleTip.
    ''' </summary>
    ''' <param name="LocConvertRuleTip"></param>
    ''' <param name="Cmd"></param>
    ''' <param name="I">Variable, that indicates the current position of the the Ptr on the list of the command of the opened PartProgramm.</param>
    ''' <param name="_ListOfConvertedTipCommand">List of convert tipcommand, that contains the converted-tip-command and their Kommentar to re-add to the opened PartProgramm after converting.</param>
    Private Sub Process_ConvertRuleTip(ByRef LocConvertRuleTip As Class_ConvertRuleTip, ByVal Cmd As Command, ByRef I As Integer, ByRef _ListOfConvertedTipCommand As List(Of ConvertedTipCommand))
        ' With no rule (Nothing), the command is left unchanged. With a rule, the ID and the
        ' active tip both receive the converted tip. When the rule keeps alternate tips as
        ' comments, the command and its comment lines are queued for insertion after the command
        ' loop.
        Dim _NewTip As String
        Dim _ActualTipOfConvertedTipCommand As ConvertedTipCommand
        Try
            'Get the active parent of the selected tip command
            Dim _Parent = Cmd.Parent

            If LocConvertRuleTip IsNot Nothing Then
                Dim _IsSlaveArm As Boolean = Cmd.SlaveArm
                'Convert the tip id by the RenameConfig
                _NewTip = LocConvertRuleTip.ConvertTipID(Cmd.ID)
                ' ID and ActiveTipCommand.TipID are both set to the same converted value, so the
                ' command's name and its active tip agree.
                Cmd.ID = _NewTip
                'Re-add the converted tip
                Cmd.ActiveTipCommand.TipID = _NewTip
                Cmd.ReDraw()

                If LocConvertRuleTip.AlternateTipAsComment Then
                    'The current tipcommand (need that to place the comments for the tip command to the
                    '_ListOfConvertedTipCommand later.
                    _ActualTipOfConvertedTipCommand = New ConvertedTipCommand
                    ' The entry is listed before its fields are filled; DoWork reads Comments and
                    ' ConvertedCmd only after the command loop, when both are set.
                    _ListOfConvertedTipCommand.Add(_ActualTipOfConvertedTipCommand)
                    'Save the converted command and the list of the alternated tipcommand
                    'for the tipcommand that was converted.
                    _ActualTipOfConvertedTipCommand.Comments = LocConvertRuleTip.Get_AlternateTip_Comment(_NewTip)
                    _ActualTipOfConvertedTipCommand.ConvertedCmd = Cmd
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error by proceding datas in Class_MessprogrammeErstellen.Process_ConvertRuleTip", MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Picks one branch by command kind, checked in this order: type 752, flow control, active tip,
    ''' feature, dimension, comment, load probe, load machine. A command that matches several kinds
    ''' is handled only by the first. Each branch also checks its own workspace switch.
    ''' VM_RenamConfig is typed Object and cast to ViewModel_RenameConfiguration at each use.
    ''' </summary>
    Private Sub Process_PCDCommand(ByRef cmd As Command, VM_RenamConfig As Object, ByRef I As Integer, ByRef LocListOfConvertedTipCommand As List(Of ConvertedTipCommand))
        Try

            Dim _NewID As String

            Dim _Parent = cmd.Parent
            If CInt(cmd.Type) = 752 Then
                If i_VM_Workspace.VM_WorkspaceSettings.RenameIDs Then
                    If CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_ConvertIDRules IsNot Nothing Then
                        ' Each Group rule receives the ID produced by the rule before it, so the
                        ' rules chain and their order changes the result. Any result is written,
                        ' including an empty one.
                        For Each ConvertRuleID As ViewModel_ConvertRuleID In CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_ConvertIDRules
                            Dim SearchIDRule As Class_ConvertRuleID = ConvertRuleID.Read_ConvertRuleID
                            If SearchIDRule.TargetCommand = ENUM_TARGET_PCDCOMMAND.Group Then
                                _NewID = SearchIDRule.ConvertID(cmd.ID)
                                cmd.ID = _NewID
                                cmd.ReDraw()
                            End If
                        Next
                    End If
                End If

            ElseIf cmd.IsFlowControl() Then
                If i_VM_Workspace.VM_WorkspaceSettings.RenameIDs Then
                    If CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_ConvertIDRules IsNot Nothing Then

                        ' Records the search patterns already applied to this command. Feature or
                        ' Dimension rules that share a pattern therefore convert the right side
                        ' only once: with patterns X, Y, X, the rules for X and Y run and the
                        ' second X is skipped.
                        Dim LocCopyListOfSearchPattern As New List(Of String)
                        For Each ConvertRuleID As ViewModel_ConvertRuleID In CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_ConvertIDRules
                            Dim SearchIDRule As Class_ConvertRuleID
                            SearchIDRule = ConvertRuleID.Read_ConvertRuleID()
                            ' A TargetCommand of Feature or Dimension converts the right side of the
                            ' expression. Label rules convert the command ID instead.
                            If SearchIDRule.TargetCommand = ENUM_TARGET_PCDCOMMAND.Feature OrElse
                               SearchIDRule.TargetCommand = ENUM_TARGET_PCDCOMMAND.Dimension Then


                                Dim invalid As Boolean = False
                                For Each CopyOfSearchPattern As String In LocCopyListOfSearchPattern

                                    If SearchIDRule.SearchPattern = CopyOfSearchPattern Then
                                        invalid = True
                                    End If
                                Next
                                If invalid = False Then

                                    LocCopyListOfSearchPattern.Add(SearchIDRule.SearchPattern)
                                    ' The right side is read afresh for each rule, so a later rule
                                    ' sees the result of an earlier one.
                                    Dim LocFlowCtrlCommand As FlowControlCmd = cmd.FlowControlCommand
                                    Dim RightSide As String = LocFlowCtrlCommand.GetRightSideOfExpression

                                    ' An empty right side is not converted; an unchanged result
                                    ' leaves the command untouched, and only a changed one is
                                    ' written back.
                                    If RightSide <> "" Then
                                        Dim ConvertedRightSide As String = SearchIDRule.ConvertID(RightSide)
                                        If Not String.Equals(RightSide, ConvertedRightSide) Then
                                            LocFlowCtrlCommand.SetRightSideOfAssignment(ConvertedRightSide)
                                            cmd.ReDraw()
                                        End If
                                    End If


                                End If
                            ElseIf SearchIDRule.TargetCommand = ENUM_TARGET_PCDCOMMAND.Label Then
                                Dim _FlowControlCommand = cmd.FlowControlCommand
                                ' Label rules take the command's own ID. An empty or Nothing
                                ' result leaves the ID as it was, unlike the Group branch, which
                                ' writes any result.
                                Dim ConvertedRightSide As String = SearchIDRule.ConvertID(cmd.ID)
                                If Not String.IsNullOrEmpty(ConvertedRightSide) Then
                                    cmd.ID = ConvertedRightSide
                                    cmd.ReDraw()
                                End If
                            End If
                        Next
                    End If
                End If

            ElseIf cmd.IsActiveTip Then

                ' Stays Nothing when the switch is on but no matching arm rule exists, and
                ' Process_ConvertRuleTip then leaves the command as it is. The slave arm also
                ' needs a dual-arm configuration; the master arm does not.
                Dim _ConvertRuleTip As Class_ConvertRuleTip = Nothing
                If i_VM_Workspace.VM_WorkspaceSettings.RenameTipCommands Then
                    'Get the convert-rule-class of the tipcommand
                    'and convert the tip id and re-add to cmd.id
                    If cmd.MasterArm AndAlso CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_ConvertRuleTip_Arm1 IsNot Nothing Then

                        _ConvertRuleTip = CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_ConvertRuleTip_Arm1.ConvertRuleTip
                    ElseIf cmd.SlaveArm AndAlso
                            CType(VM_RenamConfig, ViewModel_RenameConfiguration).RenameConfiguration.IsDualArm AndAlso
                            CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_ConvertRuleTip_Arm2 IsNot Nothing Then

                        _ConvertRuleTip = CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_ConvertRuleTip_Arm2.ConvertRuleTip
                    End If
                    Process_ConvertRuleTip(_ConvertRuleTip, cmd, I, LocListOfConvertedTipCommand)
                End If

            Else

                If cmd.IsFeature Then

                    If i_VM_Workspace.VM_WorkspaceSettings.RenameIDs Then


                        If CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_ConvertIDRules IsNot Nothing Then
                            For Each ConvertRuleID As ViewModel_ConvertRuleID In CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_ConvertIDRules
                                Dim SearchIDRule As Class_ConvertRuleID
                                SearchIDRule = ConvertRuleID.Read_ConvertRuleID

                                ' Only rules with TargetCommand Feature apply to features. After
                                ' renaming, the feature is recomputed.
                                If SearchIDRule.TargetCommand = ENUM_TARGET_PCDCOMMAND.Feature Then
                                    ' Feature rules chain like the Group rules: each one receives
                                    ' the ID left by the previous one.
                                    Dim _NewDimensionID As String = cmd.ID
                                    _NewDimensionID = SearchIDRule.ConvertID(_NewDimensionID)
                                    cmd.ID = _NewDimensionID
                                    cmd.ReDraw()
                                    cmd.Compute()
                                End If

                            Next
                        End If
                    End If

                ElseIf cmd.IsDimension Then
                    If i_VM_Workspace.VM_WorkspaceSettings.RenameIDs Then


                        If CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_ConvertIDRules IsNot Nothing Then
                            ' Select turns each rule model into its Class_ConvertRuleID. The ID is
                            ' read from and written to DimensionCommand instead of cmd.ID, and
                            ' successive Dimension rules chain.
                            For Each ConvertRuleID As Class_ConvertRuleID In CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_ConvertIDRules.Select(Function(r) r.Read_ConvertRuleID)

                                If ConvertRuleID.TargetCommand = ENUM_TARGET_PCDCOMMAND.Dimension Then
                                    Dim LocDimensionCommand As DimensionCmd = cmd.DimensionCommand
                                    Dim _NewDimensionID As String = LocDimensionCommand.ID
                                    _NewDimensionID = ConvertRuleID.ConvertID(_NewDimensionID)
                                    LocDimensionCommand.ID = _NewDimensionID
                                    cmd.ReDraw()
                                End If

                            Next
                        End If
                    End If
                ElseIf cmd.IsComment Then
                    Dim _Count As Integer
                    Dim _NewComment As String
                    If i_VM_Workspace.VM_WorkspaceSettings.RenameIDs Then
                        If CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_ConvertIDRules IsNot Nothing Then
                            For Each ConvertRuleID As Class_ConvertRuleID In CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_ConvertIDRules.Select(Function(r) r.Read_ConvertRuleID)

                                Dim Kommentar As String
                                If ConvertRuleID.TargetCommand = ENUM_TARGET_PCDCOMMAND.Comment Then
                                    Dim _CommentCommand = cmd.CommentCommand
                                    _Count = 0
                                    Do
                                        _Count += 1
                                        Kommentar = cmd.GetExpression(CType(189, ENUM_FIELD_TYPES), _Count)

                                        If Kommentar = "" Then
                                            Kommentar = cmd.GetText(CType(189, ENUM_FIELD_TYPES), _Count)
                                        End If

                                        If _Count > 5 AndAlso Kommentar = "" Then
                                            Exit Do
                                        End If

                                        'Try to change the actual comment
                                        _NewComment = ConvertRuleID.ConvertID(Kommentar)
                                        ' A blank or whitespace result is not written, so a rule
                                        ' cannot clear a line; the new text is written as an
                                        ' expression even when the line was read as plain text.
                                        If Not String.IsNullOrWhiteSpace(_NewComment) Then
                                            'Konvertieren
                                            cmd.SetExpression(_NewComment, CType(189, ENUM_FIELD_TYPES), _Count)
                                            Trace.WriteLine(_NewComment)
                                        End If
                                    Loop
                                End If
                            Next
                        End If

                    End If
                ElseIf cmd.IsLoadProbe Then
                    Dim LocLoadProbe As LoadProbe = cmd.LoadProbeCommand
                    ' Read once before the rules; every rule compares with the name as it was
                    ' before any rule ran, so when several rules match, the last one written wins.
                    Dim ProbeFileName As String = LocLoadProbe.FileName
                    If i_VM_Workspace.VM_WorkspaceSettings.RenameProbeFiles AndAlso
                       CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_LoadProbeConvertRules IsNot Nothing Then
                        For Each ConvertRuleProbeName As Class_ConvertRuleProbeName In CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_LoadProbeConvertRules.ConvertRulesProbeName
                            Dim NewProbeName As String = String.Empty
                            'Switch between the original and the renamed probe file
                            If String.Equals(ConvertRuleProbeName.OriginalProbeName, ProbeFileName) Then
                                ' Rules work both ways: with original P1 and renamed P2, a program
                                ' loading P1 gets P2 and one loading P2 gets P1. String.Equals
                                ' compares ordinally and case-sensitively, so p1 does not match
                                ' P1.
                                NewProbeName = ConvertRuleProbeName.RenamedProbeName
                            ElseIf String.Equals(ConvertRuleProbeName.RenamedProbeName, ProbeFileName) Then
                                NewProbeName = ConvertRuleProbeName.OriginalProbeName
                            End If

                            If Not String.IsNullOrEmpty(NewProbeName) Then
                                LocLoadProbe.FileName = NewProbeName
                                cmd.ReDraw()
                            End If
                        Next
                    End If
                ElseIf cmd.IsLoadMachine Then
                    Dim LocLoadMachine As LoadMachine = cmd.LoadMachineCommand
                    ' Same two-way exchange as for probe files, using the entries in
                    ' ConvertRulesLoadMachine; their OriginalProbeName and RenamedProbeName fields
                    ' hold machine names here, compared with the name read once before the loop.
                    Dim MachineName As String = LocLoadMachine.MachineName
                    If i_VM_Workspace.VM_WorkspaceSettings.RenameVirtualMachines AndAlso
                       CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_LoadMachineConvertRules IsNot Nothing Then
                        For Each ConvertRuleMachineName As Class_ConvertRuleProbeName In CType(VM_RenamConfig, ViewModel_RenameConfiguration).VM_LoadMachineConvertRules.ConvertRulesLoadMachine
                            Dim NewMachineName As String = String.Empty
                            'Switch between the original and the renamed machine
                            If String.Equals(ConvertRuleMachineName.OriginalProbeName, MachineName) Then
                                NewMachineName = ConvertRuleMachineName.RenamedProbeName
                            ElseIf String.Equals(ConvertRuleMachineName.RenamedProbeName, MachineName) Then
                                NewMachineName = ConvertRuleMachineName.OriginalProbeName
                            End If

                            If Not String.IsNullOrEmpty(NewMachineName) Then
                                LocLoadMachine.MachineName = NewMachineName
                                cmd.ReDraw()
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            ' Shown per command, so each failing command produces one message box and the loop in
            ' DoWork continues with the next command.
            MessageBox.Show(ex.Message, "Error by proceding datas in Class_MessprogrammeErstellen.Process_PCDCommand", MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Signature the result callback must match; DelegatePCDRenameResult points to
    ''' PCDRenameResultTaskDialog unless it is reassigned.
    ''' </summary>
    Public Delegate Sub PCDRenameResultDelegate(ByRef VM_WorkSpace As ViewModel_WorkSpace)

    ''' <summary>
    ''' Show the renaming result with taskdialog
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PCDRenameResultTaskDialog(ByRef VM_WorkSpace As ViewModel_WorkSpace)
        ' Builds two parallel lists: button labels and FileAndFolder. Index 0 holds the original
        ' program, followed by each converted .prg that exists for the marked configurations. A
        ' last label for a folder is added without a file entry. The clicked command button index
        ' selects from these lists.
        Try
            'Variable to indicate that the number of filder and file to open
            Dim NumberOfFolderAndFileIdentifier As String = String.Empty

            ' The stored program path is required; without it the exception goes to the message
            ' box below and no dialog appears.
            If String.IsNullOrEmpty(VM_WorkSpace.VM_WorkspaceSettings.PartProgram) Then Throw New Exception("No Partprogram exist.")
            Dim PPFileInfo As New System.IO.FileInfo(VM_WorkSpace.VM_WorkspaceSettings.PartProgram)

            'TaskDialog: Create the task dialog's options and set them
            Dim opt As New TaskDialogInterop.TaskDialogOptions()

            'TaskDialog: Optional: Inline buttons
            Dim buttonLabels As New List(Of String)
            Dim FileAndFolder As New List(Of System.IO.FileInfo)
            buttonLabels.Add(Localize.TaskDialogResult.Open & " - " & Localize.TaskDialogResult.OriginalMeasurementRoutine & ": " & PPFileInfo.Name)
            FileAndFolder.Add(PPFileInfo)
            For Each renameconfig As ViewModel_RenameConfiguration In VM_WorkSpace.VM_RenameConfigurations
                If renameconfig.IsMarkedToUseIt Then

                    'TaskDialog: Add FileAndFolder to list
                    Dim _FileName As System.IO.FileInfo

                    ' A configuration whose converted file is missing on disk gets no button, so
                    ' there can be fewer converted entries than marked configurations.
                    _FileName = renameconfig.Get_FilenameOfConvertedPartProgram(PPFileInfo.FullName, ViewModel_RenameConfiguration.ENUM_FILETYPE.PRG)
                    If _FileName IsNot Nothing Then
                        If _FileName.Exists Then

                            'TaskDialog: Change in Open-Text
                            buttonLabels.Add(Localize.TaskDialogResult.Open & " - " & renameconfig.Name & ": " & _FileName.Name)
                            FileAndFolder.Add(_FileName)

                        End If
                    End If
                End If
            Next

            ' Two entries mean one converted file besides the original, and the folder label then
            ' uses the one-file text. Otherwise the label names the folder of the last entry,
            ' which is the program's own folder when only the original is listed.
            If FileAndFolder.Count = 2 Then
                'TaskDialog: Change in Open-Text
                buttonLabels.Add(Localize.TaskDialogResult.Open & " - " & Localize.TaskDialogResult.FolderOneFileOnly & ": " & FileAndFolder(1).DirectoryName)
            Else
                'TaskDialog: Change in Open-Text
                buttonLabels.Add(Localize.TaskDialogResult.Open & " - " & Localize.TaskDialogResult.Folder & ": " & FileAndFolder(FileAndFolder.Count - 1).DirectoryName)
            End If

            'TaskDialog: Specify command buttons
            Dim buttons As String() = buttonLabels.ToArray()

            'TaskDialog: MainInstructionText (Overviewtext)
            Dim _MainInstructionText As String = CStr(FileAndFolder.Count - 1) & " " & Localize.TaskDialogResult.Content & vbCrLf

            'TaskDialog: Contenttext
            If FileAndFolder.Count = 2 Then
                ' Count minus 1 is the number of converted files: with 3 entries the content
                ' starts with 2 and the plural text, with 2 entries with 1 and the one-file text.
                _MainInstructionText = CStr(FileAndFolder.Count - 1) & " " & Localize.TaskDialogResult.ContentOneFileOnly & vbCrLf
            End If

            Dim AdditionalText As String = String.Empty

            Dim buttonDetails As String = "Details anzeigen"
            Dim buttonLessDetails As String = "Show less details"

            'Start the taskDialog
            Dim result As TaskDialogInterop.TaskDialogResult = Nothing

            opt.AllowDialogCancellation = True
            opt.Owner = VM_WorkSpace.Window_Main
            opt.Title = VM_WorkSpace.Window_Main.Title
            opt.MainInstruction = Localize.TaskDialogResult.MainInstruction
            'TaskDialog: Set Content-Text
            opt.Content = _MainInstructionText & AdditionalText
            opt.MainIcon = TaskDialogInterop.VistaTaskDialogIcon.Information 'Icon
            'TaskDialog: Add inline command buttons
            opt.CommandButtons = buttons

            ' The expanded info is shown open at first; the two labels above switch it between
            ' fewer and more details.
            opt.ExpandedByDefault = True
            opt.ExpandedInfo = Localize.TaskDialogResult.ExpandedInfo
            opt.ShowDetails = buttonDetails
            opt.HideDetails = buttonLessDetails

            'Callback data
            opt.CallbackData = VM_WorkSpace

            ' set custom icon
            opt.CustomMainIcon = My.Resources.PCDRenameTool

            'Create the taskdialog and show it
            Dim tdc As New TaskDialogInterop.TaskDialog()
            result = Nothing

            'Show the taskdialog and get the result
            result = TaskDialogInterop.TaskDialog.Show(opt)

            ' CommandButtonResult is Nothing when the dialog closes without a command button, for
            ' example by cancelling, which AllowDialogCancellation permits; nothing is opened
            ' then.
            If result.CommandButtonResult IsNot Nothing Then
                'TaskDialog: If command button was clicked
                If result.CommandButtonResult = FileAndFolder.Count Then
                    'TaskDialog: if last button was clicked, open the folder
                    Dim StartInfo As New ProcessStartInfo() With {.ErrorDialog = True, .UseShellExecute = True}
                    ' The folder button is the last one, at index Count, one past the last file
                    ' entry, and it opens the folder of the last file entry. With entries
                    ' original, part_A.prg and part_B.prg, button 3 opens the Converted folder. If
                    ' that file is missing, FileName stays empty.
                    If FileAndFolder(FileAndFolder.Count - 1) IsNot Nothing AndAlso FileAndFolder(FileAndFolder.Count - 1).Exists Then
                        StartInfo.FileName = FileAndFolder(FileAndFolder.Count - 1).DirectoryName
                    End If
                    System.Diagnostics.Process.Start(StartInfo)
                Else
                    ' File buttons 0 to Count minus 1 map directly to FileAndFolder. The file is
                    ' opened in the application only when no program is open there; otherwise the
                    ' click does nothing.
                    If i_PCD IsNot Nothing Then
                        If i_PCD.PartPrograms IsNot Nothing Then
                            If i_PCD.PartPrograms.Count = 0 Then
                                'if one of the open button was clicked, open the related file
                                i_PCD.PartPrograms.Open(FileAndFolder(result.CommandButtonResult.Value).FullName, "")
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error by doing the async work in BackgorundWorker", MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Called just before RunWorkerAsync; it resets _Date1 so that the tick and Completed measure
    ''' from the same start. Each run creates a new timer and attaches the Tick handler to it.
    ''' </summary>
    Private Sub Start_DispatcherTimer()
        _Date1 = Date.Now
        _DispatcherTimer = New System.Windows.Threading.DispatcherTimer()
        ' A one-second interval, so the elapsed-time text changes once per second.
        _DispatcherTimer.Interval = New TimeSpan(0, 0, 1)
        AddHandler _DispatcherTimer.Tick, AddressOf dispatcherTimer_Tick
        ' Setting IsEnabled starts the timer; a DispatcherTimer ticks on the dispatcher of the
        ' thread that created it, here the UI thread.
        _DispatcherTimer.IsEnabled = True
    End Sub

    ''' <summary>
    ''' Formats the time since _Date1 and sends it through the worker as a
    ''' ViewModel_TextBoxProperties, which ProgressChanged writes into the timer textbox.
    ''' </summary>
    Private Sub dispatcherTimer_Tick(sender As Object, e As EventArgs)
        Dim _VM_TextBoxProperties As ViewModel_TextBoxProperties
        ' The empty handler swallows failures, so a failed tick only leaves the display unchanged
        ' until the next tick.
        Try
            Dim _Date2 As Date = Date.Now
            Dim ts As New TimeSpan(_Date2.Ticks - _Date1.Ticks)

            ' With 3725 seconds elapsed, Hours is 1, Minutes 2 and Seconds 5, padded to 01:02:05;
            ' days are not shown, so the hours start again from 00 after 24.
            ElapsedTime = ts.Hours.ToString.PadLeft(2, "0"c) & ":" & ts.Minutes.ToString.PadLeft(2, "0"c) & ":" & ts.Seconds.ToString.PadLeft(2, "0"c)
            _VM_TextBoxProperties = New ViewModel_TextBoxProperties
            _VM_TextBoxProperties.Text = ElapsedTime
            ' The user state type tells ProgressChanged this is a timer update, so the progress
            ' value 0 is never applied to the bar.
            _AsyncWorker.ReportProgress(0, _VM_TextBoxProperties)
            ' Makes WPF re-evaluate the CanExecute state of commands, so bound controls refresh
            ' their enabled state every second while the run lasts.
            CommandManager.InvalidateRequerySuggested()
        Catch ex As Exception

        End Try

    End Sub

End Module
