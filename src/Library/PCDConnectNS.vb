Imports System.Windows

Namespace Global.PCDConnectNS

    ''' <summary>
    ''' Gets the PC-DMIS application object.
    ''' </summary>
    Public Class PCDConnect

        ''' <summary>
        ''' Starts PC-DMIS, or attaches to the running one, through its automation library.
        ''' Returns Nothing after showing the error when that fails.
        ''' </summary>
        Public Shared Function Get_PCDMISInstanceIfPossibleAndMangeAllErrors() As PCDLRN.Application
            Try
                Return New PCDLRN.Application
            Catch ex As Exception
                MessageBox.Show(ex.Message, "PC-DMIS", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Return Nothing
            End Try
        End Function

    End Class

    Namespace ViewModel

        ''' <summary>
        ''' Holds the connection to PC-DMIS for the workspace.
        ''' </summary>
        Public Class ViewModel_PCDConnect
            Inherits GalaSoft.MvvmLight.ViewModelBase

            Private _PCD As PCDLRN.Application
            Private ReadOnly _PCDVisible As Boolean

            ''' <param name="PCDVisible">Whether PC-DMIS is shown once it is connected.</param>
            Public Sub New(ByVal PCDVisible As Boolean)
                _PCDVisible = PCDVisible
            End Sub

            Public Property PCD As PCDLRN.Application
                Get
                    Return _PCD
                End Get
                Set(value As PCDLRN.Application)
                    _PCD = value
                    If _PCD IsNot Nothing Then _PCD.Visible = _PCDVisible
                    RaisePropertyChanged(NameOf(PCD))
                End Set
            End Property

            ''' <summary>
            ''' Lets go of PC-DMIS; PC-DMIS itself keeps running.
            ''' </summary>
            Public Sub DisconnectFromPCD()
                PCD = Nothing
            End Sub

        End Class

    End Namespace

End Namespace
