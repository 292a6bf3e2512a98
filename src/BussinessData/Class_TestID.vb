' Holds a test identifier together with an optional renamed form of it, and reports changes to
' either through PropertyChanged. Every constructor first loads two display labels for the
' language in My.Settings.SelectedLanguage through m_Res.Read_ResX. These labels are marked
' XmlIgnore, so only the identifiers take part in XML serialization. Copies come from Clone, which
' duplicates every field, or from DeepCopy, which goes through the copy constructor and so carries
' over only the two identifiers.
Option Explicit On
Option Strict On
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Xml.Serialization

Namespace BussinessData
''' <summary>
''' Class for TestID Element.
''' </summary>
<Serializable()>
Public Class Class_TestID
    Implements ICloneable
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Set only by the constructor that takes a rule; a DeepCopy result leaves it Nothing, while a
    ''' Clone result shares the same reference.
    ''' </summary>
    Private i_ConvertRuleID As Class_ConvertRuleID


    Protected _ID, _RenamedID As String
    Private _LocTestIDText As String
    Private _LocConvertedIDText As String


    Public Sub New()
        LocTestIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "Test ID")
        LocConvertedIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "TestID")
    End Sub

    Public Sub New(ConvertRuleID As Class_ConvertRuleID)
        LocTestIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "Test ID")
        LocConvertedIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "TestID")

        i_ConvertRuleID = ConvertRuleID
    End Sub


    Public Sub New(LocTestID As String)
        LocTestIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "Test ID")
        LocConvertedIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "TestID")

        ' Writes the field directly, so no PropertyChanged is raised during construction.
        _ID = LocTestID
    End Sub

    Public Sub New(LocTestID As Class_TestID)
        LocTestIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "Test ID")
        LocConvertedIDText = m_Res.Read_ResX(My.Settings.SelectedLanguage, "TestID")

        With Me
            ' Reads through the source's properties, so passing Nothing throws a
            ' NullReferenceException here.
            _ID = LocTestID.ID
            _RenamedID = LocTestID.RenamedID
        End With

    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Protected Overridable Sub OnPropertyChanged(ByVal propertyName As String)
        ' With no subscribers RaiseEvent does nothing, so the setters work before any binding
        ' exists.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal value As String)
            _ID = value
            OnPropertyChanged("ID")
        End Set
    End Property


    '''<summary>Variable for holding the renamed Output text</summary>
    Public Property RenamedID() As String
        Get
            Return _RenamedID
        End Get
        Set(ByVal value As String)
            _RenamedID = value
            OnPropertyChanged("RenamedID")
        End Set
    End Property

    <XmlIgnore()> _
    Public Property LocTestIDText() As String
        Get
            Return _LocTestIDText
        End Get
        Set(ByVal value As String)
            ' Plain setter with no change notification, unlike ID and RenamedID.
            _LocTestIDText = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property LocConvertedIDText() As String
        Get
            Return _LocConvertedIDText
        End Get
        Set(ByVal value As String)
            _LocConvertedIDText = value
        End Set
    End Property

    ''' <summary>
    ''' Function for making flat copy
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' Flat copy.
        Return MyBase.MemberwiseClone
    End Function

    ''' <summary>
    ''' Function for making deep copy
    ''' </summary>
    Public Function DeepCopy() As Class_TestID
        ' Strings are immutable, so copying ID and RenamedID is enough for them; the labels are
        ' read again for the current language rather than copied.
        Return New Class_TestID(Me)
    End Function

End Class
End Namespace
