' Holds one rename rule that pairs an original probe name with the name it is renamed to, plus
' four localized captions for displaying the rule. Every constructor first makes sure m_Res
' exists, then reads the captions for the language in My.Settings.SelectedLanguage. Only the two
' probe names take part in XML serialization. Clone and DeepCopy differ in where the copy's
' captions come from.
Imports System.Xml.Serialization

Namespace BussinessData
<Serializable()>
Partial Public Class Class_ConvertRuleProbeName
    Implements ICloneable

    'convert
    Protected _OriginalProbeName As String
    Protected _RenamedProbeName As String

    ''' <summary>
    ''' XmlSerializer skips these captions, so saved XML holds only the two names. A deserialized
    ''' object gets its captions from the parameterless constructor, in the language selected at
    ''' load time.
    ''' </summary>
    <XmlIgnore>
    Private _LocWith As String
    <XmlIgnore>
    Private _LocReplace As String
    <XmlIgnore>
    Private _LocOriginalTipnumber As String
    <XmlIgnore>
    Private _LocConvertedTipnumber As String

    Public Sub New()
        Me.pLocInit()
        ' This read must come after pLocInit, because Read_ResX is called on m_Res, which would
        ' still be Nothing on first use.
        _LocWith = m_Res.Read_ResX(My.Settings.SelectedLanguage, "strRES_PDC_STR_582")
        _LocReplace = m_Res.Read_ResX(My.Settings.SelectedLanguage, "strRES_PDC_STR_040")
        _LocOriginalTipnumber = m_Res.Read_ResX(My.Settings.SelectedLanguage, "strRES_PDC_STR_664")
        _LocConvertedTipnumber = m_Res.Read_ResX(My.Settings.SelectedLanguage, "strRES_PDC_STR_734")
    End Sub

    Public Sub New(ByVal OriginalProbeName As String, ByVal RenamedProbeName As String)
        Me.pLocInit()
        _LocWith = m_Res.Read_ResX(My.Settings.SelectedLanguage, "strRES_PDC_STR_582")
        _LocReplace = m_Res.Read_ResX(My.Settings.SelectedLanguage, "strRES_PDC_STR_040")
        _LocOriginalTipnumber = m_Res.Read_ResX(My.Settings.SelectedLanguage, "strRES_PDC_STR_664")
        _LocConvertedTipnumber = m_Res.Read_ResX(My.Settings.SelectedLanguage, "strRES_PDC_STR_734")
        _OriginalProbeName = OriginalProbeName
        _RenamedProbeName = RenamedProbeName
    End Sub
    ''' <summary>
    ''' Only the two names are taken from the source. The captions are read again from resources, so
    ''' any caption the source changed through its setters is not carried over.
    ''' </summary>
    Public Sub New(locConvertRuleProbeName As Class_ConvertRuleProbeName)
        Me.pLocInit()
        _LocWith = m_Res.Read_ResX(My.Settings.SelectedLanguage, "strRES_PDC_STR_582")
        _LocReplace = m_Res.Read_ResX(My.Settings.SelectedLanguage, "strRES_PDC_STR_040")
        _LocOriginalTipnumber = m_Res.Read_ResX(My.Settings.SelectedLanguage, "strRES_PDC_STR_664")
        _LocConvertedTipnumber = m_Res.Read_ResX(My.Settings.SelectedLanguage, "strRES_PDC_STR_734")
        With locConvertRuleProbeName
            _OriginalProbeName = .OriginalProbeName
            _RenamedProbeName = .RenamedProbeName
        End With
    End Sub

    ''' <summary>
    ''' Makes sure the language resources that the captions are read from exist.
    ''' </summary>
    Private Sub pLocInit()
        ' m_Res is created only while it is still Nothing, so later constructions reuse the
        ' existing one.
        If m_Res Is Nothing Then m_Res = New Localization.StringRes
    End Sub

    Public Property OriginalProbeName As String
        Get
            Return _OriginalProbeName
        End Get
        Set(value As String)
            _OriginalProbeName = value
        End Set
    End Property
    Public Property RenamedProbeName As String
        Get
            Return _RenamedProbeName
        End Get
        Set(value As String)
            _RenamedProbeName = value
        End Set
    End Property

    <XmlIgnore>
    Public Property LocWith As String
        Get
            Return _LocWith
        End Get
        Set(value As String)
            _LocWith = value
        End Set
    End Property


    <XmlIgnore>
    Public Property LocReplace As String
        Get
            Return _LocReplace
        End Get
        Set(value As String)
            _LocReplace = value
        End Set
    End Property
    <XmlIgnore>
    Public Property LocOriginalTipnumber As String
        Get
            Return _LocOriginalTipnumber
        End Get
        Set(value As String)
            _LocOriginalTipnumber = value
        End Set
    End Property
    <XmlIgnore>
    Public Property LocConvertedTipnumber As String
        Get
            Return _LocConvertedTipnumber
        End Get
        Set(value As String)
            _LocConvertedTipnumber = value
        End Set
    End Property

    ''' <summary>
    ''' Memberwise copy of all six strings, including any changed captions. Strings are immutable,
    ''' so a setter on the copy leaves the original unchanged.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return MyBase.MemberwiseClone
    End Function

    ''' <summary>
    ''' Goes through the copy constructor: the names are copied and the captions are reloaded. For
    ''' example, a rule whose LocWith was overwritten gets the resource caption back here, but keeps
    ''' the overwritten caption through Clone.
    ''' </summary>
    Public Function DeepCopy() As Class_ConvertRuleProbeName
        Return New Class_ConvertRuleProbeName(Me)
    End Function
End Class

End Namespace
