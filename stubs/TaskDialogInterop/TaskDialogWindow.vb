' Small stand-in for the TaskDialogInterop library, written for this program.
' The dialog window, built in code: icon, texts with links, details expander and command buttons.
Option Strict On

Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Interop
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Namespace TaskDialogInterop

    ''' <summary>The modal window behind TaskDialog.Show.</summary>
    Friend Class TaskDialogWindow
        Inherits Window
        Implements IActiveTaskDialog

        ' <a href="x">text</a>, with the href in double, single or no quotes.
        Private Shared ReadOnly LinkPattern As New Regex(
            "<a\s+href\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+))\s*>(.*?)</a>",
            RegexOptions.IgnoreCase Or RegexOptions.Singleline)

        Private ReadOnly _options As TaskDialogOptions
        Private _clickedCommandButton As Integer?

        ''' <summary>The index of the clicked command button, or Nothing when the window was closed.</summary>
        Public ReadOnly Property ClickedCommandButton As Integer?
            Get
                Return _clickedCommandButton
            End Get
        End Property

        Public Sub New(options As TaskDialogOptions)
            _options = options

            Title = If(options.Title, String.Empty)
            SizeToContent = SizeToContent.WidthAndHeight
            ResizeMode = ResizeMode.NoResize
            ShowInTaskbar = False
            MinWidth = 380
            MaxWidth = 620
            If options.Owner IsNot Nothing Then
                Owner = options.Owner
                WindowStartupLocation = WindowStartupLocation.CenterOwner
            Else
                WindowStartupLocation = WindowStartupLocation.CenterScreen
            End If

            ' This stub always builds its own WPF window, while TaskDialogInterop shows the native
            ' Windows task dialog where the system has one and falls back to an emulated window
            ' only otherwise.
            Dim root As New StackPanel With {.Margin = New Thickness(12)}
            root.Children.Add(BuildHeader())

            If Not String.IsNullOrEmpty(options.ExpandedInfo) Then
                root.Children.Add(BuildDetails())
            End If

            ' CommonButtons is never read, so this stub shows no common buttons at all, unlike
            ' TaskDialogInterop, which adds the chosen ones after the command buttons.
            If options.CommandButtons IsNot Nothing Then
                For index As Integer = 0 To options.CommandButtons.Length - 1
                    root.Children.Add(BuildCommandButton(index, options.CommandButtons(index)))
                Next
            End If

            Content = root
        End Sub

        ' Icon on the left; the bold main instruction and the content text on the right.
        Private Function BuildHeader() As UIElement
            Dim header As New DockPanel With {.Margin = New Thickness(0, 0, 0, 8)}

            Dim icon As ImageSource = GetIconImage()
            If icon IsNot Nothing Then
                Dim image As New Image With {
                    .Source = icon, .Width = 32, .Height = 32,
                    .VerticalAlignment = VerticalAlignment.Top,
                    .Margin = New Thickness(0, 0, 12, 0)}
                DockPanel.SetDock(image, Dock.Left)
                header.Children.Add(image)
            End If

            Dim texts As New StackPanel
            If Not String.IsNullOrEmpty(_options.MainInstruction) Then
                Dim instruction As TextBlock = BuildText(_options.MainInstruction)
                instruction.FontWeight = FontWeights.Bold
                instruction.FontSize = 14
                instruction.Foreground = Brushes.DarkBlue
                instruction.Margin = New Thickness(0, 0, 0, 6)
                texts.Children.Add(instruction)
            End If
            If Not String.IsNullOrEmpty(_options.Content) Then
                texts.Children.Add(BuildText(_options.Content))
            End If
            header.Children.Add(texts)

            Return header
        End Function

        ' The expander whose caption switches between ShowDetails and HideDetails.
        Private Function BuildDetails() As UIElement
            Dim details As New Expander With {
                .IsExpanded = _options.ExpandedByDefault,
                .Content = BuildText(_options.ExpandedInfo),
                .Margin = New Thickness(0, 0, 0, 8)}
            details.Header = If(details.IsExpanded, _options.HideDetails, _options.ShowDetails)
            AddHandler details.Expanded, Sub(sender, e) details.Header = _options.HideDetails
            AddHandler details.Collapsed, Sub(sender, e) details.Header = _options.ShowDetails
            Return details
        End Function

        ' A button whose first line is the text and whose further lines, if any, are a smaller note.
        Private Function BuildCommandButton(index As Integer, label As String) As UIElement
            Dim text As String = If(label, String.Empty)
            Dim note As String = String.Empty
            Dim lineBreak As Integer = text.IndexOfAny(New Char() {ControlChars.Cr, ControlChars.Lf})
            If lineBreak >= 0 Then
                note = text.Substring(lineBreak).Trim(ControlChars.Cr, ControlChars.Lf)
                text = text.Substring(0, lineBreak)
            End If

            Dim face As New StackPanel
            face.Children.Add(New TextBlock With {
                .Text = text, .FontSize = 13, .FontWeight = FontWeights.SemiBold,
                .TextWrapping = TextWrapping.Wrap})
            If note.Length > 0 Then
                face.Children.Add(New TextBlock With {
                    .Text = note, .TextWrapping = TextWrapping.Wrap,
                    .Margin = New Thickness(0, 2, 0, 0)})
            End If

            Dim button As New Button With {
                .Content = face,
                .HorizontalContentAlignment = HorizontalAlignment.Left,
                .Padding = New Thickness(8, 4, 8, 4),
                .Margin = New Thickness(0, 4, 0, 0)}
            AddHandler button.Click, Sub(sender, e) ChooseCommandButton(index)
            Return button
        End Function

        Private Sub ChooseCommandButton(index As Integer)
            _clickedCommandButton = index
            Close()
        End Sub

        ' A wrapping text block; each <a href="x">text</a> becomes a Hyperlink that calls the callback.
        Private Function BuildText(text As String) As TextBlock
            Dim block As New TextBlock With {.TextWrapping = TextWrapping.Wrap}
            Dim position As Integer = 0
            For Each link As Match In LinkPattern.Matches(text)
                If link.Index > position Then
                    block.Inlines.Add(New Run(text.Substring(position, link.Index - position)))
                End If

                Dim href As String = link.Groups(1).Value & link.Groups(2).Value & link.Groups(3).Value
                Dim hyperlink As New Hyperlink(New Run(link.Groups(4).Value))
                AddHandler hyperlink.Click, Sub(sender, e) RaiseHyperlinkClicked(href)
                block.Inlines.Add(hyperlink)

                position = link.Index + link.Length
            Next
            If position < text.Length Then
                block.Inlines.Add(New Run(text.Substring(position)))
            End If
            Return block
        End Function

        Private Sub RaiseHyperlinkClicked(href As String)
            ' Only link clicks ever reach the callback in this stub; TaskDialogInterop also calls
            ' it for other notifications, such as the dialog's creation and button clicks.
            If _options.Callback IsNot Nothing Then
                Dim args As New VistaTaskDialogNotificationArgs(VistaTaskDialogNotification.HyperlinkClicked, href)
                _options.Callback.Invoke(Me, args, _options.CallbackData)
            End If
        End Sub

        ' CustomMainIcon wins over MainIcon; an unset MainIcon shows no icon.
        Private Function GetIconImage() As ImageSource
            Dim icon As System.Drawing.Icon = _options.CustomMainIcon
            If icon Is Nothing Then
                Select Case _options.MainIcon
                    Case VistaTaskDialogIcon.Warning
                        icon = System.Drawing.SystemIcons.Warning
                    Case VistaTaskDialogIcon.Information
                        icon = System.Drawing.SystemIcons.Information
                End Select
            End If
            If icon Is Nothing Then Return Nothing
            Return Imaging.CreateBitmapSourceFromHIcon(icon.Handle, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions())
        End Function

        ' Esc closes the dialog like the close box, when cancellation is allowed.
        Protected Overrides Sub OnPreviewKeyDown(e As KeyEventArgs)
            MyBase.OnPreviewKeyDown(e)
            If e.Key = Key.Escape AndAlso _options.AllowDialogCancellation Then
                e.Handled = True
                Close()
            End If
        End Sub

        ' Without a command button chosen, the window closes only when cancellation is allowed.
        Protected Overrides Sub OnClosing(e As CancelEventArgs)
            If Not _clickedCommandButton.HasValue AndAlso Not _options.AllowDialogCancellation Then
                e.Cancel = True
            End If
            MyBase.OnClosing(e)
        End Sub

    End Class

End Namespace
