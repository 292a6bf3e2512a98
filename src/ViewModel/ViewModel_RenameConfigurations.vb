' Keeps a workspace's rename configurations as an observable list of view models, with a
' name-sorted view and commands to add, copy, edit, remove and import configurations. The
' constructors wrap business configurations in view models and attach the collection's default
' ListCollectionView, sorted ascending by Name. Several commands then go through that view.
' Selection is held in two places: SelectedIndex pushes the item to the workspace's
' ActiveDocument, and SelectedItem sets the item's IsActive flag. UpdateView must follow any
' change to membership or names, because it rebuilds the workspace's _files list in the view's
' sorted order.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows.Data
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Namespace ViewModel
''' <summary>
''' Deriving from ObservableCollection lets bindings see adds and removes. The commands below are
''' created lazily on first access and cached in private fields, so each property always returns the
''' same RelayCommand instance.
''' </summary>
<Serializable()>
Public Class ViewModel_RenameConfigurations
    Inherits ObservableCollection(Of ViewModel_RenameConfiguration)
    Implements ICloneable
    ''' <summary>
    ''' Builds an empty list tied to a workspace. RenameConfigurationsView stays Nothing here, so
    ''' Find_ByID, UpdateView and the commands that go through the view need it assigned before use.
    ''' </summary>
    Sub New(ByRef _ViewModel_WorkSpace As ViewModel_WorkSpace)
        Try
            _VM_WorkSpace = _ViewModel_WorkSpace
        Catch ex As Exception
            MessageBox.Show(ex.Message, Localize.Header.Error, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

    End Sub 'New

    ''' <summary>
    ''' Wraps each business configuration in a view model, in the order the source enumerates them,
    ''' then sets up the sorted view. A Nothing source returns early: the list stays empty and
    ''' RenameConfigurationsView stays Nothing.
    ''' </summary>
    Sub New(ByRef RenameConfigurations As BussinessData.Class_Konfigurations, ByRef VM_TheWorkspace As ViewModel_WorkSpace)
        Try
            _VM_WorkSpace = VM_TheWorkspace
            If RenameConfigurations Is Nothing Then
                Return
            End If
            For Each actConfig As BussinessData.Class_Konfiguration In RenameConfigurations
                Me.Add(New ViewModel_RenameConfiguration(actConfig, VM_TheWorkspace, Nothing))
            Next

            ' Goes through the SelectedIndex setter, so the workspace's ActiveDocument becomes
            ' Me(0). That is the first item in insertion order, not the first by name, because the
            ' sort below applies only to the view and leaves the collection's own order unchanged.
            If Me.Count > 0 Then
                SelectedIndex = 0
            End If

            ' For an IList such as this collection, WPF's default view is a ListCollectionView. It
            ' is shared by every binding that uses the collection without its own view, so all of
            ' them see the same sort.
            RenameConfigurationsView = TryCast(CollectionViewSource.GetDefaultView(Me), ListCollectionView)
            ' Clears first so that building over a default view that already has a Name sort does
            ' not stack a second, duplicate description.
            RenameConfigurationsView.SortDescriptions.Clear()
            RenameConfigurationsView.SortDescriptions.Add(New SortDescription("Name", ListSortDirection.Ascending))

            ' Logs a timestamp for each construction to the trace listeners.
            Trace.WriteLine("ViewModel_RenameConfigurations: Creation Time: " & Helper_NS.DateHelper.GetTime)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Localize.Header.Error, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try


    End Sub 'New

    ''' <summary>
    ''' Copy constructor. Each configuration is deep-copied as it stands, so editing the copy leaves the
    ''' source list's data untouched. The copy gets its own name-sorted view, as it may become the
    ''' live list.
    ''' </summary>
    Sub New(ByRef LocViewModel_RenameConfigurations As ViewModel_RenameConfigurations, ByRef VM_TheWorkSpace As ViewModel_WorkSpace)
        Try
            _VM_WorkSpace = VM_TheWorkSpace
            ' Writes the backing field directly, so ActiveDocument is not changed and no change
            ' notification is raised during copying.
            _SelectedIndex = LocViewModel_RenameConfigurations.SelectedIndex
            For Each ActConfig As ViewModel_RenameConfiguration In LocViewModel_RenameConfigurations
                Dim mRenameConfiguration As BussinessData.Class_Konfiguration = ActConfig.Read_RenameConfig
                Me.Add(New ViewModel_RenameConfiguration(mRenameConfiguration, VM_TheWorkSpace, Nothing))
            Next
            ' Only the Name sort is added here; no Clear is done before it.
            RenameConfigurationsView = TryCast(CollectionViewSource.GetDefaultView(Me), ListCollectionView)
            RenameConfigurationsView.SortDescriptions.Add(New SortDescription("Name", ListSortDirection.Ascending))
        Catch ex As Exception
            MessageBox.Show(ex.Message, Localize.Header.Error, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

    End Sub 'New


    ''' <summary>
    ''' Bound and walked by the commands. Positions in this view follow name order and differ from
    ''' positions in the collection itself, so an index taken from one must never be used to address
    ''' the other. For example, with items [Zeta, Alpha], Alpha is collection index 1 but view index
    ''' 0.
    ''' </summary>
    Public Property RenameConfigurationsView As ListCollectionView

    ''' <summary>
    ''' Stores nothing itself: it reads and writes the workspace settings' ButtonSize, so it needs
    ''' _VM_WorkSpace to be set. Only this collection raises the change notification.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()>
    <System.ComponentModel.Browsable(False)>
    Property ButtonSize As Integer
        Get
            Return _VM_WorkSpace.VM_WorkspaceSettings.ButtonSize
        End Get
        Set(value As Integer)
            _VM_WorkSpace.VM_WorkspaceSettings.ButtonSize = value
            OnPropertyChanged(New PropertyChangedEventArgs("ButtonSize"))
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing without a workspace. The error handlers throughout read Localize.Header, so
    ''' they rely on a workspace being attached.
    ''' </summary>
    Public ReadOnly Property Localize As Localize
        Get
            If VM_WorkSpace Is Nothing Then
                Return Nothing
            Else
                Return VM_WorkSpace.Localize
            End If
        End Get
    End Property


    ''' <summary>
    ''' Falls back to a new ScaleTransform, which has ScaleX and ScaleY of 1, so bindings always
    ''' receive an object even when no workspace is attached.
    ''' </summary>
    Public ReadOnly Property ScaleTransform As ScaleTransform
        Get
            If VM_WorkSpace IsNot Nothing Then
                Return VM_WorkSpace.ScaleTransform
            Else
                Return New ScaleTransform
            End If
        End Get
    End Property

    ''' <summary>
    ''' Indexes the collection itself (Me(value)), not the sorted view. A value of -1 is only stored
    ''' and announced. A value of 0 or more also makes that item the workspace's ActiveDocument, so
    ''' it must be below Count. SelectedItem is not updated here.
    ''' </summary>
    Public Property SelectedIndex As Integer
        Get
            Return _SelectedIndex
        End Get
        Set(ByVal value As Integer)
            _SelectedIndex = value

            If VM_WorkSpace IsNot Nothing And value > -1 Then
                VM_WorkSpace.ActiveDocument = Me(value)
            End If

            OnPropertyChanged(New PropertyChangedEventArgs("SelectedIndex"))
        End Set
    End Property
    ''' <summary>
    ''' Backing field. The copy constructor writes it directly to skip the setter's side effects.
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _SelectedIndex As Integer


    ''' <summary>
    ''' Setting an item marks it active, but only when a workspace is attached and the item is not
    ''' already active. Setting Nothing just stores and announces. SelectedIndex is not kept in step
    ''' with this property.
    ''' </summary>
    Public Property SelectedItem As ViewModel_RenameConfiguration
        Get
            Return _SelectedItem
        End Get
        Set(ByVal value As ViewModel_RenameConfiguration)
            _SelectedItem = value

            If VM_WorkSpace IsNot Nothing Then
                If SelectedItem IsNot Nothing AndAlso Not SelectedItem.IsActive Then
                    SelectedItem.IsActive = True
                End If
            End If
            OnPropertyChanged(New PropertyChangedEventArgs("SelectedItem"))
        End Set
    End Property
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _SelectedItem As ViewModel_RenameConfiguration

    ''' <summary>
    ''' Plain stored value that raises a change notification. No other member of this class reads or
    ''' writes it.
    ''' </summary>
    Public Property EditableItem As ViewModel_RenameConfiguration
        Get
            Return _EditableItem
        End Get
        Set(ByVal value As ViewModel_RenameConfiguration)
            _EditableItem = value
            OnPropertyChanged(New PropertyChangedEventArgs("EditableItem"))
        End Set
    End Property
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _EditableItem As ViewModel_RenameConfiguration

    ''' <summary>
    ''' Read live from the workspace's RenameConfigs, not built from this list's items;
    ''' GetRenameConfigs does that. Requires a workspace.
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property RenameConfigurations As BussinessData.Class_Konfigurations
        Get
            Return VM_WorkSpace.RenameConfigs
        End Get
    End Property


    ''' <summary>
    ''' Plain stored value with change notification; nothing here fills it.
    ''' </summary>
    Public Property DeepCopy_RenameConfigurations As BussinessData.Class_Konfigurations
        Get
            Return _DeepCopy_RenameConfigurations
        End Get
        Set(ByVal value As BussinessData.Class_Konfigurations)
            _DeepCopy_RenameConfigurations = value
            OnPropertyChanged(New PropertyChangedEventArgs("DeepCopy_RenameConfigurations"))
        End Set
    End Property
    Private _DeepCopy_RenameConfigurations As BussinessData.Class_Konfigurations

    Public Property VM_WorkSpace As ViewModel_WorkSpace
        Get
            Return _VM_WorkSpace
        End Get
        Set(ByVal value As ViewModel_WorkSpace)
            _VM_WorkSpace = value
            OnPropertyChanged(New PropertyChangedEventArgs("VM_WorkSpace"))
        End Set
    End Property
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _VM_WorkSpace As ViewModel_WorkSpace

    ''' <summary>
    ''' Null-safe, unlike VM_FileSystem below, which dereferences the workspace directly.
    ''' </summary>
    Public ReadOnly Property VM_WorkSpaceSettings As ViewModel_WorkspaceSettings
        Get
            If VM_WorkSpace Is Nothing Then
                Return Nothing
            Else
                Return VM_WorkSpace.VM_WorkspaceSettings
            End If

        End Get
    End Property

    Public ReadOnly Property VM_FileSystem As ViewModel_FileSystem
        Get
            Return VM_WorkSpace.VM_FileSystem
        End Get
    End Property

    ''' <summary>
    ''' Matches on Name with the static String.Equals, which is ordinal and case-sensitive. It walks
    ''' the sorted view, so with duplicate names the first one in name order is returned. It returns
    ''' Nothing when no name matches. If the view is missing, it also returns Nothing after showing
    ''' the error.
    ''' </summary>
    Public Function Find_ByID(sID As String) As ViewModel_RenameConfiguration
        Try
            For Each actConfig As ViewModel_RenameConfiguration In RenameConfigurationsView
                If String.Equals(actConfig.Name, sID) Then
                    Return actConfig
                End If

            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, Localize.Header.Error, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Passes straight to the base, so Add and Insert keep the standard collection-changed
    ''' notification.
    ''' </summary>
    Protected Overrides Sub InsertItem(index As Integer, item As ViewModel_RenameConfiguration)
        MyBase.InsertItem(index, item)
    End Sub

    ''' <summary>
    ''' Builds a new collection on each call, in collection order rather than name order, holding
    ''' each marked item's RenameConfiguration. For example, items A (marked), B (unmarked) and C
    ''' (marked) give [A, C]. With nothing marked, the result is empty, never Nothing.
    ''' </summary>
    Public Function GetRenameConfigs_MarkedToUseIt() As BussinessData.Class_Konfigurations
        Dim mRenameConfigurations As New BussinessData.Class_Konfigurations
        For Each actConfig As ViewModel_RenameConfiguration In Me
            If Not actConfig.IsMarkedToUseIt Then Continue For
            mRenameConfigurations.Add(actConfig.RenameConfiguration)
        Next
        Return mRenameConfigurations
    End Function

    ''' <summary>
    ''' Same as above without the marked filter. An empty list yields an empty collection.
    ''' </summary>
    Public Function GetRenameConfigs() As BussinessData.Class_Konfigurations
        Dim mRenameConfigurations As New BussinessData.Class_Konfigurations
        For Each actConfig As ViewModel_RenameConfiguration In Me
            mRenameConfigurations.Add(actConfig.RenameConfiguration)

        Next
        Return mRenameConfigurations

    End Function


#Region "Command"

    ''' <summary>
    ''' MemberwiseClone is shallow. The clone shares the workspace, the view and the cached
    ''' commands, whose actions still act on the original instance. Use DeepCopy for separate data.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function

    ''' <summary>
    ''' Produces independent business data through the copy constructor, with its own sorted view.
    ''' </summary>
    Public Function DeepCopy() As ViewModel_RenameConfigurations
        Return New ViewModel_RenameConfigurations(Me, Me.VM_WorkSpace)
    End Function

    ''' <summary>
    ''' The action is empty and CanExecute always returns True, so running this command changes
    ''' nothing in the list.
    ''' </summary>
    Public ReadOnly Property Command_OkButton() As RelayCommand
        Get
            If (_Command_OkButton Is Nothing) Then _
                _Command_OkButton = New RelayCommand(Sub()

                                                     End Sub, Function() True)
            Return _Command_OkButton
        End Get
    End Property
    Private _Command_OkButton As RelayCommand

    <System.Xml.Serialization.XmlIgnore()>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property Command_AssignNewCreatedConfiguration() As RelayCommand
        Get
            ' Creates a blank configuration in ADD_NEW mode, lists it and selects it before the
            ' edit dialog opens, so the dialog works on a listed item. The dialog's result then
            ' decides whether the item is kept or taken out again.
            If (_Command_AssignNewCreatedConfiguration Is Nothing) Then
                _Command_AssignNewCreatedConfiguration = New RelayCommand(Sub()
                                                                              Try
                                                                                  Dim mRenameConfig As New BussinessData.Class_Konfiguration
                                                                                  Dim actViewModel_RenameConfiguration As New ViewModel_RenameConfiguration(mRenameConfig, VM_WorkSpace, Nothing)
                                                                                  actViewModel_RenameConfiguration.EditMode = ViewModel_RenameConfiguration.ENUM_EDITMODE.ADD_NEW
                                                                                  ' Collection position of the current selection, read
                                                                                  ' before the new item is appended. It is -1 when
                                                                                  ' nothing is selected.
                                                                                  Dim index As Integer = Me.IndexOf(SelectedItem)
                                                                                  ' The starting name comes from the file-system view
                                                                                  ' model, based on the localized default name for a
                                                                                  ' new configuration.
                                                                                  actViewModel_RenameConfiguration.Name = VM_FileSystem.Get_NextAvailableStandardNameForConfiguration(Me.Localize.Header.NeueKonvertierungsKonfiguration)
                                                                                  Me.Add(actViewModel_RenameConfiguration)
                                                                                  SelectedItem = actViewModel_RenameConfiguration

                                                                                  Dim Window_Edit As New Window_EditConfiguration(VM_WorkSpace, actViewModel_RenameConfiguration)
                                                                                  Window_Edit.ShowDialog()

                                                                                  ' DialogResult is a nullable Boolean. A dialog
                                                                                  ' closed without setting it counts as cancelled.
                                                                                  If Window_Edit.DialogResult.HasValue AndAlso Window_Edit.DialogResult.Value Then
                                                                                      actViewModel_RenameConfiguration.IsMarkedToUseIt = True
                                                                                      ' On OK, the item is appended to the workspace's
                                                                                      ' _files directly, so _files follows add order until
                                                                                      ' the next UpdateView.
                                                                                      VM_WorkSpace._files.Add(actViewModel_RenameConfiguration)
                                                                                  Else
                                                                                      Me.Remove(actViewModel_RenameConfiguration)

                                                                                      If Me.Count > 0 Then

                                                                                          ' Still valid after the cancel, because the new item
                                                                                          ' was appended at the end and then removed. For
                                                                                          ' example, with [X, Y, Z] and Y selected, index is
                                                                                          ' 1; W is added at 3 and removed on cancel;
                                                                                          ' SelectedIndex = 1 selects Y again and makes it the
                                                                                          ' ActiveDocument. With index -1, the selection is
                                                                                          ' only cleared.
                                                                                          SelectedIndex = index      'refreshing ItemPropertyPanel

                                                                                      End If
                                                                                  End If

                                                                                  ' Re-sorts the view so that a kept item appears in
                                                                                  ' its name position.
                                                                                  RenameConfigurationsView.Refresh()
                                                                                  Trace.WriteLine("Command_AssignNewCreatedConfiguration")
                                                                              Catch ex As Exception
                                                                                  MessageBox.Show(ex.Message, Localize.Header.Error, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                                                                              End Try
                                                                          End Sub, Function() True)
            End If
            Return _Command_AssignNewCreatedConfiguration

        End Get
    End Property
    Private _Command_AssignNewCreatedConfiguration As RelayCommand


    Public ReadOnly Property Command_RemoveConfiguration() As RelayCommand
        Get
            If (_Command_RemoveConfiguration Is Nothing) Then _
                _Command_RemoveConfiguration = New RelayCommand(Sub()
                                                                    Try
                                                                        ' Read before anything is removed: the selected item's
                                                                        ' position in the sorted view. The same number is used
                                                                        ' both to remove from that view and to pick the next
                                                                        ' selection.
                                                                        Dim index As Integer = RenameConfigurationsView.IndexOf(SelectedItem)

                                                                        ' Taken out of _files while SelectedItem still
                                                                        ' refers to it.
                                                                        VM_WorkSpace._files.Remove(SelectedItem)
                                                                        ' RemoveAt on a ListCollectionView removes the item
                                                                        ' from the source collection, which is this list. A
                                                                        ' -1 index, when nothing is selected, throws and
                                                                        ' ends up in the handler below.
                                                                        RenameConfigurationsView.RemoveAt(index)

                                                                        ' Rebuilds _files in name order from what is left.
                                                                        UpdateView()
                                                                        ' The helper receives the old selection, the view
                                                                        ' and the removed position. Whatever is left in
                                                                        ' nextSelection afterwards becomes the new
                                                                        ' SelectedItem.
                                                                        Dim nextSelection As Object = SelectedItem
                                                                        ViewModel_Base.Update_SelectedItem(nextSelection, RenameConfigurationsView, index)
                                                                        SelectedItem = CType(nextSelection, ViewModel_RenameConfiguration)

                                                                        Trace.WriteLine("")
                                                                    Catch ex As Exception
                                                                        MessageBox.Show(ex.Message, Localize.Header.Error, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                                                                    End Try

                                                                End Sub, Function() True)
            Return _Command_RemoveConfiguration

        End Get
    End Property
    Private _Command_RemoveConfiguration As RelayCommand

    Public ReadOnly Property Command_RemoveConfigurationFromFileSytem() As RelayCommand
        Get
            If (_Command_RemoveConfigurationFromFileSytem Is Nothing) Then _
                _Command_RemoveConfigurationFromFileSytem = New RelayCommand(Sub()
                                                                                 Try
                                                                                     ' Works on the workspace's list of available
                                                                                     ' configurations, not on this instance.
                                                                                     Dim VM_RenameConfigurations As ViewModel_RenameConfigurations = VM_WorkSpace.VM_AvailableRenameConfigurations
                                                                                     ' Collection position in that list, kept to choose
                                                                                     ' the next selection after deletion.
                                                                                     Dim index As Integer = VM_RenameConfigurations.SelectedIndex

                                                                                     Dim ToDeleteConfigs As New List(Of ViewModel_RenameConfiguration)

                                                                                     ' Marked items are gathered first and removed in a
                                                                                     ' second loop, because removing from a collection
                                                                                     ' while a For Each walks it throws
                                                                                     ' InvalidOperationException.
                                                                                     For Each actRenameConfig As ViewModel_RenameConfiguration In VM_WorkSpace.VM_AvailableRenameConfigurations
                                                                                         If Not actRenameConfig.IsMarkedToAddIt Then Continue For
                                                                                         ToDeleteConfigs.Add(actRenameConfig)
                                                                                     Next
                                                                                     If ToDeleteConfigs.Count > 0 Then
                                                                                         Dim ActMessage As String = Me.Localize.Message.RemoveConvertRuleFromFilesystem_Messagebox_Text
                                                                                         Dim ActHeader As String = Me.Localize.Message.RemoveConvertRuleFromFilesystem_Messagebox_Title
                                                                                         ' Cancel is the default button, so only an explicit
                                                                                         ' OK deletes anything.
                                                                                         Dim result As MessageBoxResult = MessageBox.Show(ActMessage, ActHeader, MessageBoxButton.OKCancel, MessageBoxImage.Information, MessageBoxResult.Cancel)
                                                                                         If result = MessageBoxResult.OK Then

                                                                                             For Each delConfig As ViewModel_RenameConfiguration In ToDeleteConfigs
                                                                                                 ' Deletes the item's XML file in the workspace, then
                                                                                                 ' removes the item from the list. If a delete
                                                                                                 ' throws, the loop stops: earlier items are already
                                                                                                 ' deleted and removed, and the failing item stays
                                                                                                 ' listed.
                                                                                                 delConfig.XmlFileInWorkspace.Delete()

                                                                                                 VM_RenameConfigurations.Remove(delConfig)
                                                                                             Next

                                                                                         End If
                                                                                     End If

                                                                                     ' The selection is recomputed even when nothing was
                                                                                     ' marked or the prompt was cancelled.
                                                                                     Dim nextSelection As Object = VM_RenameConfigurations.SelectedItem
                                                                                     ViewModel_Base.Update_SelectedItem(nextSelection, VM_RenameConfigurations, index)
                                                                                     VM_RenameConfigurations.SelectedItem = CType(nextSelection, ViewModel_RenameConfiguration)


                                                                                     Trace.WriteLine("")
                                                                                 Catch ex As Exception
                                                                                     MessageBox.Show(ex.Message, Localize.Header.Error, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                                                                                 End Try

                                                                             End Sub, Function() True)
            Return _Command_RemoveConfigurationFromFileSytem

        End Get
    End Property
    Private _Command_RemoveConfigurationFromFileSytem As RelayCommand


    Public ReadOnly Property Command_CopyConfiguration() As RelayCommand
        Get
            If (_Command_CopyConfiguration Is Nothing) Then _
                _Command_CopyConfiguration = New RelayCommand(Sub()
                                                                  Command_CopyConfiguration_Sub()
                                                              End Sub, Function() True)
            Return _Command_CopyConfiguration
        End Get
    End Property
    Private _Command_CopyConfiguration As RelayCommand

    ''' <summary>
    ''' Duplicates the selected configuration under a new available name, appends it, selects it and
    ''' re-sorts. With no selection, the first line throws and the message box is shown instead.
    ''' </summary>
    Private Sub Command_CopyConfiguration_Sub()
        Try
            Dim mRenameConfig As BussinessData.Class_Konfiguration = Me.SelectedItem.Read_RenameConfig
            Dim newViewModel_RenameConfig As New ViewModel_RenameConfiguration(mRenameConfig, VM_WorkSpace, Nothing)
            ' The new name is derived from the source item's name by the file-system view model.
            newViewModel_RenameConfig.Name = VM_FileSystem.Get_NextAvailableStandardNameForConfiguration(newViewModel_RenameConfig.Name)
            Me.Add(newViewModel_RenameConfig)
            Me.SelectedItem = newViewModel_RenameConfig
            ' The copy was appended, so this is Count - 1 in collection order. Going through the
            ' setter also makes the copy the workspace's ActiveDocument.
            SelectedIndex = Me.IndexOf(SelectedItem)

            ' Places the copy in name order in the view and in _files.
            UpdateView()

            Trace.WriteLine("Command_CopyConfiguration")
        Catch ex As Exception
            MessageBox.Show(ex.Message, Localize.Header.CodeConfiguration, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Trace.WriteLine("Command_CopyConfiguration")
    End Sub

    <System.Xml.Serialization.XmlIgnore()>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property Command_EditConfiguration() As RelayCommand
        Get
            If (_Command_EditConfiguration Is Nothing) Then _
                _Command_EditConfiguration = New RelayCommand(Sub()
                                                                  Command_EditConfiguration_Sub()
                                                              End Sub, Function() True)
            Return _Command_EditConfiguration
        End Get
    End Property
    Private _Command_EditConfiguration As RelayCommand

    ''' <summary>
    ''' Opens the edit dialog on the selected item in EDIT_EXISTING mode. On cancel, the item is
    ''' rebuilt from a snapshot taken before the dialog opened.
    ''' </summary>
    Public Sub Command_EditConfiguration_Sub()
        Try
            ' Snapshot used by the cancel branch to restore the item.
            SelectedItem.OriginalRenameConfiguration = SelectedItem.RenameConfiguration.DeepCopy

            SelectedItem.RenameConfiguration.DeepCopy()

            ' Saved separately and written back after the restore, so a cancel also returns this
            ' flag to its value before the dialog.
            Dim IsMirrorPartProgram As Boolean = SelectedItem.IsMirrorPartProgram

            SelectedItem.EditMode = ViewModel_RenameConfiguration.ENUM_EDITMODE.EDIT_EXISTING

            Dim Window As New Window_EditConfiguration(VM_WorkSpace, SelectedItem)
            Window.ShowDialog()


            If Window.DialogResult.HasValue And Window.DialogResult.Value Then
                Trace.WriteLine("Command_EditConfiguration: OK")
            Else
                Trace.WriteLine("Command_EditConfiguration: Canceled")
                SelectedItem.Create_FromRenameConfiguration(SelectedItem.OriginalRenameConfiguration, VM_WorkSpace)
                SelectedItem.IsMirrorPartProgram = IsMirrorPartProgram
            End If

            ' The name may have changed, so the view is re-sorted and _files rebuilt.
            UpdateView()

            Trace.WriteLine("Command_EditConfiguration")

            ' Reasserts the edited item as the active document and resets the cursor, whichever
            ' way the dialog closed.
            VM_WorkSpace.ActiveDocument = SelectedItem
            VM_WorkSpace.Window_Main.Cursor = Cursors.Arrow
        Catch ex As Exception
            MessageBox.Show(ex.Message, Localize.Header.SecuritySuppressMessage, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

    End Sub


    ''' <summary>
    ''' Re-applies the view's sort, then clears the workspace's _files and refills it in view order.
    ''' Afterwards _files matches name order exactly: names [B, A] give [A, B]. It needs
    ''' RenameConfigurationsView and VM_WorkSpace to be set; errors are shown, not rethrown.
    ''' </summary>
    Private Sub UpdateView()
        Try

            RenameConfigurationsView.Refresh()
            Me.VM_WorkSpace._files.Clear()
            For Each ActConfig As ViewModel_RenameConfiguration In RenameConfigurationsView
                Me.VM_WorkSpace._files.Add(ActConfig)
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, Localize.Header.Error, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

    End Sub


    <System.ComponentModel.Browsable(False)>
    <System.Xml.Serialization.XmlIgnore()>
    Public ReadOnly Property Command_AssignConfigurationFromFilesystem() As RelayCommand
        Get
            If (_Command_AssignConfigurationFromFilesystem Is Nothing) Then _
                _Command_AssignConfigurationFromFilesystem = New RelayCommand(Sub()
                                                                                  Try
                                                                                      ' The wait cursor covers the file-system scan. Each
                                                                                      ' branch sets it back to Arrow before showing a
                                                                                      ' window.
                                                                                      VM_WorkSpace.Window_Main.Cursor = Cursors.Wait
                                                                                      ' Candidates are gathered by the file-system view
                                                                                      ' model, with the workspace's current list passed
                                                                                      ' in, and are stored on the workspace where the
                                                                                      ' assign dialog reads them.
                                                                                      VM_WorkSpace.VM_AvailableRenameConfigurations = VM_FileSystem.Get_AvailableRenameConfigurationsForAssignment(VM_WorkSpace.VM_RenameConfigurations)

                                                                                      If VM_WorkSpace.VM_AvailableRenameConfigurations.Count > 0 Then

                                                                                          Dim Window_AssignConfigurationFromFilesystem As New Window_AssignConfiguration(VM_WorkSpace)

                                                                                          VM_WorkSpace.Window_Main.Cursor = Cursors.Arrow

                                                                                          ' ShowDialog returns a nullable Boolean. In an If,
                                                                                          ' both False and Nothing skip the import.
                                                                                          If Window_AssignConfigurationFromFilesystem.ShowDialog() Then

                                                                                              ViewModel_WorkSpace.Workspace.Get_DefaultXMLConfigFile()

                                                                                              For Each actRenameConfiguration As ViewModel_RenameConfiguration In VM_WorkSpace.VM_AvailableRenameConfigurations
                                                                                                  If Not actRenameConfiguration.IsMarkedToAddIt Then Continue For
                                                                                                  actRenameConfiguration.IsMarkedToUseIt = True

                                                                                                  ' Adding through the view's AddNewItem and CommitNew
                                                                                                  ' puts the item into the workspace's configuration
                                                                                                  ' list and places it in sort order.
                                                                                                  VM_WorkSpace.VM_RenameConfigurations.RenameConfigurationsView.AddNewItem(actRenameConfiguration)
                                                                                                  VM_WorkSpace.VM_RenameConfigurations.RenameConfigurationsView.CommitNew()

                                                                                                  ' Setting -1 first stores the index without changing
                                                                                                  ' ActiveDocument. The SelectedItem set that follows
                                                                                                  ' then leaves the last imported item selected, while
                                                                                                  ' SelectedIndex stays -1.
                                                                                                  VM_WorkSpace.VM_RenameConfigurations.SelectedIndex = -1
                                                                                                  VM_WorkSpace.VM_RenameConfigurations.SelectedItem = actRenameConfiguration
                                                                                              Next

                                                                                              ' Rebuilds _files from this instance's view.
                                                                                              UpdateView()

                                                                                          End If
                                                                                      Else
                                                                                          ' Nothing to import: the cursor is reset and an
                                                                                          ' information message is shown instead of the
                                                                                          ' dialog.
                                                                                          VM_WorkSpace.Window_Main.Cursor = Cursors.Arrow
                                                                                          MessageBox.Show(Localize.Message.LoadConvertRuleFromFilesystem_Messagebox_Text, Localize.Message.LoadConvertRuleFromFilesystem_Messagebox_Title, MessageBoxButton.OK, MessageBoxImage.Information)
                                                                                      End If

                                                                                      Trace.WriteLine("Create_NewConfiguration")
                                                                                  Catch ex As Exception
                                                                                      MessageBox.Show(ex.Message, Localize.Header.Error, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                                                                                  End Try


                                                                              End Sub, Function() True)
            Return _Command_AssignConfigurationFromFilesystem

        End Get
    End Property
    Private _Command_AssignConfigurationFromFilesystem As RelayCommand

#End Region
End Class


End Namespace
