' Builds a bindable collection of ViewModel_LetterPair wrappers over a list of
' Class_ExchangeLetterPair models. The constructor stores the model list and the workspace, then
' wraps each model in list order and adds it to itself. Every wrapper shares the same workspace.
' Wrappers are created once in the constructor, and assigning LetterPairs afterwards leaves the
' existing items as they are.
Option Explicit On
Option Infer Off

Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows
Imports HelperNET
Imports PCDMIS_RenameTool.BussinessData


Namespace ViewModel

    ''' <summary>
    ''' Letter pair collection viewmodel
    ''' </summary>
    <[Serializable]>
    Public Class ViewModel_LetterPairs
        Inherits MTObservableCollection(Of ViewModel_LetterPair)

        Private _LetterPairs As ObservableCollection(Of Class_ExchangeLetterPair)
        Private _VM_Workspace As ViewModel_WorkSpace

#Region "Constructor"

        Public Sub New(ByRef LetterPairList As ObservableCollection(Of Class_ExchangeLetterPair), ByVal VM_TheWorkspace As ViewModel_WorkSpace)

            Try
                'setting the exchange letter pair
                _VM_Workspace = VM_TheWorkspace
                _LetterPairs = LetterPairList

                'add all items as VM to the own collection
                For Each OneLetterPair As Class_ExchangeLetterPair In LetterPairs
                    ' Each wrapper reads and writes the model object held in the list, so edits
                    ' made through an item show up in LetterPairs. If LetterPairList is Nothing,
                    ' or a wrapper fails, the exception is caught and shown, and the items added
                    ' so far remain.
                    Me.Add(New ViewModel_LetterPair(OneLetterPair, VM_Workspace))
                Next

            Catch ex As Exception
                'error message
                Call MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try

        End Sub

#End Region

#Region "Properties"

#Region "First level -> Observer collection of exchange letter pair classes"

        Public Property LetterPairs As ObservableCollection(Of Class_ExchangeLetterPair)
            Get
                Return _LetterPairs
            End Get
            Set(ByVal value As ObservableCollection(Of Class_ExchangeLetterPair))
                _LetterPairs = value
                ' Raises the change through the inherited OnPropertyChanged with the property
                ' name; the wrapper items are not rebuilt from the new list.
                Me.OnPropertyChanged(New PropertyChangedEventArgs("LetterPairs"))
            End Set
        End Property

#End Region

        Public Property VM_Workspace() As ViewModel_WorkSpace
            Get
                Return _VM_Workspace
            End Get
            Set(ByVal value As ViewModel_WorkSpace)
                _VM_Workspace = value
                Me.OnPropertyChanged(New PropertyChangedEventArgs("VM_Workspace"))
            End Set
        End Property

#End Region

    End Class

End Namespace
