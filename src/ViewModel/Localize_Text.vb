' Supplies the display texts for one language. The constructor looks up each caption once through
' m_Res.Read_ResX, using the stored language and a clsENUM_ResStrings key, and keeps the result in
' a property. The last three properties instead look up their text by string key every time they
' are read. Adding a caption means adding a property and, for the cached kind, a matching
' constructor line.
Imports System.ComponentModel
Imports System.Windows
Imports PCDMIS_RenameTool.Enums

Namespace ViewModel
    Public Class Localize_Text


#Region "Members"
        ''' <summary>
        ''' This field is set only in the constructor. Both the cached lookups and the on-demand
        ''' getters use it, so every text from one instance comes from the same language.
        ''' </summary>
        Private i_Language As String

#End Region


#Region "Constructor"
        Public Sub New(ByVal SelectedLanguage As String)
            i_Language = SelectedLanguage
            ' All cached lookups share one Try. If lookup N throws, the captions assigned before
            ' it keep their text. That caption and all later ones stay Nothing, the default for a
            ' String auto-property.
            Try
                _TextBox_Machines = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.MachineGrid)
                _TextBlock_HelpProbes = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Mirror_TipHelper)
                _TextBlock_Probes = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Probes)
                ' The same Flip key feeds the A, B and C axis checkboxes, so all three show
                ' identical text. Giving them different wording requires separate resource keys.
                _CheckBox_FlipAAxis = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Flip)
                _CheckBox_FlipBAxis = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Flip)
                _CheckBox_FlipCAxis = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Flip)
                _CheckBox_AddTipsAsComment = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.AddTipsAsComment)
                _CheckBox_DontMirrorCAD = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.DontMirrorCAD)
                _CheckBox_PositionOnCADFromReferencePart = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.PositionOnCADFromReferencePart)
                _CheckBox_MirrorMeasurementRoutine = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.MirrorMeasurementRoutine)
                _CheckBox_MirrorOnlyPartProgram = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.MirrorOnlyPartProgram)
                _TextBox_Tipnumber = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Tip_ID)
                _TextBlock_Joint = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.JointID)
                _TextBlock_Source = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Mirror_OriginalName)
                _TextBlock_Target = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Mirror_NewName)
                _TextBox_TasterdateiKonvertierungsregeln = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.RadioButton_TaskConversion)
                _TextBox_VirtuelleMaschineKonvertierungsregeln = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.RadioButton_MachineConversion)
                _TextBox_IDKonvertierungsregeln = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.RadioButton_IDConversion)
                _TextBox_TastspitzeKonvertierungsregeln = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.RadioButton_TipConversion)
                _TextBox_VorhandeneKonvertierungsregelnImDateisystem = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.RB_Conversion)
                _TextBox_AppendString = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.AppendString)
                _TextBox_MirrorRules = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Mirror_AxisList)
                ' Only this caption gets m_Res.MachineSeparator appended. The result is the
                ' reference-part text followed directly by that separator.
                _TextBox_SelectReferencePartProgram = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Mirror_ReferencePart) & m_Res.MachineSeparator
                ' Mirror_X, Mirror_Y and Mirror_Z are reused below for the machine list, so the
                ' part and machine entries for an axis read the same.
                _ListBoxItem_MirrorPartIn_X = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Mirror_X)
                _ListBoxItem_MirrorPartIn_Y = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Mirror_Y)
                _ListBoxItem_MirrorPartIn_Z = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Mirror_Z)
                _ListBoxItem_MirrorReport_DontMirror = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Mirror_Data_DontMirror)
                _ListBoxItem_MirrorReport_Horizontal = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Mirror_Data_Horizontal)
                _ListBoxItem_MirrorReport_Vertikal = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Mirror_Data_Vertical)
                _ListBoxItem_MirrorMachineIn_X = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Mirror_X)
                _ListBoxItem_MirrorMachineIn_Y = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Mirror_Y)
                _ListBoxItem_MirrorMachineIn_Z = m_Res.Read_ResX(i_Language, clsENUM_ResStrings.Mirror_Z)

            Catch ex As Exception
                ' The error is shown with the literal caption "HEADER_ERROR" and then swallowed.
                ' The constructor returns normally, and the instance exists with whichever
                ' captions were filled before the failure.
                MessageBox.Show(ex.Message, "HEADER_ERROR", MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try

        End Sub

#End Region


#Region "Properties"
        ''' <summary>
        ''' The ReadOnly auto-properties can be given values only inside this class. Here that
        ''' happens through their backing fields in the constructor, so their text is fixed for the
        ''' instance's lifetime.
        ''' </summary>
        Public ReadOnly Property TextBox_Machines As String
        Public ReadOnly Property TextBlock_HelpProbes As String
        Public ReadOnly Property TextBlock_Probes As String
        Public ReadOnly Property CheckBox_FlipAAxis As String
        Public ReadOnly Property CheckBox_FlipBAxis As String
        Public ReadOnly Property CheckBox_FlipCAxis As String
        Public ReadOnly Property CheckBox_AddTipsAsComment As String
        Public ReadOnly Property CheckBox_MirrorOnlyPartProgram As String
        Public ReadOnly Property CheckBox_DontMirrorCAD As String
        Public ReadOnly Property CheckBox_PositionOnCADFromReferencePart As String
        Public ReadOnly Property CheckBox_MirrorMeasurementRoutine As String
        ''' <summary>
        ''' Unlike its neighbours, this property is writable, as are TextBox_MirrorRules and
        ''' TextBox_SelectReferencePartProgram. Assigning to it replaces the looked-up text.
        ''' </summary>
        Public Property TextBox_Tipnumber As String
        Public ReadOnly Property TextBlock_Joint As String
        Public ReadOnly Property TextBlock_Source As String
        Public ReadOnly Property TextBlock_Target As String
        Public ReadOnly Property TextBox_TasterdateiKonvertierungsregeln As String
        Public ReadOnly Property TextBox_VirtuelleMaschineKonvertierungsregeln As String
        Public ReadOnly Property TextBox_IDKonvertierungsregeln As String
        Public ReadOnly Property TextBox_TastspitzeKonvertierungsregeln As String
        Public ReadOnly Property TextBox_VorhandeneKonvertierungsregelnImDateisystem As String
        Public ReadOnly Property TextBox_AppendString As String
        ''' <summary>
        ''' Browsable(False) only hides these members from design-time property browsers. Code and
        ''' data binding can still read them.
        ''' </summary>
        <Browsable(False)>
        Public Property TextBox_MirrorRules As String
        <Browsable(False)>
        Public Property TextBox_SelectReferencePartProgram As String
        <Browsable(False)>
        Public ReadOnly Property ListBoxItem_MirrorPartIn_X As String
        <Browsable(False)>
        Public ReadOnly Property ListBoxItem_MirrorPartIn_Y As String
        <Browsable(False)>
        Public ReadOnly Property ListBoxItem_MirrorPartIn_Z As String
        <Browsable(False)>
        Public ReadOnly Property ListBoxItem_MirrorReport_DontMirror As String
        <Browsable(False)>
        Public ReadOnly Property ListBoxItem_MirrorReport_Horizontal As String
        <Browsable(False)>
        Public ReadOnly Property ListBoxItem_MirrorReport_Vertikal As String
        <Browsable(False)>
        Public ReadOnly Property ListBoxItem_MirrorMachineIn_X As String
        <Browsable(False)>
        Public ReadOnly Property ListBoxItem_MirrorMachineIn_Y As String
        <Browsable(False)>
        Public ReadOnly Property ListBoxItem_MirrorMachineIn_Z As String
        ''' <summary>
        ''' These three getters call Read_ResX on every read, using a string key rather than an enum
        ''' value. They sit outside the constructor's Try, so a failing lookup throws to whoever
        ''' reads the property.
        ''' </summary>
        Public ReadOnly Property TextBox_MessageBox_Attention As String
            Get
                Return m_Res.Read_ResX(i_Language, "TextBox_MessageBox_Attention")
            End Get
        End Property
        Public ReadOnly Property TitleWindow_SelectReferencePartProgram As String
            Get
                Return m_Res.Read_ResX(i_Language, "TitleWindow_SelectReferencePartProgram")
            End Get
        End Property
        ''' <summary>
        ''' The key passed here is the property's own name. A property renamed without its resource
        ''' entry would therefore look up a key that differs from the new name.
        ''' </summary>
        Public ReadOnly Property Description_PCDMIS_Needed_PartProgramFiles As String
            Get
                Return m_Res.Read_ResX(i_Language, "Description_PCDMIS_Needed_PartProgramFiles")
            End Get
        End Property

#End Region


    End Class
End Namespace
