Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports System.Threading

Namespace Global.MTObservableCollection

    ''' <summary>
    ''' An ObservableCollection that may be changed from any thread: a change made on another
    ''' thread is reported on the thread that created the collection (the UI thread).
    ''' </summary>
    Public Class MTObservableCollection(Of T)
        Inherits ObservableCollection(Of T)

        Private ReadOnly _context As SynchronizationContext = SynchronizationContext.Current

        Protected Overrides Sub OnCollectionChanged(e As NotifyCollectionChangedEventArgs)
            If _context IsNot Nothing AndAlso SynchronizationContext.Current IsNot _context Then
                _context.Send(Sub() MyBase.OnCollectionChanged(e), Nothing)
            Else
                MyBase.OnCollectionChanged(e)
            End If
        End Sub

    End Class

End Namespace
