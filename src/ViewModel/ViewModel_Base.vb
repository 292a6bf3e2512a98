' Shared base for the view models: it adds an editable flag and a button size whose setters raise
' PropertyChanged through OnPropertyChanged, and a shared helper that picks an item from a list by
' index. The helper moves an index equal to the list length back to the last item and reports
' failures in a message box.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Data
Imports System.Xml.Serialization
Imports GalaSoft.MvvmLight

Namespace ViewModel
    Public Class ViewModel_Base
        Inherits ViewModelBase
        Implements INotifyPropertyChanged

        ''' <summary>
        ''' Browsable(False) keeps this shadowing copy of the base design-mode flag out of a
        ''' property grid.
        ''' </summary>
        <Browsable(False)> Public Shadows ReadOnly Property IsInDesignMode As Boolean
            Get
                Return MyBase.IsInDesignMode
            End Get
        End Property


        Private _IsEditable As Boolean

        Public Property IsEditable As Boolean
            Get
                Return _IsEditable
            End Get
            Set(value As Boolean)
                _IsEditable = value
                OnPropertyChanged(NameOf(IsEditable))
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore leaves ButtonSize out of XML serialization; IsEditable, lacking it, is still
        ''' written.
        ''' </summary>
        <XmlIgnore> Public Property ButtonSize As Integer
            Get
                Return _ButtonSize
            End Get
            Set(value As Integer)
                _ButtonSize = value
                OnPropertyChanged(NameOf(ButtonSize))
            End Set
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)> Protected _ButtonSize As Integer


        ''' <summary>
        ''' ItemsList is late bound: it needs Count at run time; a ListCollectionView is read by
        ''' GetItemAt, any other list by its IList indexer. Returns False on an empty list or an
        ''' exception, otherwise True, even when nothing was selected.
        ''' </summary>
        Public Shared Function Update_SelectedItem(ByRef SelectedItem As Object, ItemsList As Object, SelectedItemIndex As Integer) As Boolean
            Dim OperationResult = False
            Try
                If ItemsList.Count = 0 Then
                    OperationResult = False
                    Exit Try
                End If

                ' An index equal to Count, as after removing the last item, steps back to the new
                ' last item: Count 3 with index 3 selects item 2.
                If ItemsList.Count = SelectedItemIndex Then
                    SelectedItemIndex -= 1
                End If

                ' An index beyond Count, or -1 for no selection, leaves SelectedItem unchanged.
                If ItemsList.Count > SelectedItemIndex AndAlso SelectedItemIndex >= 0 Then
                    Dim listView As ListCollectionView
                    listView = TryCast(ItemsList, ListCollectionView)
                    If listView Is Nothing Then
                        ' A list that is not an IList throws InvalidCastException here, which the
                        ' Catch turns into a False result.
                        SelectedItem = DirectCast(ItemsList, System.Collections.IList)(SelectedItemIndex)
                    Else
                        SelectedItem = listView.GetItemAt(SelectedItemIndex)
                    End If
                End If

                OperationResult = True

            Catch ex As Exception
                ' A Nothing list, or one without Count, fails on the late-bound call above and
                ' also lands here.
                MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)

            End Try
            Return OperationResult
        End Function

        ''' <summary>
        ''' Both setters raise this event on every assignment, even when the value does not change.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Overridable Sub OnPropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

    End Class
End Namespace
