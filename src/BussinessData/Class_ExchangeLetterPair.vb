' Holds one letter-exchange rule: a pair of characters, a row index and a replace direction, along
' with three localized label strings for display. Each settable property writes its protected
' backing field and then raises PropertyChanged with its own name, so bound views refresh after
' every assignment. Copies come from two routes: Clone duplicates every field as it stands, while
' DeepCopy goes through the copy constructor, which copies only the four rule fields.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports PCDMIS_RenameTool.Localization

Namespace BussinessData
    <Serializable()>
    Public Class Class_ExchangeLetterPair
        Implements ICloneable
        Implements INotifyPropertyChanged

#Region "Resource Related strings"
        ''' <summary>
        ''' Each label is read from the resource reader for the language chosen in settings whenever
        ''' an instance is created, copies from DeepCopy included, and is left out of XML
        ''' serialization so only the rule data is saved.
        ''' </summary>
        <XmlIgnore()> Public Property LocIndex As String = m_Res.Read_ResX(My.Settings.SelectedLanguage, "1034") & " ..."
        <XmlIgnore()> Public Property LocReplace As String = m_Res.Read_ResX(My.Settings.SelectedLanguage, "620") & " ..."
        <XmlIgnore()> Public Property LocWith As String = m_Res.Read_ResX(My.Settings.SelectedLanguage, "582") & " ..."
#End Region

        Protected _ReplaceDirection As ENUM_REPLACE_DIRECTION       '枚舉  _ReplaceDirection--替換方向
        Public Property ReplaceDirection As ENUM_REPLACE_DIRECTION
            Get
                Return _ReplaceDirection
            End Get
            Set(value As ENUM_REPLACE_DIRECTION)
                _ReplaceDirection = value
                OnPropertyChanged("ReplaceDirection")
            End Set
        End Property

        'Replace Direction
        Public ReadOnly Property ReplaceDirection_EnumTypeValues As System.Collections.Generic.IEnumerable(Of ENUM_REPLACE_DIRECTION)
            Get
                ' Yields every defined ENUM_REPLACE_DIRECTION value in the order Enum.GetValues
                ' returns them, which is by underlying value, so all directions can be offered as
                ' choices.
                Return [Enum].GetValues(GetType(ENUM_REPLACE_DIRECTION)).Cast(Of ENUM_REPLACE_DIRECTION)()  '返回想要的列表
            End Get
        End Property

        Protected _Index As Integer = 1       '選擇行數
        Public Property Index As Integer
            Get
                Return _Index
            End Get
            Set(value As Integer)
                _Index = value
                OnPropertyChanged("Index")
            End Set
        End Property

        '替換的字母1--第一個字母
        Protected _FirstLetter As Char = "?"c
        Public Property FirstLetter As Char
            Get
                Return _FirstLetter
            End Get
            Set(value As Char)
                _FirstLetter = value
                OnPropertyChanged("FirstLetter")
            End Set
        End Property

        '替換的字母2--第二個字母...
        Protected _SecondLetter As Char = "?"c
        Public Property SecondLetter As Char
            Get
                Return _SecondLetter
            End Get
            Set(value As Char)
                _SecondLetter = value
                OnPropertyChanged("SecondLetter")
            End Set
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Assigns the backing fields directly, so no PropertyChanged is raised while copying, and
        ''' the source's event subscribers are not carried over.
        ''' </summary>
        Public Sub New(LocExchangeLetterPair As Class_ExchangeLetterPair)
            With LocExchangeLetterPair
                Me._FirstLetter = .FirstLetter
                Me._Index = .Index
                Me._ReplaceDirection = .ReplaceDirection
                Me._SecondLetter = .SecondLetter
            End With
        End Sub

        Public Function Clone() As Object Implements ICloneable.Clone
            ' The shallow copy also duplicates the event's backing delegate, so the clone notifies
            ' the same handlers as the original.
            Return Me.MemberwiseClone()
        End Function

        Public Function DeepCopy() As Class_ExchangeLetterPair
            Return New Class_ExchangeLetterPair(Me)
        End Function

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        Protected Overridable Sub OnPropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
