' Holds a pairing of an original tip number with the number it is converted to, plus four display
' captions looked up for the currently selected language. Every constructor starts both numbers at
' 1 and loads the captions, then overwrites the numbers from its arguments. The two numbers are
' public read/write properties and are what XML serialization writes. The caption properties are
' marked XmlIgnore and are rebuilt at construction instead of being stored.
Namespace BussinessData
<Serializable()> _
Public Class TipNumberPairs
    Implements ICloneable
    Protected _OriginalNumber As Int32
    Protected _ConvertedNumber As Int32

    <Xml.Serialization.XmlIgnore()> _
    Private _LocWith As String

    <Xml.Serialization.XmlIgnore()> _
    Private _LocReplace As String

    <Xml.Serialization.XmlIgnore()> _
    Private _LocOriginalTipnumber As String

    <Xml.Serialization.XmlIgnore()> _
    Private _LocConvertedTipnumber As String
    Public Sub New()
        ' Both numbers default to 1, so an instance made with no arguments, as XML deserialization
        ' does, reads as the pair 1→1 until its properties are set.
        Me._OriginalNumber = 1
        Me._ConvertedNumber = 1
        ' Captions come from the resource reader keyed by the language setting, so an instance
        ' keeps the language that was in effect when it was built.
        Me._LocWith = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LOCSTR_WITH")
        Me._LocReplace = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LOCSTR_REPLACE")
        Me._LocOriginalTipnumber = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LOCSTR_ORIGINAL_TIPNUMBER")
        Me._LocConvertedTipnumber = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LOCSTR_CONVERTED_TIPNUMBER")
    End Sub
    ''' <summary>
    ''' Copy constructor: takes only the two numbers from the source and loads its own captions;
    ''' passing Nothing fails when the With block reads the source's properties.
    ''' </summary>
    Public Sub New(ByVal locTipNumberPairs As TipNumberPairs)
        Me._OriginalNumber = 1
        Me._ConvertedNumber = 1
        Me._LocWith = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LOCSTR_WITH")
        Me._LocReplace = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LOCSTR_REPLACE")
        Me._LocOriginalTipnumber = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LOCSTR_ORIGINAL_TIPNUMBER")
        Me._LocConvertedTipnumber = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LOCSTR_CONVERTED_TIPNUMBER")
        With locTipNumberPairs
            Me._OriginalNumber = .OriginalNumber
            Me._ConvertedNumber = .ConvertedNumber
        End With
    End Sub
    Public Sub New(ByVal OriginalNumber As Int32, ByVal ConvertedNumber As Int32)
        Me._OriginalNumber = 1
        Me._ConvertedNumber = 1
        Me._LocWith = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LOCSTR_WITH")
        Me._LocReplace = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LOCSTR_REPLACE")
        Me._LocOriginalTipnumber = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LOCSTR_ORIGINAL_TIPNUMBER")
        Me._LocConvertedTipnumber = m_Res.Read_ResX(My.Settings.SelectedLanguage, "LOCSTR_CONVERTED_TIPNUMBER")
        Me._OriginalNumber = OriginalNumber
        Me._ConvertedNumber = ConvertedNumber

    End Sub

    Public Property OriginalNumber() As Int32
        Get
            Return Me._OriginalNumber
        End Get
        Set(ByVal value As Int32)
            Me._OriginalNumber = value
        End Set
    End Property
    Public Property ConvertedNumber() As Int32
        Get
            Return Me._ConvertedNumber
        End Get
        Set(ByVal value As Int32)
            Me._ConvertedNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Caption properties are left out of XML output, so a saved file holds only the two numbers.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public Property LocWith() As String
        Get
            Return Me._LocWith
        End Get
        Set(ByVal value As String)
            Me._LocWith = value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore()> _
    Public Property LocReplace() As String
        Get
            Return Me._LocReplace
        End Get
        Set(ByVal value As String)
            Me._LocReplace = value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore()> _
    Public Property LocOriginalTipnumber() As String
        Get
            Return Me._LocOriginalTipnumber
        End Get
        Set(ByVal value As String)
            Me._LocOriginalTipnumber = value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore()> _
    Public Property LocConvertedTipnumber() As String
        Get
            Return Me._LocConvertedTipnumber
        End Get
        Set(ByVal value As String)
            Me._LocConvertedTipnumber = value
        End Set
    End Property

    ''' <summary>
    ''' Shallow copy: the new object gets the caption strings exactly as they currently are,
    ''' including any replaced through the Loc setters.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone
    End Function
    ''' <summary>
    ''' Goes through the copy constructor, so only the numbers carry over and captions are re-read
    ''' for the language selected now, dropping any set through the Loc setters. A 3→7 pair copies
    ''' as 3→7 with freshly loaded captions.
    ''' </summary>
    Public Function DeepCopy() As TipNumberPairs
        Return New TipNumberPairs(Me)
    End Function
End Class
End Namespace
