' Code-behind for the main window. The constructor runs first: it builds the title, maximizes the
' window and links the window to the workspace view model taken from its DataContext. The Loaded
' handler later uses that view model to attach a PCD instance. Errors in each step are caught and
' shown in a message box instead of being rethrown.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Ink
Imports System.Windows.Automation
Imports PCDMIS_RenameTool.ViewModel
Imports PCDMIS_RenameTool.Interfaces
Imports System.Runtime.InteropServices
Imports PCDLRN
Imports PCDMIS_RenameTool.Helper
Imports PCDMIS_RenameTool.Helper.PCD_Helper
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Windows.Threading
Imports Microsoft.Win32
Imports System.Resources
Imports System.Security
Imports System.Security.Permissions
Imports Xceed.Wpf.AvalonDock
Imports Xceed.Wpf.AvalonDock.Layout
Imports Xceed.Wpf.AvalonDock.Layout.Serialization
Imports PCDMIS_RenameTool.ViewModel.SubClasses
Imports System.Runtime.InteropServices.Marshal
Imports PCDMIS_RenameTool.Helper.FormatHelper
Imports PCDMIS_RenameTool.Helper.EverythingHelper
Imports GalaSoft.MvvmLight.Messaging
Imports MTObservableCollection
Imports PCDMIS_RenameTool.My
Imports System.Windows.Shell
Imports System.Diagnostics.Stopwatch
Imports PCDMIS_RenameTool.ViewModel.SubClasses.PCDItem
Imports PCDMIS_RenameTool.Helper.Everything_SDK.DLLWrapper
Imports PCDMIS_RenameTool.Helper.TaskDlg_Helper
Imports PCDMIS_RenameTool.Helper.My_ResourcesHelper
Imports WPFToolTip = System.Windows.Controls.ToolTip
Imports System.Drawing


Partial Public Class Window_Main

#Region "Declarations"

    Dim i_VM_WorkSpace As ViewModel_WorkSpace


#End Region 'Declarations

    ''' <summary>
    ''' Initializes me.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Try

            ' Stores this window in the shared m_Window_Main reference before anything else reads
            ' it.
            m_Window_Main = Me

            m_Window_Main.Title = Get_WindowTitle()

            m_Window_Main.WindowState = WindowState.Maximized

            ' InitializeComponent must run first so that the DataContext set in XAML exists. If
            ' the DataContext is not a ViewModel_WorkSpace, the field becomes Nothing, the next
            ' line throws, and the Catch shows the message.
            i_VM_WorkSpace = TryCast(Me.DataContext, ViewModel_WorkSpace)


            ' Gives the view model a back reference, so both sides reach each other.
            i_VM_WorkSpace.Window_Main = Me

            Trace.WriteLine("Window_Main.New")

            Trace.Flush()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "NotificationLocale__GeneralMsgBoxTitle_Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

    End Sub


    Private Sub Window_Main_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Try

            Trace.WriteLine("Window_Main_Loaded")

            Trace.WriteLine("AAA action")
            ' Relies on the view model captured in the constructor. The connect helper handles its
            ' own errors and may return Nothing.
            i_VM_WorkSpace.VM_PCD.PCD = PCDConnectNS.PCDConnect.Get_PCDMISInstanceIfPossibleAndMangeAllErrors()

            ' Only shows the instance when a connection was obtained.
            If i_VM_WorkSpace.VM_PCD.PCD IsNot Nothing Then
                i_VM_WorkSpace.VM_PCD.PCD.Visible = True
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "NotificationLocale__GeneralMsgBoxTitle_Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

    End Sub

    Public Function Get_WindowTitle(Optional IsApplicationReady As Boolean = False) As String
        ' If anything below throws, the caller receives this empty string as the title.
        Get_WindowTitle = String.Empty
        Try

            Dim MyTitle As String = "Main__WindowTitle"

            'https://docs.microsoft.com/en-us/dotnet/api/microsoft.visualbasic.applicationservices.assemblyinfo?view=netframework-4.7.2
            Dim AsmVer As Version = Nothing
            With My.Application.Info
                AsmVer = .Version
            End With


            MyTitle += " V" + AsmVer.Major.ToString + "." + AsmVer.Minor.ToString + "." + AsmVer.Build.ToString

            If Environment.Is64BitProcess Then
                MyTitle = MyTitle & "Main__WindowTitle_64Bit"
            Else
                MyTitle = MyTitle & "Main__WindowTitle_32Bit"
            End If

            Get_WindowTitle = MyTitle

        Catch ex As Exception
            MessageBox.Show(ex.Message, "NotificationLocale__GeneralMsgBoxTitle_Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Function


End Class
