' Supplies localized tooltip and label strings for view bindings. Each string comes from passing
' the language given at construction and a fixed resource key to m_Res.Read_ResX. Two retrieval
' styles coexist. Many properties return a Protected field filled once in the constructor, and the
' rest call Read_ResX on every get. The language is stored once in i_Language and never
' reassigned, so showing another language requires a new instance. Cached fields depend on the
' constructor's single Try running through, while on-demand getters depend only on i_Language and
' the reader.
Option Explicit On
Option Strict On

Imports GalaSoft.MvvmLight

Namespace ViewModel
    ''' <summary>
    ''' Every public property is ReadOnly, so bindings can only read these strings, never push
    ''' values back.
    ''' </summary>
    Public Class Localize_ToolTips

        ''' <summary>
        ''' A class-level Dim, so it is Private. It is assigned only in the constructor and read by
        ''' every on-demand getter, so all later reads use the language passed to New.
        ''' </summary>
        Dim i_Language As String

        ''' <summary>
        ''' On failure, assignment order decides the outcome: fields set before the throwing read
        ''' keep their text, and later ones stay Nothing. For example, if the ChangeManager_Feature
        ''' read throws, the two machine-rule buttons and the six ChangeManager fields read before
        ''' it are filled, while Feature through OpenLogfile all return Nothing.
        ''' </summary>
        Public Sub New(ByVal SelectedLanguage As String)

            ' One Try covers all cached reads, so a single missing key stops every
            ' read after it, not just its own. Add new cached reads inside this block; a read
            ' placed before the Try would let its exception escape the constructor.
            Try
                'Eigenschaften Deklarieren
                i_Language = SelectedLanguage

                'DEU: Tooltip für Button: Neue Rotationsregel hinzufügen
                'ENG: Tooltip for button: Add new machine rule 
                _Button_AddNewMachineRule = m_Res.Read_ResX(i_Language, "Button_AddNewMachineRule")

                'DEU: Tooltip für Button: Gewählte Zeile löschen
                'ENG: Tooltip for button: Remove selected line
                _Button_RemoveMachineRule = m_Res.Read_ResX(i_Language, "Button_RemoveMachineRule")

                ' This field is read as a group with the next five. Their properties are declared
                ' further down the class, so constructor order, not declaration order, decides
                ' which ones survive a failed read.
                _ChangeManager_Nennwert = m_Res.Read_ResX(i_Language, "ChangeManager_Nennwert")
                _ChangeManager_AxisIsMissing = m_Res.Read_ResX(i_Language, "ChangeManager_AxisIsMissing")
                _ChangeManager_DimensionIsMissing = m_Res.Read_ResX(i_Language, "ChangeManager_DimensionIsMissing")
                _ChangeManager_Axis = m_Res.Read_ResX(i_Language, "ChangeManager_Axis")
                _ChangeManager_TargCoord = m_Res.Read_ResX(i_Language, "ChangeManager_TargCoord")
                _ChangeManager_RTAxisIsMandatory = m_Res.Read_ResX(i_Language, "ChangeManager_RTAxisIsMandatory")

                ' These ten feature and vector labels are read in one run. A failure anywhere in
                ' it also leaves every cached tip-number, probe-rule, axis and log-file tooltip
                ' below unset.
                _ChangeManager_Feature = m_Res.Read_ResX(i_Language, "ChangeManager_Feature")
                _ChangeManager_Dimension = m_Res.Read_ResX(i_Language, "ChangeManager_Dimension")
                _ChangeManager_Alignment = m_Res.Read_ResX(i_Language, "ChangeManager_Alignment")
                _ChangeManager_NotSupportedFeature = m_Res.Read_ResX(i_Language, "ChangeManager_NotSupportedFeature")
                _ChangeManager_Nominal = m_Res.Read_ResX(i_Language, "ChangeManager_Nominal")
                _ChangeManager_Current = m_Res.Read_ResX(i_Language, "ChangeManager_Current")
                _ChangeManager_TheoVector = m_Res.Read_ResX(i_Language, "ChangeManager_TheoVector")
                _ChangeManager_PlaneVector = m_Res.Read_ResX(i_Language, "ChangeManager_PlaneVector")
                _ChangeManager_ReportVector = m_Res.Read_ResX(i_Language, "ChangeManager_ReportVector")
                _ChangeManager_SlotVector = m_Res.Read_ResX(i_Language, "ChangeManager_SlotVector")

                'DEU: Tooltip für Button: Neues Tipname / Tipnumber Paar hinzufügen
                'ENG: Tooltip for button: Add new Tipname / Tipnumber pair 
                _Button_AddNewTipnumberPair = m_Res.Read_ResX(i_Language, "Button_AddNewTipnumberPair")

                'DEU: Tooltip für Button: Gewählte Zeile löschen
                'ENG: Tooltip for button: Remove selected line
                _Button_RemoveTipnumberPair = m_Res.Read_ResX(i_Language, "Button_RemoveTipnumberPair")

                'DEU: Tooltip für Button: Neue Vorrichtungsregel hinzufügen
                'ENG: Tooltip for button: Add new machine rule 
                _Button_AddNewLoadProbeConvertRule = m_Res.Read_ResX(i_Language, "Button_AddNewLoadProbeConvertRule")

                'DEU: Tooltip für Button: Gewählte Zeile löschen
                'ENG: Tooltip for button: Remove selected line
                _Button_RemoveLoadProbeConvertRule = m_Res.Read_ResX(i_Language, "Button_RemoveLoadProbeConvertRule")

                'DEU: Tooltip für Button: Rotationsfreiheitsgrad in A einstellen
                'ENG: Tooltip for button: Set rotation axis 
                _NumericUpDownAxis_A = m_Res.Read_ResX(i_Language, "NumericUpDownAxis_A")

                'DEU: Tooltip für Button: Rotationsfreiheitsgrad in B einstellen
                'ENG: Tooltip for button: Set rotation axis 
                _NumericUpDownAxis_B = m_Res.Read_ResX(i_Language, "NumericUpDownAxis_B")

                'DEU: Tooltip für Button: Rotationsfreiheitsgrad in C einstellen
                'ENG: Tooltip for button: Set rotation axis 
                _NumericUpDownAxis_C = m_Res.Read_ResX(i_Language, "NumericUpDownAxis_C")

                ' This is the last read in the block, so any earlier failing read also leaves this
                ' field Nothing.
                _OpenLogfile = m_Res.Read_ResX(i_Language, "OpenLogfile") 'Button Tooltip

            Catch ex As Exception
                ' Shows only the exception message, not which key failed, in a modal box.
                ' Afterwards the constructor returns normally, so the caller still gets an
                ' instance even when some cached fields are Nothing.
                System.Windows.MessageBox.Show(ex.Message, "Error from Localize_Tooltips", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)
            End Try
        End Sub

        'CheckBox OpenLogfile
        Public ReadOnly Property OpenLogfile As String
            Get

                ' Returns the constructor-cached text without reading again. A failed constructor
                ' read therefore shows up here as Nothing, not as an exception.
                Return _OpenLogfile
            End Get
        End Property
        ''' <summary>
        ''' Unlike the other backing fields, this one is hidden from property browsers with
        ''' Browsable(False) instead of from the debugger, so it still appears in debugger variable
        ''' windows.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> 'Damit die Eigenschaft unter dem anderen Auto-Anzhaze PropertyBrowser nicht erscheint
        Protected _OpenLogfile As String

        ''' <summary>
        ''' On-demand getter: it reads the resource on every access. No Try surrounds it, so any
        ''' exception from Read_ResX reaches whoever queried the property.
        ''' </summary>
        Public ReadOnly Property NormteilHinzufügen As String
            Get
                ' The appended carriage return and line feed end the text with a line break. For a
                ' resource value of 10 characters, the returned string is 12 characters long.
                Return m_Res.Read_ResX(i_Language, "NormteilHinzufügen") & vbCrLf
            End Get
        End Property

        Public ReadOnly Property NormteilBearbeiten As String
            Get
                Return m_Res.Read_ResX(i_Language, "NormteilBearbeiten") & vbCrLf
            End Get
        End Property

        ''' <summary>
        ''' Returned unchanged, without the trailing line break that NormteilHinzufügen,
        ''' NormteilBearbeiten and NormteileLaden append.
        ''' </summary>
        Public ReadOnly Property NormteilEntfernen As String
            Get
                Return m_Res.Read_ResX(i_Language, "NormteilEntfernen")
            End Get
        End Property

        Public ReadOnly Property NormteileSpeichern As String
            Get
                Return m_Res.Read_ResX(i_Language, "NormteileSpeichern")
            End Get
        End Property

        ''' <summary>
        ''' Also appends vbCrLf, matching NormteilHinzufügen and NormteilBearbeiten but not
        ''' NormteilEntfernen or NormteileSpeichern.
        ''' </summary>
        Public ReadOnly Property NormteileLaden As String
            Get
                Return m_Res.Read_ResX(i_Language, "NormteileLaden") & vbCrLf
            End Get
        End Property

        ''' <summary>
        ''' Like the Normteil getters, this read is repeated on each access rather than cached.
        ''' </summary>
        Public ReadOnly Property CSVElementeÜberprüfen As String
            Get
                'DEU: Tooltip für Button: CSV Elemente überprüfen
                'ENG: Tooltip for button: Check CSV-Elements

                Return m_Res.Read_ResX(i_Language, "CSVElementeÜberprüfen")
            End Get
        End Property

        ''' <summary>
        ''' First of the cached ChangeManager properties. Each simply exposes a field set in the
        ''' constructor and never rereads the resources.
        ''' </summary>
        Public ReadOnly Property ChangeManager_Feature As String
            Get
                Return _ChangeManager_Feature
            End Get
        End Property
        ''' <summary>
        ''' Hides the backing field from debugger variable windows so only the public property is
        ''' listed. Every cached field from here to the axis fields carries the same attribute.
        ''' </summary>
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_Feature As String

        Public ReadOnly Property ChangeManager_Dimension As String
            Get
                Return _ChangeManager_Dimension
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_Dimension As String

        Public ReadOnly Property ChangeManager_Alignment As String
            Get
                Return _ChangeManager_Alignment
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_Alignment As String

        Public ReadOnly Property ChangeManager_NotSupportedFeature As String
            Get
                Return _ChangeManager_NotSupportedFeature
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_NotSupportedFeature As String

        Public ReadOnly Property ChangeManager_Nominal As String
            Get
                Return _ChangeManager_Nominal
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_Nominal As String

        Public ReadOnly Property ChangeManager_Current As String
            Get
                Return _ChangeManager_Current
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_Current As String

        Public ReadOnly Property ChangeManager_TheoVector As String
            Get
                Return _ChangeManager_TheoVector
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_TheoVector As String

        Public ReadOnly Property ChangeManager_PlaneVector As String
            Get
                Return _ChangeManager_PlaneVector
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_PlaneVector As String

        Public ReadOnly Property ChangeManager_ReportVector As String
            Get
                Return _ChangeManager_ReportVector
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_ReportVector As String

        Public ReadOnly Property ChangeManager_SlotVector As String
            Get
                Return _ChangeManager_SlotVector
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_SlotVector As String

        ''' <summary>
        ''' Assigned first among the ChangeManager fields in the constructor although declared late
        ''' here, so it keeps its text when any later ChangeManager read fails.
        ''' </summary>
        Public ReadOnly Property ChangeManager_Nennwert As String
            Get
                Return _ChangeManager_Nennwert
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_Nennwert As String

        Public ReadOnly Property ChangeManager_Axis As String
            Get
                Return _ChangeManager_Axis
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_Axis As String

        Public ReadOnly Property ChangeManager_AxisIsMissing As String
            Get
                Return _ChangeManager_AxisIsMissing
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_AxisIsMissing As String

        Public ReadOnly Property ChangeManager_DimensionIsMissing As String
            Get
                Return _ChangeManager_DimensionIsMissing
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_DimensionIsMissing As String

        Public ReadOnly Property ChangeManager_TargCoord As String
            Get
                Return _ChangeManager_TargCoord
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_TargCoord As String

        ''' <summary>
        ''' Last of the six ChangeManager fields read before the vector group. A throw here leaves
        ''' Feature through SlotVector, plus the tip-number, probe-rule, axis and log-file fields,
        ''' unset.
        ''' </summary>
        Public ReadOnly Property ChangeManager_RTAxisIsMandatory As String
            Get
                Return _ChangeManager_RTAxisIsMandatory
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _ChangeManager_RTAxisIsMandatory As String

        ''''''''''''''''
        'Optionspage
        Public ReadOnly Property Button_AddNewMachineRule As String
            Get
                ' As the first cached read in the constructor, it holds text unless its own read
                ' is the one that throws.
                Return _Button_AddNewMachineRule
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _Button_AddNewMachineRule As String

        Public ReadOnly Property Button_RemoveMachineRule As String
            Get
                Return _Button_RemoveMachineRule
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _Button_RemoveMachineRule As String

        Public ReadOnly Property Button_AddNewTipnumberPair As String
            Get
                Return _Button_AddNewTipnumberPair
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _Button_AddNewTipnumberPair As String

        Public ReadOnly Property Button_RemoveTipnumberPair As String
            Get
                Return _Button_RemoveTipnumberPair
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _Button_RemoveTipnumberPair As String

        Public ReadOnly Property Button_AddNewLoadProbeConvertRule As String
            Get
                Return _Button_AddNewLoadProbeConvertRule
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _Button_AddNewLoadProbeConvertRule As String

        Public ReadOnly Property Button_RemoveLoadProbeConvertRule As String
            Get
                Return _Button_RemoveLoadProbeConvertRule
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _Button_RemoveLoadProbeConvertRule As String

        'Properties für A/B/C Buttons
        Public ReadOnly Property NumericUpDownAxis_A As String
            Get
                ' Returns the cached A-axis tooltip. B and C are read right after it in the
                ' constructor, so a failure at A also empties B, C and OpenLogfile.
                Return _NumericUpDownAxis_A
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _NumericUpDownAxis_A As String

        Public ReadOnly Property NumericUpDownAxis_B As String
            Get
                Return _NumericUpDownAxis_B
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _NumericUpDownAxis_B As String

        Public ReadOnly Property NumericUpDownAxis_C As String
            Get
                Return _NumericUpDownAxis_C
            End Get
        End Property
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _NumericUpDownAxis_C As String

        ''' <summary>
        ''' From here on every property is on-demand: nothing is stored, and each get passes
        ''' i_Language and a literal key to Read_ResX.
        ''' </summary>
        Public ReadOnly Property IndexInPP_Tooltip As String
            Get

                Return m_Res.Read_ResX(i_Language, "IndexInPP_Tooltip")
            End Get
        End Property

        Public ReadOnly Property IndexInCSV_Tooltip As String
            Get

                Return m_Res.Read_ResX(i_Language, "IndexInCSV_Tooltip")
            End Get
        End Property

        Public ReadOnly Property FeatureID_Tooltip As String
            Get

                Return m_Res.Read_ResX(i_Language, "FeatureID_Tooltip")
            End Get
        End Property

        Public ReadOnly Property FeatureType_Tooltip As String
            Get

                Return m_Res.Read_ResX(i_Language, "FeatureType_Tooltip")
            End Get
        End Property

        Public ReadOnly Property IsMarkedToWrite As String
            Get

                Return m_Res.Read_ResX(i_Language, "IsMarkedToWrite")
            End Get
        End Property

        ''' <summary>
        ''' The five conversion-configuration button texts are fetched again on each access. A
        ''' failing read affects only the property being read, unlike a failure in the cached group.
        ''' </summary>
        Public ReadOnly Property Button_AddNewConversionConfiguration As String
            Get

                Return m_Res.Read_ResX(i_Language, "Button_AddNewConversionConfiguration")
            End Get
        End Property

        Public ReadOnly Property Button_RemoveSelectedConversionConfiguration As String
            Get

                Return m_Res.Read_ResX(i_Language, "Button_RemoveSelectedConversionConfiguration")
            End Get
        End Property

        Public ReadOnly Property Button_CopySelectedConversionConfiguration As String
            Get

                Return m_Res.Read_ResX(i_Language, "Button_CopySelectedConversionConfiguration")
            End Get
        End Property

        Public ReadOnly Property Button_LoadConfigurationFromFilesystem As String
            Get

                Return m_Res.Read_ResX(i_Language, "Button_LoadConfigurationFromFilesystem")
            End Get
        End Property

        Public ReadOnly Property Button_EditSelectedConversionConfiguration As String
            Get

                Return m_Res.Read_ResX(i_Language, "Button_EditSelectedConversionConfiguration")
            End Get
        End Property

        Public ReadOnly Property Button_BearbeiteIDKonvertierungsregel As String
            Get

                Return m_Res.Read_ResX(i_Language, "Button_BearbeiteIDKonvertierungsregel")
            End Get
        End Property

        ''' <summary>
        ''' The key contains an umlaut and is passed to Read_ResX exactly as written, umlaut
        ''' included, like the key in Button_HinzufügenIDKonvertierungsregel.
        ''' </summary>
        Public ReadOnly Property Button_ÖffneVorhandeneIDKonvertierungsregel As String
            Get

                Return m_Res.Read_ResX(i_Language, "Button_ÖffneVorhandeneIDKonvertierungsregel")
            End Get
        End Property

        Public ReadOnly Property Button_KopiereIDKonvertierungsregel As String
            Get

                Return m_Res.Read_ResX(i_Language, "Button_KopiereIDKonvertierungsregel")
            End Get
        End Property

        Public ReadOnly Property Button_EntferneIDKonvertierungsregel As String
            Get

                Return m_Res.Read_ResX(i_Language, "Button_EntferneIDKonvertierungsregel")
            End Get
        End Property

        Public ReadOnly Property Button_HinzufügenIDKonvertierungsregel As String
            Get

                Return m_Res.Read_ResX(i_Language, "Button_HinzufügenIDKonvertierungsregel")
            End Get
        End Property

        ''' <summary>
        ''' Even the language-selection text is looked up under the current i_Language, so it
        ''' follows the language already chosen.
        ''' </summary>
        Public ReadOnly Property Select_Language As String
            Get

                Return m_Res.Read_ResX(i_Language, "Select_Language")
            End Get

        End Property
        ''' <summary>
        ''' The German and English option tooltips are also looked up under i_Language, not under
        ''' the language each one names.
        ''' </summary>
        Public ReadOnly Property LanguageGerman_ToolTip As String
            Get

                Return m_Res.Read_ResX(i_Language, "LanguageGerman_ToolTip")
            End Get

        End Property
        ''' <summary>
        ''' Closes the on-demand group. A new property written this way needs no constructor change,
        ''' whereas a cached one needs a backing field, a property and a read inside the
        ''' constructor's Try.
        ''' </summary>
        Public ReadOnly Property LanguageEnglish_ToolTip As String
            Get

                Return m_Res.Read_ResX(i_Language, "LanguageEnglish_ToolTip")
            End Get

        End Property

    End Class
End Namespace
