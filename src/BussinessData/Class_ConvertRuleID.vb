' A serializable rule that rewrites an ID string. A regular expression finds matches in the ID,
' and the rename type decides what happens at each match: letters are swapped at fixed positions,
' a suffix is appended after it, or text is inserted before it. The settings sit in protected
' fields behind properties that raise PropertyChanged, and IDataErrorInfo reports a search pattern
' that fails to compile. ConvertID reads these settings on every call, so a change takes effect on
' the next conversion. The copy constructor copies a rule deeply, and whole rules are saved to and
' loaded from XML files with XmlSerializer.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows
Imports System.Xml.Serialization

Namespace BussinessData
''' <summary>
''' Serializable enables binary serialization. The XML methods below use XmlSerializer instead,
''' which works through the public read/write properties because the backing fields are protected.
''' </summary>
<Serializable>
Public Class Class_ConvertRuleID
    Implements ICloneable, INotifyPropertyChanged, IDataErrorInfo

#Region "Properties"
    'The Rule applies the the following PCD-Command
    Protected _TargetCommand As ENUM_TARGET_PCDCOMMAND = New ENUM_TARGET_PCDCOMMAND

    ''' <summary>
    ''' Chooses which branch of ConvertID runs. New on an enum gives its zero value, so a fresh rule
    ''' starts at that member.
    ''' </summary>
    Protected _RenameType As ENUM_RENAME_TYPE = New ENUM_RENAME_TYPE

    Protected _Name As String

    'How to serch the text in string that should changed. This is a regular expression
    Protected _SearchPattern As String

    'Contains all strings or regular expression in string which are not changed
    Protected _TestIDs As New ObservableCollection(Of Class_TestID)

    'For Replace: Contains the letter par from old letter to new letter
    Protected _LetterPairs As New ObservableCollection(Of Class_ExchangeLetterPair)

    ''' <summary>
    ''' Text added after each match in Append mode, and before the single match in InsertBefore
    ''' mode.
    ''' </summary>
    Protected _AppendString As String

#End Region 'Properties

#Region "Ctor"
    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor to create instances in XmlDeserialize.
    ''' </summary>
    Public Sub New()
    End Sub 'New
    Public Sub New(ByVal SearchPattern As String)
        _SearchPattern = SearchPattern
    End Sub 'New
    ''' <summary>
    ''' DeepCopy uses this copy constructor. Letter pairs and test IDs are copied one by one through
    ''' their own DeepCopy, so the new rule gets fresh collections instead of sharing the source's.
    ''' </summary>
    Public Sub New(ByVal LocConvertRule As Class_ConvertRuleID)
        _AppendString = LocConvertRule.AppendString
        For Each LetterPair As Class_ExchangeLetterPair In LocConvertRule.LetterPairs
            _LetterPairs.Add(LetterPair.DeepCopy)
        Next
        _Name = LocConvertRule.Name
        _RenameType = LocConvertRule.RenameType
        _SearchPattern = LocConvertRule._SearchPattern
        _TargetCommand = LocConvertRule.TargetCommand
        For Each cTestID As Class_TestID In LocConvertRule.TestIDs
            _TestIDs.Add(cTestID.DeepCopy)
        Next
    End Sub 'New
#End Region 'Ctor

#Region "Serialize-Properties"
    'The Rule applies to the following PCD-Command
    Public Property TargetCommand As ENUM_TARGET_PCDCOMMAND
        Get
            Return _TargetCommand
        End Get
        Set(value As ENUM_TARGET_PCDCOMMAND)
            _TargetCommand = value
            OnPropertyChanged(NameOf(TargetCommand))
        End Set
    End Property
    ''' <summary>
    ''' Lists every defined value of the enum, computed anew on each get; nothing is stored.
    ''' </summary>
    Public ReadOnly Property TargetCommand_EnumTypeValues As IEnumerable(Of ENUM_TARGET_PCDCOMMAND)
        Get
            Return [Enum].GetValues(GetType(ENUM_TARGET_PCDCOMMAND)).Cast(Of ENUM_TARGET_PCDCOMMAND)()
        End Get
    End Property


    Public Property RenameType As ENUM_RENAME_TYPE
        Get
            Return _RenameType
        End Get
        Set(value As ENUM_RENAME_TYPE)
            _RenameType = value
            OnPropertyChanged(NameOf(RenameType))
        End Set
    End Property
    Public ReadOnly Property RenameType_EnumTypeValues As IEnumerable(Of ENUM_RENAME_TYPE)
        Get
            Return [Enum].GetValues(GetType(ENUM_RENAME_TYPE)).Cast(Of ENUM_RENAME_TYPE)()
        End Get
    End Property

    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
            OnPropertyChanged(NameOf(Name))
        End Set
    End Property

    Public Property SearchPattern As String
        Get
            Return _SearchPattern
        End Get
        Set(value As String)
            _SearchPattern = value
            OnPropertyChanged(NameOf(SearchPattern))
        End Set
    End Property

    ''' <summary>
    ''' Assigning a new collection raises no PropertyChanged here. Changes inside the collection are
    ''' reported by the ObservableCollection itself.
    ''' </summary>
    Public Property TestIDs As ObservableCollection(Of Class_TestID)
        Get
            Return _TestIDs
        End Get
        Set(value As ObservableCollection(Of Class_TestID))
            _TestIDs = value
        End Set
    End Property

    Public Property LetterPairs As ObservableCollection(Of Class_ExchangeLetterPair)
        Get
            Return _LetterPairs
        End Get
        Set(value As ObservableCollection(Of Class_ExchangeLetterPair))
            _LetterPairs = value
        End Set
    End Property

    Public Property AppendString As String
        Get
            Return _AppendString
        End Get
        Set(value As String)
            _AppendString = value
            OnPropertyChanged(NameOf(AppendString))
        End Set
    End Property


#End Region 'Serialize-Properties

#Region "Functions"
    ''' <summary>
    ''' Returns sOldID unchanged in three cases: the pattern is empty, the ID is blank or
    ''' whitespace, or the pattern finds no match, because the loop then never runs.
    ''' </summary>
    Function ConvertID(ByVal sOldID As String) As String
        ConvertID = sOldID
        Try
            ' A missing or empty pattern matches nothing: the old ID comes back unchanged.
            If String.IsNullOrEmpty(SearchPattern) Then
                ConvertID = sOldID
                Exit Function
            End If
            ' An invalid pattern throws here. The Catch shows a message, and the function returns
            ' the old ID already stored in ConvertID.
            Dim mReg As New Regex(SearchPattern)
            Dim mc As MatchCollection = Nothing

            If String.IsNullOrWhiteSpace(sOldID) Then
                ConvertID = sOldID
                Exit Function
            End If
            mc = mReg.Matches(sOldID)
            ' All letter swaps work on this one char array, so changes from earlier matches carry
            ' over to later ones and the final string holds them all.
            Dim CharActText() As Char = sOldID.ToCharArray
            Dim CaptureIndex As Integer = -1
            Dim MatchNumber As Integer = -1
            'Hier muss die Ersetzung stattfinden

            For Each m As Match In mc
                Dim ActText As String = m.Value
                CaptureIndex = m.Index
                MatchNumber += 1
                Select Case RenameType
                    Case ENUM_RENAME_TYPE.Replace


                        Dim LetterPair As Class_ExchangeLetterPair
                        Dim ActPosition As Integer
                        Dim ReplaceDirection As ENUM_REPLACE_DIRECTION
                        For Each LetterPair In LetterPairs
                            ' LetterPair.Index counts from 1 within the match, so a match at 3
                            ' with pair Index 2 touches position 4. Positions past the end of the
                            ' ID are skipped, but a position may still lie beyond the end of the
                            ' match itself.
                            If m.Index + LetterPair.Index - 1 < CharActText.Length Then
                                ActPosition = m.Index + LetterPair.Index - 1
                                ReplaceDirection = LetterPair.ReplaceDirection
                                ' OneWay swaps one way only: FirstLetter becomes
                                ' SecondLetter, never the reverse.
                                If ReplaceDirection = ENUM_REPLACE_DIRECTION.OneWay Then
                                    If CharActText(ActPosition) = LetterPair.FirstLetter Then
                                        CharActText(ActPosition) = LetterPair.SecondLetter
                                    End If
                                ElseIf ReplaceDirection = ENUM_REPLACE_DIRECTION.TwoWays Then
                                    'In Rumration with "2 Ways desired"
                                    If CharActText(ActPosition) = LetterPair.FirstLetter Then
                                        CharActText(ActPosition) = LetterPair.SecondLetter
                                    ElseIf CharActText(ActPosition) = LetterPair.SecondLetter Then
                                        CharActText(ActPosition) = LetterPair.FirstLetter
                                    End If
                                End If
                            End If
                        Next
                        ConvertID = New String(CharActText)

                    Case ENUM_RENAME_TYPE.Append
                        ' The first match gets the text before it and AppendString right after
                        ' it, and the rest of the ID is added below: "AB12", pattern "AB",
                        ' AppendString "_X" gives "AB_X12".
                        If MatchNumber = 0 Then
                            ConvertID = sOldID.Substring(0, m.Index) & ActText & AppendString
                        End If
                        ' Each later match adds the text between the previous match's end and its
                        ' own start, then the match and AppendString. For example, "A1A2" with
                        ' pattern "A" and "_X" becomes "A_X1A_X" here, and the tail step below
                        ' turns it into "A_X1A_X2".
                        If MatchNumber > 0 AndAlso MatchNumber < mc.Count Then
                            Dim s As Integer = mc(MatchNumber - 1).Index + mc(MatchNumber - 1).Length
                            Dim n As Integer = m.Index - s
                            Dim TextActPart As String = sOldID.Substring(s, n)
                            ConvertID = ConvertID & TextActPart
                            ConvertID = ConvertID & ActText & AppendString
                        End If
                        ' The last match closes the result with whatever follows it. With only one
                        ' match, this runs in the same pass as the MatchNumber = 0 step.
                        If MatchNumber = mc.Count - 1 Then
                            Dim s As Integer = m.Index + ActText.Length
                            Dim n As Integer = sOldID.Length - s
                            Dim TextActPart As String = sOldID.Substring(s, sOldID.Length - s)
                            ConvertID = ConvertID & TextActPart
                        End If
                        'Falls es nur ein Match gibt
                        If mc.Count = 1 Then
                            ' NewText is used only when the single match ends the ID, where
                            ' CaptureIndex equals the ID length minus the match length. For "12AB"
                            ' with pattern "AB", both this and the steps above give "12AB_X".
                            Dim NewText As String = sOldID.Substring(0, m.Index + m.Length) & AppendString & sOldID.Substring(m.Index + m.Length)
                            If sOldID.Length - ActText.Length = CaptureIndex Then
                                ConvertID = NewText
                            End If
                        End If

                    Case ENUM_RENAME_TYPE.InsertBefore
                        ' InsertBefore acts only when the pattern matches exactly once; with two
                        ' or more matches the ID comes back unchanged. Both branches put
                        ' AppendString right before the match, so "12AB" with "X_" gives "12X_AB".
                        If mc.Count = 1 Then
                            If CaptureIndex = 0 Then
                                ConvertID = AppendString & sOldID.Substring(0, m.Index) & ActText & sOldID.Substring(m.Index + ActText.Length)
                            ElseIf CaptureIndex > 0 Then
                                ConvertID = sOldID.Substring(0, m.Index) & AppendString & ActText & sOldID.Substring(m.Index + ActText.Length)
                            End If
                        End If
                End Select
            Next
        Catch ex As Exception
            ' Any exception, including one inside the loop, is shown in a message box instead of
            ' being thrown. ConvertID then holds whatever was built before the failure.
            MessageBox.Show(ex.Message, "Error while trying to exectute Regex Pattern", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Function
        End Try
    End Function
    Public Function Clone() As Object Implements ICloneable.Clone
        ' MemberwiseClone is shallow, so the clone shares the TestIDs and LetterPairs collections
        ' with this rule. Use DeepCopy for an independent copy.
        Return Me.MemberwiseClone
    End Function

    Public Function DeepCopy() As Class_ConvertRuleID
        Return New Class_ConvertRuleID(Me)
    End Function
    'Raises the PropertyChanged event if needed.
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' Each scalar setter calls this with its property's name after storing the new value, so
    ''' handlers see the updated value.
    ''' </summary>
    Protected Overridable Sub OnPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' Returns Nothing, so no object-level error is reported.
    ''' </summary>
    Public ReadOnly Property [Error] As String Implements IDataErrorInfo.Error
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Validation for bound properties checks only SearchPattern, by compiling it. An empty pattern
    ''' and every other property name return an empty string, which means no error.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal propertyName As String) As String Implements IDataErrorInfo.Item
        Get
            Select Case propertyName
                Case NameOf(Class_ConvertRuleID.SearchPattern)
                    If String.IsNullOrEmpty(SearchPattern) Then
                    Else
                        Try
                            Dim mReg As New Regex(SearchPattern)
                        Catch ex As Exception
                            Return "Einmaliger Expression Error"
                        End Try
                    End If
            End Select
            Return ""
        End Get
    End Property
#End Region 'Functions

#Region "Serializing"

    Public Sub XMLSerialize(ByVal Dateiname As String)
        Dim Serializer As XmlSerializer
        Serializer = New XmlSerializer(GetType(Class_ConvertRuleID))
        ' The writer is opened before Try, so a path that cannot be opened throws to the caller
        ' instead of showing the message box. Once the writer is open, Finally flushes and closes
        ' it even if serialization fails.
        Dim file As StreamWriter = New StreamWriter(Dateiname)
        Try
            Serializer.Serialize(file, Me)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & Dateiname, "Fehler", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        Finally
            file.Flush()
            file.Close()
        End Try
    End Sub 'XMLSerialize

    Public Shared Function XmlDeserialize(ByVal Dateiname As String) As Class_ConvertRuleID
        Dim Serializer As XmlSerializer

        XmlDeserialize = Nothing
        Serializer = New XmlSerializer(GetType(Class_ConvertRuleID))
        ' The reader is opened outside Try, so a missing file throws to the caller. If
        ' deserialization fails, the message is shown and Nothing is returned, because
        ' XmlDeserialize was set to Nothing first; Finally closes the reader either way.
        Dim file As StreamReader = New StreamReader(Dateiname)
        Try
            Return DirectCast(Serializer.Deserialize(file), Class_ConvertRuleID)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & Dateiname, "Fehler", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Function
        Finally
            file.Close()
        End Try
    End Function 'XmlDeserialize


#End Region 'Serializing

End Class 'Class_ConvertRuleID
End Namespace
