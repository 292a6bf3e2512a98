' A small stand-in for Xceed.Wpf.AvalonDock, written for this program; covers only what the program calls.
' The DockingManager in its plainest working form: every document and anchorable becomes a tab.
Option Strict On

Imports System.Collections
Imports System.Collections.Specialized
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Markup
Imports Xceed.Wpf.AvalonDock.Layout

Namespace Xceed.Wpf.AvalonDock

    ''' <summary>
    ''' Shows the documents and anchorables of its layout, and one tab per item of DocumentsSource and
    ''' AnchorablesSource, as tabs of a TabControl built in code (no theme resources needed).
    ''' </summary>
    <ContentProperty("Layout")>
    Public Class DockingManager
        Inherits Control

        Public Shared ReadOnly DocumentsSourceProperty As DependencyProperty = DependencyProperty.Register(
            NameOf(DocumentsSource), GetType(IEnumerable), GetType(DockingManager), New PropertyMetadata(Nothing, AddressOf OnSourceChanged))

        Public Shared ReadOnly AnchorablesSourceProperty As DependencyProperty = DependencyProperty.Register(
            NameOf(AnchorablesSource), GetType(IEnumerable), GetType(DockingManager), New PropertyMetadata(Nothing, AddressOf OnSourceChanged))

        Public Shared ReadOnly ActiveContentProperty As DependencyProperty = DependencyProperty.Register(
            NameOf(ActiveContent), GetType(Object), GetType(DockingManager),
            New FrameworkPropertyMetadata(Nothing, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, AddressOf OnActiveContentChanged))

        Public Shared ReadOnly LayoutItemTemplateSelectorProperty As DependencyProperty = DependencyProperty.Register(
            NameOf(LayoutItemTemplateSelector), GetType(DataTemplateSelector), GetType(DockingManager), New PropertyMetadata(Nothing, AddressOf OnTemplateSelectorChanged))

        Public Shared ReadOnly LayoutItemContainerStyleSelectorProperty As DependencyProperty = DependencyProperty.Register(
            NameOf(LayoutItemContainerStyleSelector), GetType(StyleSelector), GetType(DockingManager), New PropertyMetadata(Nothing, AddressOf OnTemplateSelectorChanged))

        Public Shared ReadOnly LayoutUpdateStrategyProperty As DependencyProperty = DependencyProperty.Register(
            NameOf(LayoutUpdateStrategy), GetType(ILayoutUpdateStrategy), GetType(DockingManager), New PropertyMetadata(Nothing))

        ' The theme is only stored: the tabs here always look like plain WPF tabs.
        Public Shared ReadOnly ThemeProperty As DependencyProperty = DependencyProperty.Register(
            NameOf(Theme), GetType(Themes.Theme), GetType(DockingManager), New PropertyMetadata(Nothing))

        Private ReadOnly _tabs As New TabControl()
        Private ReadOnly _tabByContent As New Dictionary(Of LayoutContent, TabItem)
        Private ReadOnly _contentByItem As New Dictionary(Of Object, LayoutContent)
        Private ReadOnly _layoutItemByContent As New Dictionary(Of LayoutContent, Controls.LayoutItem)
        Private _layout As LayoutRoot
        Private _updating As Boolean

        Public Sub New()
            AddVisualChild(_tabs)
            AddLogicalChild(_tabs)
            AddHandler _tabs.SelectionChanged, AddressOf OnTabSelectionChanged
            AddHandler Loaded, Sub(sender, e) RefreshTabs()
            _layout = New LayoutRoot()
        End Sub

        ''' <summary>The layout whose documents and anchorables are shown.</summary>
        Public Property Layout As LayoutRoot
            Get
                Return _layout
            End Get
            Set(value As LayoutRoot)
                ' Layout is a plain CLR property in this stub, so it cannot be bound or styled,
                ' and setting it only rebuilds the tabs. AvalonDock declares Layout as a
                ' dependency property.
                _layout = value
                RefreshTabs()
            End Set
        End Property

        ''' <summary>Items shown as documents, one tab each.</summary>
        Public Property DocumentsSource As IEnumerable
            Get
                Return DirectCast(GetValue(DocumentsSourceProperty), IEnumerable)
            End Get
            Set(value As IEnumerable)
                SetValue(DocumentsSourceProperty, value)
            End Set
        End Property

        ''' <summary>Items shown as anchorables, one tab each.</summary>
        Public Property AnchorablesSource As IEnumerable
            Get
                Return DirectCast(GetValue(AnchorablesSourceProperty), IEnumerable)
            End Get
            Set(value As IEnumerable)
                SetValue(AnchorablesSourceProperty, value)
            End Set
        End Property

        ''' <summary>The content of the selected tab (a source item, or the Content of a layout document); setting it selects that tab.</summary>
        Public Property ActiveContent As Object
            Get
                Return GetValue(ActiveContentProperty)
            End Get
            Set(value As Object)
                SetValue(ActiveContentProperty, value)
            End Set
        End Property

        ''' <summary>Chooses the template that shows a source item.</summary>
        Public Property LayoutItemTemplateSelector As DataTemplateSelector
            Get
                Return DirectCast(GetValue(LayoutItemTemplateSelectorProperty), DataTemplateSelector)
            End Get
            Set(value As DataTemplateSelector)
                SetValue(LayoutItemTemplateSelectorProperty, value)
            End Set
        End Property

        ''' <summary>Chooses the style of the layout item made for a source item.</summary>
        Public Property LayoutItemContainerStyleSelector As StyleSelector
            Get
                Return DirectCast(GetValue(LayoutItemContainerStyleSelectorProperty), StyleSelector)
            End Get
            Set(value As StyleSelector)
                SetValue(LayoutItemContainerStyleSelectorProperty, value)
            End Set
        End Property

        ''' <summary>Asked where the document or anchorable made for a new source item goes.</summary>
        Public Property LayoutUpdateStrategy As ILayoutUpdateStrategy
            Get
                Return DirectCast(GetValue(LayoutUpdateStrategyProperty), ILayoutUpdateStrategy)
            End Get
            Set(value As ILayoutUpdateStrategy)
                SetValue(LayoutUpdateStrategyProperty, value)
            End Set
        End Property

        ''' <summary>The theme; stored only, it changes nothing visible.</summary>
        Public Property Theme As Themes.Theme
            Get
                Return DirectCast(GetValue(ThemeProperty), Themes.Theme)
            End Get
            Set(value As Themes.Theme)
                SetValue(ThemeProperty, value)
            End Set
        End Property

        Protected Overrides ReadOnly Property VisualChildrenCount As Integer
            Get
                Return 1
            End Get
        End Property

        Protected Overrides Function GetVisualChild(index As Integer) As Media.Visual
            Return _tabs
        End Function

        Protected Overrides ReadOnly Property LogicalChildren As IEnumerator
            Get
                Return New Object() {_tabs}.GetEnumerator()
            End Get
        End Property

        Protected Overrides Function MeasureOverride(constraint As Size) As Size
            _tabs.Measure(constraint)
            Return _tabs.DesiredSize
        End Function

        Protected Overrides Function ArrangeOverride(arrangeBounds As Size) As Size
            _tabs.Arrange(New Rect(arrangeBounds))
            Return arrangeBounds
        End Function

        Private Shared Sub OnSourceChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            Dim manager As DockingManager = DirectCast(d, DockingManager)
            Dim oldSource As INotifyCollectionChanged = TryCast(e.OldValue, INotifyCollectionChanged)
            If oldSource IsNot Nothing Then RemoveHandler oldSource.CollectionChanged, AddressOf manager.OnSourceCollectionChanged
            Dim newSource As INotifyCollectionChanged = TryCast(e.NewValue, INotifyCollectionChanged)
            If newSource IsNot Nothing Then AddHandler newSource.CollectionChanged, AddressOf manager.OnSourceCollectionChanged
            manager.SyncSources()
        End Sub

        Private Sub OnSourceCollectionChanged(sender As Object, e As NotifyCollectionChangedEventArgs)
            SyncSources()
        End Sub

        Private Shared Sub OnTemplateSelectorChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            DirectCast(d, DockingManager).RefreshTabs()
        End Sub

        Private Shared Sub OnActiveContentChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            Dim manager As DockingManager = DirectCast(d, DockingManager)
            Dim tab As TabItem = manager.FindTab(e.NewValue)
            If tab IsNot Nothing AndAlso manager._tabs.SelectedItem IsNot tab Then manager._tabs.SelectedItem = tab
            manager.SyncLayoutItems()
        End Sub

        ''' <summary>The layout item of the active content is active and selected, all others are neither.</summary>
        Private Sub SyncLayoutItems()
            For Each item As Controls.LayoutItem In _layoutItemByContent.Values.ToList()
                Dim isActive As Boolean = item.Model Is ActiveContent
                item.SetCurrentValue(Controls.LayoutItem.IsActiveProperty, isActive)
                item.SetCurrentValue(Controls.LayoutItem.IsSelectedProperty, isActive)
            Next
        End Sub

        Private Sub OnTabSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
            ' Selectors inside the tabs raise this event too; only the tab control's own selection counts.
            If e.OriginalSource IsNot _tabs OrElse _updating Then Return
            PushSelectionToActiveContent()
        End Sub

        Private Sub PushSelectionToActiveContent()
            Dim tab As TabItem = TryCast(_tabs.SelectedItem, TabItem)
            If tab IsNot Nothing Then SetCurrentValue(ActiveContentProperty, DirectCast(tab.Tag, LayoutContent).Content)
        End Sub

        Private Function FindTab(content As Object) As TabItem
            If content Is Nothing Then Return Nothing
            For Each tab As TabItem In _tabs.Items
                If DirectCast(tab.Tag, LayoutContent).Content Is content Then Return tab
            Next
            Return Nothing
        End Function

        Private Shared Function ItemsOf(source As IEnumerable) As List(Of Object)
            Dim result As New List(Of Object)
            If source IsNot Nothing Then
                For Each item As Object In source
                    If item IsNot Nothing Then result.Add(item)
                Next
            End If
            Return result
        End Function

        ''' <summary>Makes a document or anchorable for each new source item and drops those of items that left.</summary>
        Private Sub SyncSources()
            Dim documents As List(Of Object) = ItemsOf(DocumentsSource)
            Dim anchorables As List(Of Object) = ItemsOf(AnchorablesSource)

            For Each item As Object In _contentByItem.Keys.ToList()
                If Not documents.Contains(item) AndAlso Not anchorables.Contains(item) Then
                    Dim content As LayoutContent = _contentByItem(item)
                    Dim parent As LayoutElement = TryCast(content.Parent, LayoutElement)
                    If parent IsNot Nothing Then parent.RemoveChild(content)
                    _contentByItem.Remove(item)
                End If
            Next

            ' The Boolean returned by BeforeInsertDocument and BeforeInsertAnchorable is ignored
            ' here. When no strategy places the new document or anchorable, it stays outside the
            ' layout tree and only gets a tab. AvalonDock instead adds such content to a pane of
            ' the layout itself when there is no strategy or the strategy returns False.
            Dim strategy As ILayoutUpdateStrategy = LayoutUpdateStrategy
            For Each item As Object In documents
                If Not _contentByItem.ContainsKey(item) Then
                    Dim document As New LayoutDocument() With {.Content = item}
                    _contentByItem(item) = document
                    ' Whether or not the strategy placed it, the document is shown as a tab.
                    If strategy IsNot Nothing Then
                        strategy.BeforeInsertDocument(_layout, document, Nothing)
                        strategy.AfterInsertDocument(_layout, document)
                    End If
                End If
            Next
            For Each item As Object In anchorables
                If Not _contentByItem.ContainsKey(item) Then
                    Dim anchorable As New LayoutAnchorable() With {.Content = item}
                    _contentByItem(item) = anchorable
                    If strategy IsNot Nothing Then
                        strategy.BeforeInsertAnchorable(_layout, anchorable, Nothing)
                        strategy.AfterInsertAnchorable(_layout, anchorable)
                    End If
                End If
            Next

            RefreshTabs()
        End Sub

        ''' <summary>Brings the tabs in line with the layout and the sources, keeping existing tabs.</summary>
        Private Sub RefreshTabs()
            Dim madeForItems As New HashSet(Of LayoutContent)(_contentByItem.Values)
            Dim wanted As New List(Of LayoutContent)
            If _layout IsNot Nothing Then
                wanted.AddRange(_layout.Descendents().OfType(Of LayoutContent)().Where(Function(c) Not madeForItems.Contains(c)))
            End If
            For Each item As Object In ItemsOf(DocumentsSource).Concat(ItemsOf(AnchorablesSource))
                Dim content As LayoutContent = Nothing
                If _contentByItem.TryGetValue(item, content) AndAlso Not wanted.Contains(content) Then wanted.Add(content)
            Next

            _updating = True
            Try
                For Each content As LayoutContent In _tabByContent.Keys.ToList()
                    If Not wanted.Contains(content) Then
                        Dim oldTab As TabItem = _tabByContent(content)
                        _tabs.Items.Remove(oldTab)
                        BindingOperations.ClearAllBindings(oldTab)
                        _tabByContent.Remove(content)
                        Dim oldItem As Controls.LayoutItem = Nothing
                        If _layoutItemByContent.TryGetValue(content, oldItem) Then
                            BindingOperations.ClearAllBindings(oldItem)
                            _layoutItemByContent.Remove(content)
                        End If
                    End If
                Next

                For index As Integer = 0 To wanted.Count - 1
                    Dim tab As TabItem = Nothing
                    If Not _tabByContent.TryGetValue(wanted(index), tab) Then
                        tab = CreateTab(wanted(index), madeForItems.Contains(wanted(index)))
                        _tabByContent(wanted(index)) = tab
                    End If
                    If madeForItems.Contains(wanted(index)) Then
                        tab.ContentTemplateSelector = LayoutItemTemplateSelector
                        StyleLayoutItem(wanted(index))
                    End If
                    If index >= _tabs.Items.Count OrElse _tabs.Items(index) IsNot tab Then
                        _tabs.Items.Remove(tab)
                        _tabs.Items.Insert(index, tab)
                    End If
                Next
            Finally
                _updating = False
            End Try

            Dim active As TabItem = FindTab(ActiveContent)
            If active IsNot Nothing Then
                _tabs.SelectedItem = active
            Else
                If _tabs.SelectedItem Is Nothing AndAlso _tabs.Items.Count > 0 Then _tabs.SelectedIndex = 0
                PushSelectionToActiveContent()
            End If
            SyncLayoutItems()
        End Sub

        ''' <summary>Makes the layout item of a source item's content, once, and gives it the selector's style.</summary>
        Private Sub StyleLayoutItem(content As LayoutContent)
            Dim item As Controls.LayoutItem = Nothing
            If Not _layoutItemByContent.TryGetValue(content, item) Then
                item = New Controls.LayoutItem(Me, content.Content)
                _layoutItemByContent(content) = item
            End If
            Dim selector As StyleSelector = LayoutItemContainerStyleSelector
            If selector IsNot Nothing AndAlso item.Style Is Nothing Then item.Style = selector.SelectStyle(content.Content, item)
        End Sub

        ''' <summary>A tab headed by the Title of the source item (or of the layout content) and showing the content.</summary>
        Private Shared Function CreateTab(content As LayoutContent, madeForItem As Boolean) As TabItem
            Dim tab As New TabItem() With {.Tag = content}
            tab.SetBinding(HeaderedContentControl.HeaderProperty, New Binding("Title") With {.Source = If(madeForItem, content.Content, content)})
            tab.SetBinding(ContentControl.ContentProperty, New Binding("Content") With {.Source = content})
            Return tab
        End Function

    End Class

End Namespace
