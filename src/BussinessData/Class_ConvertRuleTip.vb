' Holds a rule for rewriting tip IDs of the form T…A…B…C… and builds the matching alternate-tip
' comment lines. ConvertTipID parses an ID with Class_Tip and swaps the tip number through the
' first matching pair. It then subtracts the A, B and C offsets, optionally negates each value,
' folds B and C toward -180..180 and formats a new ID. The copy constructor and DeepCopy give a
' copy with its own collections, while Clone shares them with the source. Both conversion methods
' report exceptions in a message box instead of throwing them.
Imports System.Collections.ObjectModel
Imports System.Windows

Namespace BussinessData
<Serializable()>
Public Class Class_ConvertRuleTip
    Implements ICloneable

    Sub New()
    End Sub

    ''' <summary>
    ''' Tip pairs and test IDs are copied one by one so the copy can be edited alone.
    ''' </summary>
    Sub New(ByVal locConvertRuleTip As Class_ConvertRuleTip)
        ' Field initializers have already created empty collections, so the loops fill this
        ' instance's own lists and never reuse the source's collection objects.
        With locConvertRuleTip
            _AlternateTipAsComment = .AlternateTipAsComment
            _Converted_A = .Converted_A
            _Converted_B = .Converted_B
            _Converted_C = .Converted_C
            _FlipA = .FlipA
            _FlipB = .FlipB
            _FlipC = .FlipC
            For Each TipNumberPair In .TipNumberPairs
                _TipNumberPairs.Add(TipNumberPair.DeepCopy)
            Next
            For Each TestID In .TestIDs
                _TestIDs.Add(TestID.DeepCopy)
            Next
        End With
    End Sub

#Region "Property"

    ''' <summary>
    ''' ConvertTipID subtracts this offset from the parsed A value, and Converted_B and Converted_C
    ''' do the same for B and C.
    ''' </summary>
    Protected _Converted_A As Integer
    Property Converted_A() As Integer
        Get
            Return Me._Converted_A
        End Get
        Set(ByVal value As Integer)
            Me._Converted_A = value
        End Set
    End Property

    Protected _Converted_B As Integer
    Property Converted_B() As Integer
        Get
            Return Me._Converted_B
        End Get
        Set(ByVal value As Integer)
            Me._Converted_B = value
        End Set
    End Property

    Protected _Converted_C As Integer
    Property Converted_C() As Integer
        Get
            Return Me._Converted_C
        End Get
        Set(ByVal value As Integer)
            Me._Converted_C = value
        End Set
    End Property

    ''' <summary>
    ''' Negation is applied after the offset is subtracted, so A=30 with Converted_A=10 and FlipA
    ''' set becomes -20.
    ''' </summary>
    Protected _FlipA As Boolean
    Public Property FlipA() As Boolean
        Get
            Return Me._FlipA
        End Get
        Set(ByVal value As Boolean)
            Me._FlipA = value
        End Set
    End Property

    Protected _FlipB As Boolean
    Public Property FlipB() As Boolean
        Get
            Return Me._FlipB
        End Get
        Set(ByVal value As Boolean)
            Me._FlipB = value
        End Set
    End Property

    Protected _FlipC As Boolean
    Public Property FlipC() As Boolean
        Get
            Return Me._FlipC
        End Get
        Set(ByVal value As Boolean)
            Me._FlipC = value
        End Set
    End Property

    Protected _AlternateTipAsComment As Boolean
    Public Property AlternateTipAsComment() As Boolean
        Get
            Return Me._AlternateTipAsComment
        End Get
        Set(ByVal value As Boolean)
            Me._AlternateTipAsComment = value
        End Set
    End Property


    ''' <summary>
    ''' ConvertTipID scans the pairs in order and matches either side of a pair, so the first pair
    ''' holding the tip number decides the result. The setter replaces the whole collection.
    ''' </summary>
    Protected _TipNumberPairs As New ObservableCollection(Of TipNumberPairs)
    Public Property TipNumberPairs() As ObservableCollection(Of TipNumberPairs)
        Get
            Return Me._TipNumberPairs
        End Get
        Set(ByVal value As ObservableCollection(Of TipNumberPairs))
            Me._TipNumberPairs = value
        End Set
    End Property

    Protected _TestIDs As New ObservableCollection(Of Class_TestTip)
    Public Property TestIDs() As ObservableCollection(Of Class_TestTip)
        Get
            Return Me._TestIDs
        End Get
        Set(ByVal value As ObservableCollection(Of Class_TestTip))
            Me._TestIDs = value
        End Set
    End Property


#End Region


    Private Function Get_MirroredTipID() As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' MemberwiseClone is shallow, so the clone and the original share both collections and their
    ''' items. Use DeepCopy when edits must stay independent.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone
    End Function

    Public Function DeepCopy() As Class_ConvertRuleTip
        Return New Class_ConvertRuleTip(Me)
    End Function

    Public Function ConvertTipID(ByVal OriginalTipID As String) As String
        Dim locTipID As String = OriginalTipID

        Try
            Dim locTip As New Class_Tip(OriginalTipID)
            ' A -999 in T, A or B makes the method return the input unchanged, without any
            ' conversion.
            If locTip.T = -999 OrElse locTip.A = -999 OrElse locTip.B = -999 Then
                Return locTipID
            End If

            'Change Tip Number
            Dim locTipNumber As Integer
            ' Each pair works in both directions: with a pair 1↔5, T1 becomes T5 and T5 becomes
            ' T1. Exit For stops the loop after one swap, so a later pair cannot swap the value
            ' back.
            For Each TipNumberPair In Me.TipNumberPairs
                locTipNumber = locTip.T
                If locTipNumber = TipNumberPair.OriginalNumber Then
                    locTip.T = TipNumberPair.ConvertedNumber
                    Exit For
                ElseIf locTipNumber = TipNumberPair.ConvertedNumber Then
                    locTip.T = TipNumberPair.OriginalNumber
                    Exit For
                End If
            Next

            'Change A,B,C
            locTip.A = locTip.A - Me.Converted_A
            If Me.FlipA Then
                locTip.A *= -1
            End If
            locTip.B = locTip.B - Me.Converted_B
            If Me.FlipB Then
                locTip.B *= -1
            End If
            ' A C of -999 skips the arithmetic here, and the formatting step below then leaves C
            ' out of the output.
            If locTip.C <> -999 Then
                locTip.C = locTip.C - Me.Converted_C
                If Me.FlipC Then
                    locTip.C *= -1
                End If
            End If

            ' A single 360 shift only covers values within ±360: B=200 becomes -160 and B=-190
            ' becomes 170. Values beyond ±360 pass through unchanged, and so does a C of -999.
            If locTip.B < -180 AndAlso locTip.B >= -360 Then
                locTip.B += 360
            End If
            If locTip.B > 180 AndAlso locTip.B <= 360 Then
                locTip.B -= 360
            End If
            If locTip.C < -180 AndAlso locTip.C >= -360 Then
                locTip.C += 360
            End If
            If locTip.C > 180 AndAlso locTip.C <= 360 Then
                locTip.C -= 360
            End If

            ' Invariant culture keeps the number formatting independent of the user's locale,
            ' giving output such as T5A-20B-160C15.
            locTipID = String.Format(Globalization.CultureInfo.InvariantCulture, "T{0}A{1}B{2}", locTip.T, locTip.A, locTip.B)
            If locTip.C <> -999 Then
                locTipID &= String.Format(Globalization.CultureInfo.InvariantCulture, "C{0}", locTip.C)
            End If

        Catch ex As Exception
            ' The method returns locTipID, which still holds the original ID unless the exception
            ' happens after formatting has run.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return locTipID
        End Try

        Return locTipID
    End Function

    ''' <summary>
    ''' This expects an already converted ID and returns two lines. The first holds A and B as they
    ''' are. The second holds -A and B shifted by 180 toward the other sign, so A=20, B=30 gives -20
    ''' and -150. Each number is padded to six characters.
    ''' </summary>
    Public Function Get_AlternateTip_Comment(ByVal ConvertedTipID As String) As List(Of String)
        Dim locComments As New List(Of String)

        Try
            Dim locPadLeft = 6
            Dim locTip = New Class_Tip(ConvertedTipID)
            locComments.Add(CmntKeywords.PyrmCmnt.PyrmCmnt7 & (locTip.A).ToString.PadLeft(locPadLeft, " "c) & CmntKeywords.PyrmCmnt.PyrmCmnt11 & (locTip.B).ToString.PadLeft(locPadLeft, " "c))

            Dim locAlternateTipAsComment = CmntKeywords.PyrmCmnt.PyrmCmnt25 & (-locTip.A).ToString.PadLeft(locPadLeft, " "c) & CmntKeywords.PyrmCmnt.PyrmCmnt11
            ' The two ranges overlap only at 0 and meet at the ends: B=0 gives -180, B=180 gives 0
            ' and B=-180 gives 0. A B outside -180..180 adds no B value to the line.
            If locTip.B >= 0 And locTip.B <= 180 Then
                locAlternateTipAsComment &= (locTip.B - 180).ToString.PadLeft(locPadLeft, " "c)
            End If
            If locTip.B >= -180 And locTip.B < 0 Then
                locAlternateTipAsComment &= (locTip.B + 180).ToString.PadLeft(locPadLeft, " "c)
            End If

            locComments.Add(locAlternateTipAsComment)
        Catch ex As Exception
            ' After an error the method returns the lines added so far, which may be none.
            MessageBox.Show(ex.Message, CmntKeywords.PyrmCmnt.PyrmCmnt27, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return locComments
    End Function

End Class
End Namespace
