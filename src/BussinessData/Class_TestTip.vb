' Holds a test tip's ID and the ID it is renamed to, and raises PropertyChanged whenever either
' property setter runs. Every constructor first loads two localized label texts through Read_ResX,
' using the language in My.Settings.SelectedLanguage. The labels are marked XmlIgnore, so XML
' serialization writes only the IDs. Constructors assign the backing fields directly, so building
' an object raises no PropertyChanged event. Clone returns a memberwise shallow copy, while
' DeepCopy builds a new instance through the copy constructor.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Helper
Imports System.Runtime.CompilerServices


Namespace BussinessData
<Serializable>
Public Class Class_TestTip
    Implements System.ComponentModel.INotifyPropertyChanged
    Implements ICloneable

    Dim i_ConvertRuleID As Class_ConvertRuleID

    Protected _ID As String
    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal value As String)
            _ID = value
            OnPropertyChanged("ID")
        End Set
    End Property

    Protected _RenamedID As String
    Public Property RenamedID() As String
        Get
            Return _RenamedID
        End Get
        Set(ByVal value As String)
            _RenamedID = value
            OnPropertyChanged("RenamedID")
        End Set
    End Property

    Public Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone
    End Function
    ''' <summary>
    ''' Copies only ID and RenamedID through the copy constructor. The labels are read again from
    ''' resources, and the convert rule passed to the other constructor is not carried over.
    ''' </summary>
    Public Function DeepCopy() As Class_TestTip
        Return New Class_TestTip(Me)
    End Function

    Public Sub New()
        LocTestIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LocalizedText_TestID")
        LocConvertedIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LocalizedText_ConvertedID")
    End Sub

    Public Sub New(ByVal ConvertRuleID As Class_ConvertRuleID)
        LocTestIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LocalizedText_TestID")
        LocConvertedIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LocalizedText_ConvertedID")
        i_ConvertRuleID = ConvertRuleID
    End Sub

    Public Sub New(ByVal LocTestID As String)
        LocTestIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LocalizedText_TestID")
        LocConvertedIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LocalizedText_ConvertedID")
        _ID = LocTestID
    End Sub

    Public Sub New(ByVal LocTestID As Class_TestTip)
        LocTestIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LocalizedText_TestID")
        LocConvertedIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LocalizedText_ConvertedID")
        _ID = LocTestID.ID
        _RenamedID = LocTestID.RenamedID
    End Sub

    <XmlIgnore>
    Public Property LocTestIDText As String

    <XmlIgnore>
    Public Property LocConvertedIDText As String

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Overridable so a subclass can add work when a property changes. RaiseEvent does nothing when
    ''' no handler is attached.
    ''' </summary>
    Protected Overridable Sub OnPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

End Class
End Namespace
