' A small stand-in for Xceed.Wpf.AvalonDock, written for this program; covers only what the program calls.
' The layout item that stands for a source item: the style chosen by LayoutItemContainerStyleSelector binds its state to the item.
Option Strict On

Imports System.Windows

Namespace Xceed.Wpf.AvalonDock.Controls

    ''' <summary>
    ''' Made by the DockingManager for each item of its sources. Its DataContext is itself, so a style
    ''' binds to Model.IsActive and Model.IsSelected; IsActive becoming True makes the item the
    ''' active content, and the manager sets both on the active item and clears them on the others.
    ''' </summary>
    Public Class LayoutItem
        Inherits FrameworkElement

        Public Shared ReadOnly IsActiveProperty As DependencyProperty = DependencyProperty.Register(
            NameOf(IsActive), GetType(Boolean), GetType(LayoutItem),
            New FrameworkPropertyMetadata(False, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, AddressOf OnIsActiveChanged))

        Public Shared ReadOnly IsSelectedProperty As DependencyProperty = DependencyProperty.Register(
            NameOf(IsSelected), GetType(Boolean), GetType(LayoutItem),
            New FrameworkPropertyMetadata(False, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault))

        Private ReadOnly _manager As DockingManager
        Private ReadOnly _model As Object

        Friend Sub New(manager As DockingManager, model As Object)
            _manager = manager
            _model = model
            DataContext = Me
        End Sub

        ''' <summary>The source item this layout item stands for.</summary>
        Public ReadOnly Property Model As Object
            Get
                Return _model
            End Get
        End Property

        ''' <summary>Whether the item's tab is the active one.</summary>
        Public Property IsActive As Boolean
            Get
                Return CBool(GetValue(IsActiveProperty))
            End Get
            Set(value As Boolean)
                SetValue(IsActiveProperty, value)
            End Set
        End Property

        ''' <summary>Whether the item's tab is the selected one.</summary>
        Public Property IsSelected As Boolean
            Get
                Return CBool(GetValue(IsSelectedProperty))
            End Get
            Set(value As Boolean)
                SetValue(IsSelectedProperty, value)
            End Set
        End Property

        Private Shared Sub OnIsActiveChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            Dim item As LayoutItem = DirectCast(d, LayoutItem)
            If CBool(e.NewValue) Then item._manager.SetCurrentValue(DockingManager.ActiveContentProperty, item._model)
        End Sub

    End Class

End Namespace
