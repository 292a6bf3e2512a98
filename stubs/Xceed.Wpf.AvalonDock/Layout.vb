' A small stand-in for Xceed.Wpf.AvalonDock, written for this program; covers only what the program calls.
' The layout model: a root, a panel, document and anchorable panes, and the documents and anchorables in them.
Option Strict On

Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Windows.Markup

Namespace Xceed.Wpf.AvalonDock.Layout

    ''' <summary>An element of the layout that can hold other elements.</summary>
    Public Interface ILayoutContainer
    End Interface

    ''' <summary>Decides where a DockingManager puts the documents and anchorables it makes for its sources.</summary>
    Public Interface ILayoutUpdateStrategy
        ''' <summary>Called before an anchorable is placed; True means the strategy placed it.</summary>
        Function BeforeInsertAnchorable(layout As LayoutRoot, anchorableToShow As LayoutAnchorable, destinationContainer As ILayoutContainer) As Boolean
        ''' <summary>Called after an anchorable was placed.</summary>
        Sub AfterInsertAnchorable(layout As LayoutRoot, anchorableShown As LayoutAnchorable)
        ''' <summary>Called before a document is placed; True means the strategy placed it.</summary>
        Function BeforeInsertDocument(layout As LayoutRoot, anchorableToShow As LayoutDocument, destinationContainer As ILayoutContainer) As Boolean
        ''' <summary>Called after a document was placed.</summary>
        Sub AfterInsertDocument(layout As LayoutRoot, anchorableShown As LayoutDocument)
    End Interface

    ''' <summary>Base of all layout elements: a name (x:Name lands here) and the container holding it.</summary>
    <RuntimeNameProperty("Name")>
    Public MustInherit Class LayoutElement
        Private _parent As ILayoutContainer

        ''' <summary>The element's name.</summary>
        Public Property Name As String

        ''' <summary>The container this element is in, or Nothing.</summary>
        Public Property Parent As ILayoutContainer
            Get
                Return _parent
            End Get
            Friend Set(value As ILayoutContainer)
                _parent = value
            End Set
        End Property

        ''' <summary>The elements directly inside this one.</summary>
        Friend Overridable Function ChildElements() As IEnumerable(Of LayoutElement)
            Return New LayoutElement() {}
        End Function

        ''' <summary>Takes a direct child out of this element.</summary>
        Friend Overridable Sub RemoveChild(child As LayoutElement)
        End Sub
    End Class

    ''' <summary>A list of layout elements that sets each element's Parent to its owner.</summary>
    Public Class LayoutCollection(Of T As LayoutElement)
        Inherits Collection(Of T)

        Private ReadOnly _owner As ILayoutContainer

        Friend Sub New(owner As ILayoutContainer)
            _owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            item.Parent = _owner
            MyBase.InsertItem(index, item)
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As T)
            Me(index).Parent = Nothing
            item.Parent = _owner
            MyBase.SetItem(index, item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Parent = Nothing
            MyBase.RemoveItem(index)
        End Sub

        Protected Overrides Sub ClearItems()
            For Each item As T In Me
                item.Parent = Nothing
            Next
            MyBase.ClearItems()
        End Sub
    End Class

    ''' <summary>Base of the containers that keep their children in a list.</summary>
    <ContentProperty("Children")>
    Public MustInherit Class LayoutGroup(Of T As LayoutElement)
        Inherits LayoutElement
        Implements ILayoutContainer

        Protected Sub New()
            Children = New LayoutCollection(Of T)(Me)
        End Sub

        ''' <summary>The elements in this container.</summary>
        Public ReadOnly Property Children As LayoutCollection(Of T)

        Friend Overrides Function ChildElements() As IEnumerable(Of LayoutElement)
            Return Children
        End Function

        Friend Overrides Sub RemoveChild(child As LayoutElement)
            Dim typed As T = TryCast(child, T)
            If typed IsNot Nothing Then Children.Remove(typed)
        End Sub
    End Class

    ''' <summary>The top of a layout; holds one panel.</summary>
    <ContentProperty("RootPanel")>
    Public Class LayoutRoot
        Inherits LayoutElement
        Implements ILayoutContainer

        Private _rootPanel As LayoutPanel

        Public Sub New()
            RootPanel = New LayoutPanel()
        End Sub

        ''' <summary>The panel holding the panes.</summary>
        Public Property RootPanel As LayoutPanel
            Get
                Return _rootPanel
            End Get
            Set(value As LayoutPanel)
                If _rootPanel IsNot Nothing Then _rootPanel.Parent = Nothing
                _rootPanel = value
                If value IsNot Nothing Then value.Parent = Me
            End Set
        End Property

        Friend Overrides Function ChildElements() As IEnumerable(Of LayoutElement)
            If _rootPanel Is Nothing Then Return MyBase.ChildElements()
            Return New LayoutElement() {_rootPanel}
        End Function

        Friend Overrides Sub RemoveChild(child As LayoutElement)
            If child Is _rootPanel Then RootPanel = Nothing
        End Sub
    End Class

    ''' <summary>A panel holding panes (and further panels).</summary>
    Public Class LayoutPanel
        Inherits LayoutGroup(Of LayoutElement)
    End Class

    ''' <summary>A pane holding documents.</summary>
    Public Class LayoutDocumentPane
        Inherits LayoutGroup(Of LayoutDocument)
    End Class

    ''' <summary>A pane holding anchorables.</summary>
    Public Class LayoutAnchorablePane
        Inherits LayoutGroup(Of LayoutAnchorable)
    End Class

    ''' <summary>A floating window of the layout. This DockingManager never floats anything, so none is made here.</summary>
    Public Class LayoutFloatingWindow
        Inherits LayoutElement
        Implements ILayoutContainer
    End Class

    ''' <summary>Base of documents and anchorables: a title and the content shown under it.</summary>
    <ContentProperty("Content")>
    Public MustInherit Class LayoutContent
        Inherits LayoutElement
        Implements INotifyPropertyChanged

        Private _title As String
        Private _content As Object

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>The text of the tab.</summary>
        Public Property Title As String
            Get
                Return _title
            End Get
            Set(value As String)
                _title = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(NameOf(Title)))
            End Set
        End Property

        ''' <summary>What the tab shows.</summary>
        Public Property Content As Object
            Get
                Return _content
            End Get
            Set(value As Object)
                _content = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(NameOf(Content)))
            End Set
        End Property
    End Class

    ''' <summary>A document. CanClose and CanFloat are stored; the plain tabs here can neither be closed nor floated.</summary>
    Public Class LayoutDocument
        Inherits LayoutContent

        ''' <summary>Whether the user may close the document.</summary>
        Public Property CanClose As Boolean = True
        ''' <summary>Whether the user may float the document.</summary>
        Public Property CanFloat As Boolean = True
    End Class

    ''' <summary>An anchorable (tool) pane content. The auto-hide sizes are stored; nothing auto-hides here.</summary>
    Public Class LayoutAnchorable
        Inherits LayoutContent

        ''' <summary>Smallest width of the auto-hide flyout.</summary>
        Public Property AutoHideMinWidth As Double
        ''' <summary>Smallest height of the auto-hide flyout.</summary>
        Public Property AutoHideMinHeight As Double
    End Class

    ''' <summary>Walks the layout tree.</summary>
    Public Module LayoutExtensions

        ''' <summary>Every element below the root, parents before their children.</summary>
        <Extension>
        Public Function Descendents(root As LayoutRoot) As IEnumerable(Of LayoutElement)
            Dim result As New List(Of LayoutElement)
            AddDescendents(root, result)
            Return result
        End Function

        Private Sub AddDescendents(element As LayoutElement, result As List(Of LayoutElement))
            For Each child As LayoutElement In element.ChildElements()
                result.Add(child)
                AddDescendents(child, result)
            Next
        End Sub

        ''' <summary>The nearest container above this one that is a T, or Nothing.</summary>
        <Extension>
        Public Function FindParent(Of T As Class)(container As ILayoutContainer) As T
            Dim element As LayoutElement = TryCast(container, LayoutElement)
            Dim current As ILayoutContainer = If(element Is Nothing, Nothing, element.Parent)
            While current IsNot Nothing
                Dim found As T = TryCast(current, T)
                If found IsNot Nothing Then Return found
                element = TryCast(current, LayoutElement)
                current = If(element Is Nothing, Nothing, element.Parent)
            End While
            Return Nothing
        End Function

    End Module

End Namespace
