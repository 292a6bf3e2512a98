' Decides where AvalonDock places new panels. An anchorable whose destination lies inside a
' floating window is left to AvalonDock's default placement. Any other anchorable is moved into
' the pane named "RightPane", if such a pane exists, and is given a minimum auto-hide size.
' Documents are always left to the default placement. Exceptions are shown in a message box
' instead of propagating into the docking framework.
Imports System.Windows
Imports Xceed.Wpf.AvalonDock.Layout

Namespace ViewModel

Public Class ViewModel_AvalonLayoutInitializer
    Implements Xceed.Wpf.AvalonDock.Layout.ILayoutUpdateStrategy

    ''' <summary>
    ''' Returning True tells AvalonDock that this method already inserted the anchorable itself.
    ''' Returning False lets AvalonDock choose the position.
    ''' </summary>
    Public Function BeforeInsertAnchorable(layout As Xceed.Wpf.AvalonDock.Layout.LayoutRoot, anchorableToShow As Xceed.Wpf.AvalonDock.Layout.LayoutAnchorable, destinationContainer As Xceed.Wpf.AvalonDock.Layout.ILayoutContainer) As Boolean Implements Xceed.Wpf.AvalonDock.Layout.ILayoutUpdateStrategy.BeforeInsertAnchorable
        Dim result As Boolean = False
        Try
            If destinationContainer IsNot Nothing AndAlso
               destinationContainer.FindParent(Of LayoutFloatingWindow)() IsNot Nothing Then

                result = False

            Else

                ' Only the first pane named "RightPane" among all layout descendants is used. If
                ' there is none, placement falls back to AvalonDock.
                Dim destinationPane As LayoutAnchorablePane = layout.Descendents.OfType(Of LayoutAnchorablePane).FirstOrDefault(Function(p) p.Name = "RightPane")
                If Not destinationPane Is Nothing Then
                    ' The auto-hide minimum sizes are set before the insert, so the anchorable has
                    ' them as soon as it is added.
                    anchorableToShow.AutoHideMinWidth = 280
                    anchorableToShow.AutoHideMinHeight = 280
                    destinationPane.Children.Add(anchorableToShow)
                    result = True
                Else
                    result = False
                End If

            End If
        Catch ex As Exception
            ' After an error, the method returns whatever result was set before the failure, which
            ' is normally False.
            MessageBox.Show(ex.Message, My.Resources.Message_Title_Fail, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return result
    End Function

    Public Sub AfterInsertAnchorable(layout As Xceed.Wpf.AvalonDock.Layout.LayoutRoot, anchorableShown As Xceed.Wpf.AvalonDock.Layout.LayoutAnchorable) Implements Xceed.Wpf.AvalonDock.Layout.ILayoutUpdateStrategy.AfterInsertAnchorable

    End Sub

    ''' <summary>
    ''' This method always returns False, so every document is placed by AvalonDock itself.
    ''' </summary>
    Public Function BeforeInsertDocument(layout As Xceed.Wpf.AvalonDock.Layout.LayoutRoot, anchorableToShow As Xceed.Wpf.AvalonDock.Layout.LayoutDocument, destinationContainer As Xceed.Wpf.AvalonDock.Layout.ILayoutContainer) As Boolean Implements Xceed.Wpf.AvalonDock.Layout.ILayoutUpdateStrategy.BeforeInsertDocument
        Dim result As Boolean = False
        Try
            result = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.Message_Title_Fail, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
        Return result
    End Function

    Public Sub AfterInsertDocument(layout As Xceed.Wpf.AvalonDock.Layout.LayoutRoot, anchorableShown As Xceed.Wpf.AvalonDock.Layout.LayoutDocument) Implements Xceed.Wpf.AvalonDock.Layout.ILayoutUpdateStrategy.AfterInsertDocument

    End Sub
End Class


End Namespace
