'''<summary>
'''UserControl_IDConvertRulesReadOnlyWithoutTestIds
'''</summary>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>  _
Partial Public Class UserControl_IDConvertRulesReadOnlyWithoutTestIds
    Inherits System.Windows.Controls.UserControl
    Implements System.Windows.Markup.IComponentConnector
    
    Friend WithEvents TextBox_SearchPattern As System.Windows.Controls.TextBox
    
    Friend WithEvents Button_AddLetterPair As System.Windows.Controls.Button
    
    Friend WithEvents Button_DeleteLetterPair As System.Windows.Controls.Button
    
    Friend WithEvents Button_CopyLetterPair As System.Windows.Controls.Button
    
    Friend WithEvents ListBox_LetterPairs As System.Windows.Controls.ListBox
    
    Friend WithEvents Button_AddTestID As System.Windows.Controls.Button
    
    Friend WithEvents Button_DeleteTestID As System.Windows.Controls.Button
    
    Friend WithEvents Button_CopyTestID As System.Windows.Controls.Button
    
    Friend WithEvents Button_TestRenameRulesOnTestIds As System.Windows.Controls.Button
    
    Friend WithEvents ListBox_TestIDs As System.Windows.Controls.ListBox
    
    Private _contentLoaded As Boolean
    
    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As System.Uri = New System.Uri("/PCDMIS_RenameTool;component/controls/useruserid_convertrulesreadonlywithou"& _ 
                "ttestids.xaml", System.UriKind.Relative)
        
        System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>  _
    Public Sub Connect(ByVal connectionId As Integer, ByVal target As Object) Implements System.Windows.Markup.IComponentConnector.Connect
        If (connectionId = 1) Then
            Me.TextBox_SearchPattern = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 2) Then
            Me.Button_AddLetterPair = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 3) Then
            Me.Button_DeleteLetterPair = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 4) Then
            Me.Button_CopyLetterPair = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 5) Then
            Me.ListBox_LetterPairs = CType(target,System.Windows.Controls.ListBox)
            Return
        End If
        If (connectionId = 6) Then
            Me.Button_AddTestID = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 7) Then
            Me.Button_DeleteTestID = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 8) Then
            Me.Button_CopyTestID = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 9) Then
            Me.Button_TestRenameRulesOnTestIds = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 10) Then
            Me.ListBox_TestIDs = CType(target,System.Windows.Controls.ListBox)
            Return
        End If
        Me._contentLoaded = true
    End Sub
End Class
