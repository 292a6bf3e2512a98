' Makes the SimpleIoc container the global service locator and registers the workspace view model
' there, which the Workspace property then resolves.
Imports CommonServiceLocator
Imports GalaSoft.MvvmLight
Imports GalaSoft.MvvmLight.Ioc
Namespace ViewModel

    Public Class ViewModelLocator

        Public ReadOnly Property Workspace As ViewModel_WorkSpace
            Get
                ' SimpleIoc hands back its cached default instance, so every read returns the same
                ' workspace.
                Return ServiceLocator.Current.GetInstance(Of ViewModel_WorkSpace)
            End Get
        End Property

        Public Sub New()
            ServiceLocator.SetLocatorProvider(Function() SimpleIoc.Default)

            If ViewModelBase.IsInDesignModeStatic Then
                SimpleIoc.Default.Register(Of ViewModel_WorkSpace)()
            Else
                SimpleIoc.Default.Register(Of ViewModel_WorkSpace)()
            End If
        End Sub


        Public Shared Sub Cleanup()

        End Sub

    End Class

End Namespace
