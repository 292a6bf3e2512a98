' Holds a text box's text and visibility for data binding through INotifyPropertyChanged. Each
' setter writes its protected field and then raises PropertyChanged, and Refresh re-announces both
' properties so bound views re-read them.
Imports System.ComponentModel
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports PCDMIS_RenameTool.PCDControlWrapper
Imports PCDMIS_RenameTool.ViewModel

Namespace ViewModel
Public Class ViewModel_TextBoxProperties
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' XmlIgnore keeps these fields and both public properties out of XmlSerializer output, so this
    ''' state is not persisted by it.
    ''' </summary>
    <Xml.Serialization.XmlIgnore>
    Protected _Text As String
    <Xml.Serialization.XmlIgnore>
    Protected _Visibility As Windows.Visibility

    Public Sub New()
        ' Runs before Text is assigned, so Text is still Nothing and Visibility is Visible at that
        ' point.
        Call DataContext_Changed(Me)
    End Sub
    <Xml.Serialization.XmlIgnore>
    Public Property Text As String
        Get
            Return _Text
        End Get
        Set(value As String)
            _Text = value
            OnPropertyChanged(NameOf(Text))
        End Set
    End Property

    <Xml.Serialization.XmlIgnore>
    Public Property Visibility As Windows.Visibility
        Get
            Return _Visibility
        End Get
        Set(value As Windows.Visibility)
            _Visibility = value
            OnPropertyChanged(NameOf(Visibility))
        End Set
    End Property

    ''' <summary>
    ''' Returns True once both notifications are raised; a throwing handler stops the sequence,
    ''' shows its message and yields False.
    ''' </summary>
    Public Function Refresh() As Boolean
        Dim blnSuc As Boolean = False
        Try
            OnPropertyChanged(NameOf(Text))
            OnPropertyChanged(NameOf(Visibility))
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

    ''' <summary>
    ''' Overridable so a derived class can intercept notifications; RaiseEvent does nothing when no
    ''' handler is attached.
    ''' </summary>
    Protected Overridable Sub OnPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

#End Region

End Class
End Namespace
