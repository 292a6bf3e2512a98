' Starts or stops the "BlinkAnimation" storyboard resource whenever the IsBlinking dependency
' property changes, through one shared change callback. The constructor loads the XAML content,
' makes the instance its own DataContext, then sets IsBlinking to False, while FillColor and
' StrokeBrush are plain backing-field properties.
Imports System.Windows
Imports System.Windows.Media.Animation
Imports System.Windows.Media

Public Class UserControl_BlinkingEllipse

    Private m_FillColor As Color
    Private m_StrokeBrush As Brush

    Public Property FillColor As Color
        Get
            Return m_FillColor
        End Get
        Set(value As Color)
            m_FillColor = value
        End Set
    End Property

    Public Property StrokeBrush As Brush
        Get
            Return m_StrokeBrush
        End Get
        Set(value As Brush)
            m_StrokeBrush = value
        End Set
    End Property

    Public Sub New()
        Debug.Print("Reset Blink Control")
        InitializeComponent()
        ' Bindings in the control's own content then resolve against this instance.
        DataContext = Me
        IsBlinking = False
    End Sub

    ''' <summary>
    ''' Changes made by code or by a binding both reach OnChangedIsBlinking.
    ''' </summary>
    Public Shared ReadOnly IsBlinkingProperty As DependencyProperty = DependencyProperty.Register(
            "IsBlinking",
            GetType(Boolean),
            GetType(UserControl_BlinkingEllipse),
            New PropertyMetadata(AddressOf OnChangedIsBlinking))

    Public Property IsBlinking As Boolean
        Get
            Return CType(GetValue(IsBlinkingProperty), Boolean)
        End Get
        Set(value As Boolean)
            SetValue(IsBlinkingProperty, value)
        End Set
    End Property

    Private Shared Sub OnChangedIsBlinking(dependencyObject As Object,
                                               eventArgs As DependencyPropertyChangedEventArgs)

        Dim IsBlinking As Boolean = CBool(eventArgs.NewValue)
        ' FindResource throws if no resource with this key is in scope, and the cast fails if the
        ' resource is not a Storyboard.
        Dim sb As Storyboard = CType(CType(dependencyObject, UserControl_BlinkingEllipse).FindResource("BlinkAnimation"), Storyboard)
        If IsBlinking Then
            sb.Begin()
        Else
            sb.Stop()
        End If

    End Sub

End Class
