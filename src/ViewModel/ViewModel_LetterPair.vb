' Wraps one Class_ExchangeLetterPair for data binding. The constructor stores the model and the
' workspace and fills three localized label strings. The pass-through properties read and write
' the model's direction, index and letters directly, and each setter raises PropertyChanged with
' its own name. The model object is the only state behind those values, so edits made through this
' wrapper change the model itself.
Option Explicit On
Option Infer Off

Imports System.ComponentModel
Imports System.Windows
Imports HelperNET
Imports PCDMIS_RenameTool.BussinessData


Namespace ViewModel

    ''' <summary>
    ''' letter pair viewmodel
    ''' </summary>
    <[Serializable]>
    Public Class ViewModel_LetterPair
        Implements INotifyPropertyChanged
        Implements ICloneable

        ''' <summary>
        ''' Backing model for all four pass-through properties; while it is Nothing, their getters
        ''' and setters throw a NullReferenceException.
        ''' </summary>
        Private _ExchangeLetterPair As Class_ExchangeLetterPair

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#Region "Constructor"

        ''' <summary>
        ''' The three label lookups run before the Try, so a resource failure propagates to the
        ''' caller. Only errors in the two assignments are caught and shown in a message box, after
        ''' which the object still exists.
        ''' </summary>
        Public Sub New(ByRef OneExchangeLetterPair As Class_ExchangeLetterPair, ByVal VM_TheWorkspace As ViewModel_WorkSpace)

            'set alls
            LocReplace = Module_GlobalDeclarations.m_Res.Read_ResX(My.Settings.SelectedLanguage, "Replace") & " = "
            LocIndex = Module_GlobalDeclarations.m_Res.Read_ResX(My.Settings.SelectedLanguage, "Index") & " = "
            LocWith = Module_GlobalDeclarations.m_Res.Read_ResX(My.Settings.SelectedLanguage, "With") & " = "

            Try
                'setting the exchange letter pair
                _VM_Workspace = VM_TheWorkspace
                _ExchangeLetterPair = OneExchangeLetterPair

            Catch ex As Exception
                'error message
                Call MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try

        End Sub

#End Region

#Region "Properties"

        Public Property ExchangeLetterPair As Class_ExchangeLetterPair
            Get
                Return _ExchangeLetterPair
            End Get
            Set(ByVal value As Class_ExchangeLetterPair)
                ' Replacing the model raises only this property name, so bindings to
                ' ReplaceDirection, Index, FirstLetter and SecondLetter keep showing the old
                ' values until they are read again.
                _ExchangeLetterPair = value
                Me.OnPropertyChanged("ExchangeLetterPair")
            End Set
        End Property

        Private _VM_Workspace As ViewModel_WorkSpace
        Public Property VM_Workspace() As ViewModel_WorkSpace
            Get
                Return _VM_Workspace
            End Get
            Set(ByVal value As ViewModel_WorkSpace)
                _VM_Workspace = value
                Me.OnPropertyChanged("VM_Workspace")
            End Set
        End Property


#Region "Pass trough_Properties"

        ''' <summary>
        ''' Replacing direction, e.g from left to right...
        ''' </summary>
        Public Property ReplaceDirection() As ENUM_REPLACE_DIRECTION
            Get
                Return ExchangeLetterPair.ReplaceDirection
            End Get
            Set(ByVal value As ENUM_REPLACE_DIRECTION)
                ' Writes straight into the model object, so any other holder of that same model
                ' sees the change at once.
                ExchangeLetterPair.ReplaceDirection = value
                Me.OnPropertyChanged("ReplaceDirection")
            End Set
        End Property
        Public ReadOnly Property ReplaceDirection_EnumTypeValues() As IEnumerable(Of ENUM_REPLACE_DIRECTION)
            Get
                ' Lists every value defined in ENUM_REPLACE_DIRECTION, ordered by underlying
                ' value, and is rebuilt on each read; it can serve as the choice list for
                ' ReplaceDirection.
                Return System.[Enum].GetValues(GetType(ENUM_REPLACE_DIRECTION)).Cast(Of ENUM_REPLACE_DIRECTION)()
            End Get
        End Property

        Public Property Index() As Integer
            Get
                Return ExchangeLetterPair.Index
            End Get
            Set(ByVal value As Integer)
                ExchangeLetterPair.Index = value
                Me.OnPropertyChanged("Index")
            End Set
        End Property

        Public Property FirstLetter() As Char
            Get
                Return ExchangeLetterPair.FirstLetter
            End Get
            Set(ByVal value As Char)
                ExchangeLetterPair.FirstLetter = value
                Me.OnPropertyChanged("FirstLetter")
            End Set
        End Property

        Public Property SecondLetter() As Char
            Get
                Return ExchangeLetterPair.SecondLetter
            End Get
            Set(ByVal value As Char)
                ExchangeLetterPair.SecondLetter = value
                Me.OnPropertyChanged("SecondLetter")
            End Set
        End Property

#End Region

#Region "Local Items"

        ''' <summary>
        ''' XmlIgnore keeps these display labels out of XML output. They are set once in the
        ''' constructor for the language in My.Settings, each ending in " = ", and raise no change
        ''' notification.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()>
        Public Property LocIndex() As String

        <Xml.Serialization.XmlIgnore()>
        Public Property LocReplace() As String

        <Xml.Serialization.XmlIgnore()>
        Public Property LocWith() As String

#End Region

#End Region

#Region "Methods"

        ''' <summary>
        ''' deepcopy this object, actually a clone
        ''' </summary>
        Public Overloads Function Clone() As Object Implements System.ICloneable.Clone

            ' MemberwiseClone copies field values only, so the clone points at the same
            ' Class_ExchangeLetterPair and workspace, and a setter on either object edits the
            ' model both share.
            Return Me.MemberwiseClone()

        End Function

        Public Function DeepCopy() As ViewModel_LetterPair

            ' Makes the same field-by-field copy as Clone, but typed, so callers need no cast.
            Return DirectCast(Me.MemberwiseClone(), ViewModel_LetterPair)

        End Function

        Protected Overridable Sub OnPropertyChanged(ByVal propertyName As String)

            ' RaiseEvent does nothing when no handler is attached, so the setters also work before
            ' any binding exists.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))

        End Sub

#End Region

    End Class

End Namespace
