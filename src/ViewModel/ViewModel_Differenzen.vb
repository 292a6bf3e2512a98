' Holds the state of a dialog that deals with convert rules that differ between the workspace and
' the file system, raising PropertyChanged for most of its properties so bound views refresh.
' Three lazily built commands each hand the current workspace to a separate module routine that
' keeps or renames a rule. Find_NextFreeNameInFilesystem builds file names in the workspace's
' rules directory from the second compared rule's name. It needs VM_Workspace and
' VM_CompareTwoConvertRules to be set before it is called.
Imports PCDMIS_RenameTool.PCDMISModul_ConvertRules
Imports System.IO
Imports System.Windows
Imports MTObservableCollection

Namespace ViewModel
Partial Public Class ViewModel_Differenzen
    Inherits ViewModel_Base

    Private _VM_DifferenteConvertRules As MTObservableCollection(Of ViewModel_ConvertRuleID)
    Private _VM_CompareTwoConvertRules As ViewModel_CompareTwoConvertRules
    Private _VM_Workspace As ViewModel_WorkSpace
    Private _Window_DifferenteConvertRules As Window_DifferenteConvertRules
    Private _FI_RenamedConvRule As FileInfo

    ''' <summary>
    ''' Only the workspace is set here, so the other properties stay Nothing until a caller assigns
    ''' them.
    ''' </summary>
    Public Sub New(ByVal VM_TheWorkspace As ViewModel_WorkSpace)
        _VM_Workspace = VM_TheWorkspace
    End Sub

#Region "Klassen"
    Public Property VM_DifferenteConvertRules As MTObservableCollection(Of ViewModel_ConvertRuleID)
        Get
            Return _VM_DifferenteConvertRules
        End Get
        Set(value As MTObservableCollection(Of ViewModel_ConvertRuleID))
            _VM_DifferenteConvertRules = value
            OnPropertyChanged("VM_DifferenteConvertRules")
        End Set
    End Property
    Public Property VM_CompareTwoConvertRules As ViewModel_CompareTwoConvertRules
        Get
            Return _VM_CompareTwoConvertRules
        End Get
        Set(value As ViewModel_CompareTwoConvertRules)
            _VM_CompareTwoConvertRules = value
            OnPropertyChanged("VM_CompareTwoConvertRules")
        End Set
    End Property
    Public Property VM_Workspace As ViewModel_WorkSpace
        Get
            Return _VM_Workspace
        End Get
        Set(value As ViewModel_WorkSpace)
            _VM_Workspace = value
            OnPropertyChanged("VM_Workspace")
        End Set
    End Property
    Public Property Window_DifferenteConvertRules As Window_DifferenteConvertRules
        Get
            Return _Window_DifferenteConvertRules
        End Get
        Set(value As Window_DifferenteConvertRules)
            _Window_DifferenteConvertRules = value
            OnPropertyChanged("Window_DifferenteConvertRules")
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other properties, this auto-property raises no PropertyChanged, so bindings are
    ''' not told when it changes.
    ''' </summary>
    Public Property ExitFromDialog As ENUM_EXITFROMDIALOG
    Public Property FI_RenamedConvRule As FileInfo
        Get

            Return _FI_RenamedConvRule
        End Get
        Set(value As FileInfo)
            _FI_RenamedConvRule = value
            OnPropertyChanged("FI_RenamedConvRule")
        End Set
    End Property

#End Region

#Region "Commands"
    Private _CommandKeepIDConvertRuleFromFilesystem As RelayCommand
    Private _CommandKeepIDConvertRuleFromWorkspace As RelayCommand
    Private _CommandRenameIDConvertRuleFromWorkspace As RelayCommand
    Public ReadOnly Property CommandKeepIDConvertRuleFromFilesystem As RelayCommand
        Get
            ' Each command is built on the first read and then cached, so every binding gets the
            ' same instance. Its can-execute function returns True, so it is always enabled.
            If _CommandKeepIDConvertRuleFromFilesystem Is Nothing Then
                _CommandKeepIDConvertRuleFromFilesystem = New RelayCommand(
                    Sub()
                        ' The lambda reads VM_Workspace when it runs, not when it is built, so
                        ' reassigning the property changes the workspace the command acts on.
                        Module_KeepIDConvertRuleFromFilesystem.KeepIDConvertRuleFromFilesystem(VM_Workspace)
                        Trace.WriteLine("")
                    End Sub, Function() True)
            End If
            Return _CommandKeepIDConvertRuleFromFilesystem
        End Get
    End Property
    Public ReadOnly Property CommandKeepIDConvertRuleFromWorkspace As RelayCommand
        Get
            If _CommandKeepIDConvertRuleFromWorkspace Is Nothing Then
                _CommandKeepIDConvertRuleFromWorkspace = New RelayCommand(
                    Sub()
                        Module_KeepIDConvertRuleFromWorkspace.KeepIDConvertRuleFromWorkspace(VM_Workspace)
                        Trace.WriteLine("")
                    End Sub, Function() True)
            End If
            Return _CommandKeepIDConvertRuleFromWorkspace
        End Get
    End Property
    Public ReadOnly Property CommandRenameIDConvertRuleFromWorkspace As RelayCommand
        Get
            If _CommandRenameIDConvertRuleFromWorkspace Is Nothing Then
                _CommandRenameIDConvertRuleFromWorkspace = New RelayCommand(
                    Sub()
                        Module_RenameIDConvertRuleFromWorkspace.RenameIDConvertRuleFromWorkspace(VM_Workspace)
                        Trace.WriteLine("")
                    End Sub, Function() True)
            End If
            Return _CommandRenameIDConvertRuleFromWorkspace
        End Get
    End Property
#End Region

#Region "Functions"
    ''' <summary>
    ''' Returns the full path of a free file name, or String.Empty if none is found or an error
    ''' occurs. It also leaves the chosen candidate in FI_RenamedConvRule.
    ''' </summary>
    Public Function Find_NextFreeNameInFilesystem() As String

        Dim fid_TempConvRule As FileInfo
        Dim counter_Renaming As Integer
        Dim strFi_TempConvRule As String
        Dim strFI_RenamedConvRule As String
        Dim strFI_Conv As String

        strFI_Conv = String.Empty

        Try


            ' The directory path and rule name are joined without adding a separator. With rule
            ' name "R", the first candidate ends in "R_neu.xml".
            strFi_TempConvRule = VM_Workspace.VM_FileSystem.DI_Rules.FullName & VM_CompareTwoConvertRules.VM_ConvertRuleTwo.ConvertRuleForID.Name & "_neu.xml"
            fid_TempConvRule = New FileInfo(strFi_TempConvRule)

            If Not (fid_TempConvRule.Exists) Then
                FI_RenamedConvRule = fid_TempConvRule
                strFI_Conv = fid_TempConvRule.FullName
            Else
                ' The numbered fallback drops the "_neu" suffix. With rule name "R", it tries
                ' "R1.xml", then "R2.xml", and so on. If all 1000 names exist, strFI_Conv stays
                ' empty.
                For counter_Renaming = 1 To 1000
                    strFI_RenamedConvRule = VM_Workspace.VM_FileSystem.DI_Rules.FullName & VM_CompareTwoConvertRules.VM_ConvertRuleTwo.ConvertRuleForID.Name & "" & CStr(counter_Renaming) & ".xml"
                    ' Assigning the property raises PropertyChanged on every attempt. Afterwards
                    ' it holds the last candidate checked.
                    FI_RenamedConvRule = New FileInfo(strFI_RenamedConvRule)

                    If Not (FI_RenamedConvRule.Exists) Then
                        strFI_Conv = FI_RenamedConvRule.FullName
                        Exit For
                    End If
                Next
            End If



        Catch ex As Exception

            ' Any exception is shown in a message box, including one from a null VM_FileSystem,
            ' VM_CompareTwoConvertRules or VM_ConvertRuleTwo. The function then returns whatever
            ' strFI_Conv held, which is normally empty.
            MessageBox.Show(ex.Message, "Fehler")

        End Try

        Return strFI_Conv

    End Function
#End Region

End Class
End Namespace
