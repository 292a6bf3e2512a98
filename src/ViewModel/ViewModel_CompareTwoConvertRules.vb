' Compares two convert rules and exposes the outcome for data binding, along with a
' ViewModel_ConvertRuleID wrapper for each rule. The constructor first runs
' IsConfigOneDifferentFromConfigTwo, which may set the feature-count and search-pattern flags. It
' then runs Update_ChangeStatus, which derives IsDifferenceFound from those flags, and finally
' applies the comparison's own result, since other differences set no flag. Name and the
' IDataErrorInfo members work on the first rule only. The name is checked for characters that
' cannot appear in a file name, and every other property's error comes from the first rule's
' indexer.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Windows
Namespace ViewModel
    <Serializable()>
    Public Class ViewModel_CompareTwoConvertRules
        Inherits ViewModel_Base
        Implements IDataErrorInfo
#Region "Member Variables"

        ''' <summary>
        ''' Rule one is renamed through Name and asked for validation errors; rule two is only read
        ''' by the comparison.
        ''' </summary>
        Private _ConvertRuleOne As BussinessData.Class_ConvertRuleID
        Private _ConvertRuleTwo As BussinessData.Class_ConvertRuleID

        Private _VM_ConvertRuleOne As ViewModel_ConvertRuleID
        Private _VM_ConvertRuleTwo As ViewModel_ConvertRuleID

        ''' <summary>
        ''' Stored as Boolean but exposed through String properties, so Visual Basic's implicit
        ''' conversions apply: a True flag reads as "True", and assigning True converts back to
        ''' True.
        ''' </summary>
        Private _IsDifferenceFound As Boolean
        Private _IsConvertRulesFeatureCountChange As Boolean
        Private _IsSearchPatternChange As Boolean

        ''' <summary>
        ''' Compares the two rules at once, so IsDifferenceFound is valid after construction.
        ''' </summary>
        Public Sub New(ByVal ConvertRuleOne As BussinessData.Class_ConvertRuleID, ByVal ConvertRuleTwo As BussinessData.Class_ConvertRuleID, ByVal VM_TheWorkspace As ViewModel_WorkSpace)
            _ConvertRuleOne = ConvertRuleOne
            _ConvertRuleTwo = ConvertRuleTwo
            ' Both wrappers share the workspace view model passed in.
            _VM_ConvertRuleOne = New ViewModel_ConvertRuleID(ConvertRuleOne, VM_TheWorkspace)
            _VM_ConvertRuleTwo = New ViewModel_ConvertRuleID(ConvertRuleTwo, VM_TheWorkspace)
            ' Must run before Update_ChangeStatus, because it sets the two flags that method
            ' reads.
            Dim IsDifferent As Boolean = IsConfigOneDifferentFromConfigTwo(ConvertRuleOne, ConvertRuleTwo)
            Update_ChangeStatus()
            ' Letter-pair, rename type and append string differences set no flag; the result
            ' of the comparison reports them.
            If IsDifferent Then IsDifferenceFound = True
        End Sub
#End Region

#Region "Property Defintion"
        ''' <summary>
        ''' Swapping a wrapper neither changes the stored rule nor reruns the comparison.
        ''' </summary>
        Public Property VM_ConvertRuleOne() As ViewModel_ConvertRuleID
            Get
                Return _VM_ConvertRuleOne
            End Get
            Set(ByVal value As ViewModel_ConvertRuleID)
                _VM_ConvertRuleOne = value
                OnPropertyChanged("VM_ConvertRuleOne")
            End Set
        End Property

        Public Property VM_ConvertRuleTwo() As ViewModel_ConvertRuleID
            Get
                Return _VM_ConvertRuleTwo
            End Get
            Set(ByVal value As ViewModel_ConvertRuleID)
                _VM_ConvertRuleTwo = value
                OnPropertyChanged("VM_ConvertRuleTwo")
            End Set
        End Property

        ''' <summary>
        ''' Name reads and writes only the first rule. The comparison never looks at either rule's
        ''' name.
        ''' </summary>
        Public Property Name() As String
            Get
                Return _ConvertRuleOne.Name
            End Get
            Set(ByVal value As String)
                _ConvertRuleOne.Name = value
                OnPropertyChanged("Name")
            End Set
        End Property

        Public Property IsDifferenceFound() As String
            Get
                Return _IsDifferenceFound
            End Get
            Set(ByVal value As String)
                _IsDifferenceFound = value
                OnPropertyChanged("IsDifferenceFound")
            End Set
        End Property

        Public Property IsConvertRulesFeatureCountChange() As String
            Get
                Return _IsConvertRulesFeatureCountChange
            End Get
            Set(ByVal value As String)
                _IsConvertRulesFeatureCountChange = value
                OnPropertyChanged("IsConvertRulesFeatureCountChange")
            End Set
        End Property

        Public Property IsSearchPatternChange() As String
            Get
                Return _IsSearchPatternChange
            End Get
            Set(ByVal value As String)
                _IsSearchPatternChange = value
                OnPropertyChanged("IsSearchPatternChange")
            End Set
        End Property

#End Region

#Region "Member Functions"
        ''' <summary>
        ''' Checks in a fixed order and stops at the first difference through Exit Try: letter-pair
        ''' count, each pair by position, search pattern, rename type, then append string. Example:
        ''' a rule with three pairs against one with two sets IsConvertRulesFeatureCountChange and
        ''' returns True without checking anything else. Flags are only set here, never cleared.
        ''' </summary>
        Public Function IsConfigOneDifferentFromConfigTwo(ByVal One As BussinessData.Class_ConvertRuleID, ByRef Two As BussinessData.Class_ConvertRuleID) As Boolean
            Dim blnUpdate As Boolean = False
            Try
                If (One.LetterPairs.Count <> Two.LetterPairs.Count) Then
                    Me.IsConvertRulesFeatureCountChange = True
                    blnUpdate = True
                    Exit Try
                Else
                    'foreach of convert rule one
                    For Each LetterPair As BussinessData.Class_ExchangeLetterPair In One.LetterPairs

                        'look for matching Convert rule
                        Dim index As Integer = One.LetterPairs.IndexOf(LetterPair)
                        Dim LetterPair_Two As BussinessData.Class_ExchangeLetterPair

                        LetterPair_Two = Two.LetterPairs(index)

                        'found matching index?
                        If LetterPair.Index = LetterPair_Two.Index Then
                            'check first convert letter
                            If String.Equals(LetterPair.FirstLetter, LetterPair_Two.FirstLetter) Then
                                'first convert letter matches, check second convert letter
                                If String.Equals(LetterPair.SecondLetter, LetterPair_Two.SecondLetter) Then
                                    'all letters match, no update required
                                    'search for next convert letter
                                Else
                                    ' Letter and index mismatches set no flag; they are
                                    ' reported through the result.
                                    blnUpdate = True
                                    Exit Try
                                End If
                            Else
                                blnUpdate = True
                                Exit Try
                            End If

                        Else
                            blnUpdate = True
                            Exit Try
                        End If
                    Next LetterPair
                    ' Reached only when every pair matched. Unlike the operators below,
                    ' String.Equals treats Nothing and "" as different patterns.
                    If Not String.Equals(One.SearchPattern, Two.SearchPattern) Then
                        Me.IsSearchPatternChange = True
                        blnUpdate = True
                        Exit Try
                    End If
                    If One.RenameType <> Two.RenameType Then
                        blnUpdate = True
                        Exit Try
                    End If
                    ' The VB <> operator on strings treats Nothing as "", so a missing and an
                    ' empty append string count as equal here.
                    If One.AppendString <> Two.AppendString Then
                        blnUpdate = True
                        Exit Try
                    End If
                End If
            Catch ex As Exception
                ' Every path that sets blnUpdate leaves the block at once. An exception is
                ' therefore reported in a message box, and the method returns False.
                MessageBox.Show(ex.Message, "Exception found", MessageBoxButton.OK, MessageBoxImage.Exclamation)

            End Try
            IsConfigOneDifferentFromConfigTwo = blnUpdate
        End Function
        ''' <summary>
        ''' Recomputes IsDifferenceFound from the two flags alone. It resets the value to False,
        ''' then sets True if either flag is set, with the GoTo skipping the second check. It
        ''' returns True unless an exception occurs, and the constructor ignores that value.
        ''' </summary>
        Private Function Update_ChangeStatus() As Boolean
            Dim blnUpdate As Boolean = False
            Try
                Me.IsDifferenceFound = False
                If Me.IsConvertRulesFeatureCountChange Then
                    Me.IsDifferenceFound = True
                    GoTo CompareComplete
                End If
                If Me.IsSearchPatternChange Then
                    Me.IsDifferenceFound = True
                    GoTo CompareComplete

                End If
CompareComplete:
                blnUpdate = True
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Exception found", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
            Update_ChangeStatus = blnUpdate
        End Function

#End Region


#Region "IDataError Implementation"
        ReadOnly Property [Error]() As String Implements System.ComponentModel.IDataErrorInfo.[Error]
            Get
                Return _ConvertRuleOne.Error
            End Get
        End Property

        ''' <summary>
        ''' For "Name", a file-name error is returned at once without consulting the rule. A valid
        ''' name is written back to rule one and then falls through, like every other property, to
        ''' the rule's own indexer.
        ''' </summary>
        Default ReadOnly Property Item(ByVal propertyName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
            Get
                Dim errorMessage As String
                Select Case propertyName
                    Case "Name"
                        Dim Result As String
                        Result = ValidateFilename(Me.Name)
                        If String.IsNullOrEmpty(Result) Then
                            _ConvertRuleOne.Name = Me.Name
                        Else
                            errorMessage = Result
                            Return errorMessage
                        End If
                End Select
                errorMessage = _ConvertRuleOne(propertyName)
                Return errorMessage
            End Get
        End Property


        ''' <summary>
        ''' Returns an empty string for valid or Nothing input, else a fixed message. The regex is
        ''' one character class built from the platform's escaped invalid file-name characters. For
        ''' example, "a/b" matches on "/" and is rejected, while "" passes.
        ''' </summary>
        Private Function ValidateFilename(sTest As String) As String
            Dim sResult As String = String.Empty
            Try
                'Check for invalid inputs
                If sTest Is Nothing Then Return sResult
                'Check for invalid characters
                Dim rxInvalidChars As Regex = New Regex($"[{Regex.Escape(New String(System.IO.Path.GetInvalidFileNameChars()))}]")

                If rxInvalidChars.IsMatch([sTest]) Then
                    sResult = "Configuration file contains invalid characters"
                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Exception found", MessageBoxButton.OK, MessageBoxImage.Exclamation)

            End Try
            Return sResult
        End Function
#End Region

    End Class
End Namespace
