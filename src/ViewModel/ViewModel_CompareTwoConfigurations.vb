' Holds two view models for a WPF front end. The first compares two Class_Konfiguration objects by
' how many ConvertRulesFeatureID entries each holds, and supplies IDataErrorInfo validation by
' checking the Name for invalid file-name characters before deferring to the first configuration's
' own error lookup. The second keeps a zoom percentage in step with a ScaleTransform, both its own
' and an application-wide resource, and refreshes the status bar's progress bar and text parts in
' one call. Property changes are announced through OnPropertyChanged from ViewModel_Base. The
' compare, validation and refresh methods show exceptions in a message box instead of rethrowing
' them.
Imports PCDMIS_RenameTool.BussinessData
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows

Namespace ViewModel
    <Serializable()> Public Class ViewModel_CompareTwoConfigurations
        Inherits ViewModel_Base
        Implements IDataErrorInfo

        Sub New()

        End Sub

#Region "Variables for & from Model"

        ''' <summary>
        ''' Name, Error and the Item indexer all read from or write to this configuration, so it
        ''' must be set before any of them is used.
        ''' </summary>
        Private _RenameConfigurationOne As Class_Konfiguration
        Public Property Name() As String
            Get
                Return _RenameConfigurationOne.Name
            End Get
            Set(ByVal value As String)
                _RenameConfigurationOne.Name = value
                OnPropertyChanged("Name")
            End Set
        End Property

        Private _RenameConfigurationTwo As Class_Konfiguration

        Private _IsDifferenceFound As Boolean
        ''' <summary>
        ''' The Boolean field is exposed as a String, so reads give "True" or "False" and writes
        ''' must be text that converts to a Boolean, or a Boolean itself.
        ''' </summary>
        Public Property IsDifferenceFound() As String
            Get
                Return _IsDifferenceFound
            End Get
            Set(ByVal value As String)
                _IsDifferenceFound = value
                OnPropertyChanged("IsDifferenceFound")
            End Set
        End Property

        Private _IsConvertRulesFeatureCountChange As Boolean
        Public Property IsConvertRulesFeatureCountChange() As String
            Get
                Return _IsConvertRulesFeatureCountChange
            End Get
            Set(ByVal value As String)
                _IsConvertRulesFeatureCountChange = value
                OnPropertyChanged("IsConvertRulesFeatureCountChange")
            End Set
        End Property

#End Region
        ''' <summary>
        ''' Only the rule counts are compared: the count check can set
        ''' IsConvertRulesFeatureCountChange, and Update_ChangeStatus then folds the change flags
        ''' into IsDifferenceFound, which becomes the result.
        ''' </summary>
        Public Function Compare_TwoConfigurations(ByVal One As Class_Konfiguration, ByRef Two As Class_Konfiguration) As Boolean
            Compare_TwoConfigurations = False

            Try
                'local variables
                Dim lconvertRuleCount_One As Integer = One.ConvertRulesFeatureID.Count
                Dim lconvertRuleCount_Two As Integer = Two.ConvertRulesFeatureID.Count
                ' With 3 rules in One and 4 in Two the flag becomes True; with equal counts the
                ' flag keeps whatever value it already had.
                If lconvertRuleCount_One <> lconvertRuleCount_Two Then IsConvertRulesFeatureCountChange = True
                Update_ChangeStatus()
                ' The String property converts back to Boolean here, so "True" gives True.
                Compare_TwoConfigurations = IsDifferenceFound
            Catch ex As Exception
                ' After an exception the result stays False, as set at the top.
                MessageBox.Show(ex.Message, Application.Current.Resources("MessageBox_Title_Error"), MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Function

        ''' <summary>
        ''' Recomputes IsDifferenceFound from scratch each call: it is cleared first, then set if
        ''' any change flag is True. Returns True when this finishes without an exception.
        ''' </summary>
        Private Function Update_ChangeStatus() As Boolean
            Update_ChangeStatus = False
            Try
                IsDifferenceFound = False
                ' Select Case True runs the first Case whose expression is True, so further change
                ' flags can be added as more Case lines that each set IsDifferenceFound.
                Select Case True
                    Case IsConvertRulesFeatureCountChange
                        IsDifferenceFound = True
                End Select
                Update_ChangeStatus = True
            Catch ex As Exception
                MessageBox.Show(ex.Message, Application.Current.Resources("MessageBox_Title_Error"), MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Function

#Region "IDataErrorInfo Interface implementation"
        Public ReadOnly Property [Error]() As String Implements System.ComponentModel.IDataErrorInfo.[Error]

            Get
                ' The object-level error comes straight from the first configuration.
                Return _RenameConfigurationOne.[Error]

            End Get

        End Property

        ''' <summary>
        ''' WPF bindings with validation call this indexer per property; an empty or null result
        ''' means the property is valid.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal propertyName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item

            Get
                ' return the error message if the property is name
                Select Case propertyName

                    Case "Name"
                        Dim message As String
                        ' The file-name check runs first, and its message takes priority over any
                        ' error the configuration reports for Name.
                        message = ValidateFilename(Name)
                        If String.IsNullOrEmpty(message) = False Then
                            Return message
                        Else
                            ' Writes the same value back without raising a change notification,
                            ' then lets the configuration's own indexer judge Name.
                            _RenameConfigurationOne.Name = Name
                            Return _RenameConfigurationOne(propertyName)
                        End If

                    Case Else
                        Return _RenameConfigurationOne(propertyName)
                End Select

            End Get

        End Property

#End Region
        ''' <summary>
        ''' Returns an empty string when the text is Nothing or has no invalid characters. For
        ''' example "Part/01" gives the message because "/" is an invalid file-name character, while
        ''' "Part_01" gives an empty string.
        ''' </summary>
        Private Function ValidateFilename(ByVal sTest As String) As String
            ValidateFilename = String.Empty
            Try
                If sTest IsNot Nothing Then
                    ' Builds one regex character class from every invalid file-name character,
                    ' escaped so characters such as "\" are taken literally; one match anywhere is
                    ' enough.
                    If Regex.IsMatch(sTest, "[" & Regex.Escape(New String(Path.GetInvalidFileNameChars)) & "]") Then
                        ValidateFilename = "Filename has unsupported characters."
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, Application.Current.Resources("MessageBox_Title_Error"), MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Function
    End Class
    ''' <summary>
    ''' Groups the status bar's zoom, progress bar and three text parts. Each child view model is
    ''' replaced only through its property setter.
    ''' </summary>
    Public Class ViewModel_StatusBar
        Inherits ViewModel_Base

        ''' <summary>
        ''' Creates the parts the conversion writes into, at a scale of 100 %.
        ''' </summary>
        Public Sub New()
            _ScaleTransform = New System.Windows.Media.ScaleTransform(1, 1)
            _SliderValue = 100
            _ProgressBar = New ViewModel_ProgressBarProperties
            _TextBox_MainActivity = New ViewModel_TextBoxProperties
            _TextBox_Timer = New ViewModel_TextBoxProperties
            _TextBlock_Progress = New ViewModel_TextBoxProperties
        End Sub

        <Browsable(False)>
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _SliderValue As Double

        Public Overloads Property SliderValue As Double
            Get
                Return _SliderValue
            End Get
            Set(value As Double)
                _SliderValue = value
                ' The slider is a percentage: 150 gives ScaleX and ScaleY of 1.5, and 100 gives 1.
                ScaleTransform.ScaleX = value / 100
                ScaleTransform.ScaleY = value / 100
                ' FindResource throws if no resource has this key. When it exists as a
                ' ScaleTransform, the entry is replaced with a new object so that dynamic resource
                ' references across the application pick up the new scale.
                If TypeOf Application.Current.FindResource("ScaleTransform") Is System.Windows.Media.ScaleTransform Then
                    Application.Current.Resources("ScaleTransform") = New System.Windows.Media.ScaleTransform(ScaleTransform.ScaleX, ScaleTransform.ScaleY)
                End If
                OnPropertyChanged("SliderValue")
                ' ScaleX and ScaleY were changed on the same object, so the ScaleTransform
                ' notification is raised again for bindings that watch the property.
                OnPropertyChanged("ScaleTransform")
            End Set
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        <Browsable(False)>
        Protected _ScaleTransform As System.Windows.Media.ScaleTransform
        Public Overloads Property ScaleTransform As System.Windows.Media.ScaleTransform
            Get
                Return _ScaleTransform
            End Get
            Set(value As System.Windows.Media.ScaleTransform)
                ' Assigning a new transform does not change SliderValue, so the two can differ
                ' until the slider is set again.
                _ScaleTransform = value
                OnPropertyChanged("ScaleTransform")
            End Set
        End Property

        <Browsable(False)>
        Protected _ProgressBar As ViewModel_ProgressBarProperties
        Public Overloads Property ProgressBar As ViewModel_ProgressBarProperties
            Get
                Return _ProgressBar
            End Get
            Set(value As ViewModel_ProgressBarProperties)
                _ProgressBar = value
                MyBase.OnPropertyChanged("ProgressBar")
            End Set
        End Property

        <Browsable(False)>
        Protected _TextBox_MainActivity As ViewModel_TextBoxProperties
        Public Overloads Property TextBox_MainActivity As ViewModel_TextBoxProperties
            Get
                Return _TextBox_MainActivity
            End Get
            Set(value As ViewModel_TextBoxProperties)
                _TextBox_MainActivity = value
                MyBase.OnPropertyChanged("TextBox_MainActivity")
            End Set
        End Property

        <Browsable(False)>
        Protected _TextBox_Timer As ViewModel_TextBoxProperties
        Public Overloads Property TextBox_Timer As ViewModel_TextBoxProperties
            Get
                Return _TextBox_Timer
            End Get
            Set(value As ViewModel_TextBoxProperties)
                _TextBox_Timer = value
                MyBase.OnPropertyChanged("TextBox_Timer")
            End Set
        End Property

        <Browsable(False)>
        Protected _TextBlock_Progress As ViewModel_TextBoxProperties
        Public Overloads Property TextBlock_Progress As ViewModel_TextBoxProperties
            Get
                Return _TextBlock_Progress
            End Get
            Set(value As ViewModel_TextBoxProperties)
                _TextBlock_Progress = value
                MyBase.OnPropertyChanged("TextBlock_Progress")
            End Set
        End Property

        ''' <summary>
        ''' Refreshes the child view models in a fixed order and returns True only if all four
        ''' finish. An exception shows a message box, returns False and skips any children after the
        ''' one that failed.
        ''' </summary>
        Function Refresh() As Boolean
            Refresh = False
            Try
                TextBox_MainActivity.Refresh()
                TextBox_Timer.Refresh()
                TextBlock_Progress.Refresh()
                ProgressBar.Refresh()

                Refresh = True

            Catch ex As Exception
                MessageBox.Show(ex.Message, Application.Current.Resources("MessageBox_Title_Error"), MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Function

    End Class
End Namespace
