' Holds a progress bar's state (maximum, current value, visibility and indeterminate mode) for
' data binding through INotifyPropertyChanged. Each setter writes its protected backing field and
' then raises PropertyChanged through OnPropertyChanged, so bound views update on every
' assignment. Refresh re-announces all four properties without changing them, letting a view
' re-read the current state in one call.
Imports System.ComponentModel
Imports PCDMIS_RenameTool.PCDControlWrapper
Imports PCDMIS_RenameTool.ViewModel

Namespace ViewModel
Public Class ViewModel_ProgressBarProperties
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Browsable(False) hides these backing fields from designer property grids; the public
    ''' properties below are the members meant for binding.
    ''' </summary>
    <Browsable(False)>
    Protected _Maximum As Integer
    <Browsable(False)>
    Protected _Value As Integer
    <Browsable(False)>
    Protected _Visibility As Windows.Visibility
    <Browsable(False)>
    Protected _IsIndeterminate As Boolean

    Public Sub New()
        ' Hands the new instance to DataContext_Changed before any property is assigned, so
        ' Maximum and Value are still 0, Visibility is Visible and IsIndeterminate is False.
        Call DataContext_Changed(Me)
    End Sub

    Public Property Maximum As Integer
        Get
            Return _Maximum
        End Get
        Set(value As Integer)
            _Maximum = value
            ' Raised on every assignment, even when the new value equals the old one.
            OnPropertyChanged(NameOf(Maximum))
        End Set
    End Property

    Public Property Value As Integer
        Get
            Return _Value
        End Get
        Set(value As Integer)
            _Value = value
            OnPropertyChanged(NameOf(Value))
        End Set
    End Property

    Public Property Visibility As Windows.Visibility
        Get
            Return _Visibility
        End Get
        Set(value As Windows.Visibility)
            _Visibility = value
            OnPropertyChanged(NameOf(Visibility))
        End Set
    End Property

    Public Property IsIndeterminate As Boolean
        Get
            Return _IsIndeterminate
        End Get
        Set(value As Boolean)
            _IsIndeterminate = value
            OnPropertyChanged(NameOf(IsIndeterminate))
        End Set
    End Property

    ''' <summary>
    ''' Returns True when all four notifications complete; if a handler throws, the remaining
    ''' notifications are skipped, the message is shown and False is returned.
    ''' </summary>
    Public Function Refresh() As Boolean
        Dim blnSuc As Boolean = False
        Try
            OnPropertyChanged(NameOf(Maximum))
            OnPropertyChanged(NameOf(Visibility))
            OnPropertyChanged(NameOf(Value))
            OnPropertyChanged(NameOf(IsIndeterminate))
            blnSuc = True
        Catch ex As Exception
            Windows.MessageBox.Show(ex.Message, NameOf(ViewModel_ProgressBarProperties), Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Exclamation)
        End Try
        Return blnSuc
    End Function

#Region "Property Fields"

#End Region

#Region "Property Changed"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub OnPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

#End Region

End Class
End Namespace
