' Holds a tip ID with its tip number T and angles A, B and C, where -999 in a numeric field means
' it is not set. The parsing constructor first runs the default one to place those markers, then
' fills the fields from the ID string.
Namespace BussinessData
Public Class Class_Tip

    Protected _ID As String
    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal value As String)
            _ID = value
        End Set
    End Property

    Protected _A As Double
    Public Property A() As Double
        Get
            Return _A
        End Get
        Set(ByVal value As Double)
            _A = value
        End Set
    End Property
    Protected _B As Double
    Public Property B() As Double
        Get
            Return _B
        End Get
        Set(ByVal value As Double)
            _B = value
        End Set
    End Property
    Protected _C As Double
    Public Property C() As Double
        Get
            Return _C
        End Get
        Set(ByVal value As Double)
            _C = value
        End Set
    End Property
    Protected _T As Integer
    Public Property T() As Integer
        Get
            Return _T
        End Get
        Set(ByVal value As Integer)
            _T = value
        End Set
    End Property

    Public Sub New()
        _A = -999.0
        _B = -999.0
        _C = -999.0
        _T = -999
    End Sub

    ''' <summary>
    ''' Reads a PC-DMIS tip ID such as T1A90B-180 or T3A45B90C0: the tip number after T and the
    ''' angles after A, B and C. A part that cannot be read keeps -999.
    ''' </summary>
    Public Sub New(ByVal TipID As String)
        ' Runs first so that every early return below leaves all numeric fields at -999. ID keeps
        ' the raw, untrimmed string even when parsing fails.
        Me.New()
        _ID = TipID
        If TipID Is Nothing Then Return
        ' The pattern is anchored at both ends and only the C part is optional, so any mismatch
        ' leaves all four values at -999 rather than some of them. For example, t3a45.5b90c0 gives
        ' T=3, A=45.5, B=90 and C=0, while T1A90B-180 leaves C at -999.
        Dim m = Text.RegularExpressions.Regex.Match(TipID.Trim(), "^T(?<T>-?\d+)A(?<A>-?\d+(\.\d+)?)B(?<B>-?\d+(\.\d+)?)(C(?<C>-?\d+(\.\d+)?))?$", Text.RegularExpressions.RegexOptions.IgnoreCase)
        If Not m.Success Then Return
        ' Invariant culture keeps the period as the decimal separator whatever the user's regional
        ' settings are.
        Dim inv = Globalization.CultureInfo.InvariantCulture
        _T = Integer.Parse(m.Groups("T").Value, inv)
        _A = Double.Parse(m.Groups("A").Value, inv)
        _B = Double.Parse(m.Groups("B").Value, inv)
        If m.Groups("C").Success Then _C = Double.Parse(m.Groups("C").Value, inv)
    End Sub

End Class
End Namespace
