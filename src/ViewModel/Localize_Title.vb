Imports System.ComponentModel

Namespace ViewModel

	''' <summary>
	''' Read-only texts for window titles, labels and tooltips in one language. The class raises no
	''' change notification, so a binding keeps the text it first read until it is bound again.
	''' </summary>
	Public Class Localize_Title

		''' <summary>
		''' The language is fixed here. Showing another language means creating a new instance.
		''' </summary>
		Sub New(ByVal SelectedLanguage As String)

			Me.i_Language = SelectedLanguage
		End Sub

		Private i_Language As String


#Region "Free Mode: Programm-Parameter"

		' -----------------------------------------
		' Localized Branding/Texts/ToolTips etc ...
		' -----------------------------------------

		Public ReadOnly Property Configuration As String
			Get
				' Each getter reads the resource store again on every access, so nothing is
				' cached. The key string must match the resource entry exactly.
				Return m_Res.Read_ResX(i_Language, "Configuration") ' Einstellungen --> OK
			End Get
		End Property

		Public ReadOnly Property F9_ToolTip As String
			Get
				Return m_Res.Read_ResX(i_Language, "F9_ToolTip") ' Bereich mit F9 Taste anheften und ausklappen. --> OK
			End Get
		End Property

		Public ReadOnly Property Normteile As String
			Get
				Return m_Res.Read_ResX(i_Language, "Normteile") ' Aktivieren Sie Anzeige der Normteile --> OK
			End Get
		End Property

		Public ReadOnly Property AuswahlPCDElement As String
			Get
				Return m_Res.Read_ResX(i_Language, "AuswahlPCDElement") ' Auswahl PCD Element --> OK
			End Get
		End Property

		Public ReadOnly Property DocumentContent_InListenSortiert As String
			Get
				Return m_Res.Read_ResX(i_Language, "DocumentContent_InListenSortiert") ' EinabelDocumentContent Elemente in Listen sortiert anzeigen --> OK
			End Get
		End Property

		Public ReadOnly Property Dispatcher_Title As String
			Get
				' Kept under its own key, apart from KonvertierteMessprogrammeErstellen, so the
				' window title and that label can be translated differently.
				Return m_Res.Read_ResX(i_Language, "Dispatcher_Title") ' Konvertierte Messprogramme erstellen --> OK
			End Get
		End Property

		' --------
		' Kopfdaten
		' --------

		Public ReadOnly Property Kopfdaten As String
			Get
				Return m_Res.Read_ResX(i_Language, "Kopfdaten") ' Kopfdaten --> OK
			End Get
		End Property

		Public ReadOnly Property LayoutDocument_Tips As String
			Get
				Return m_Res.Read_ResX(i_Language, "LayoutDocument_Tips") ' Infos --> OK
			End Get
		End Property

		Public ReadOnly Property LayoutDocument_Probes As String
			Get
				Return m_Res.Read_ResX(i_Language, "LayoutDocument_Probes") ' Sensoren --> OK
			End Get
		End Property

		Public ReadOnly Property LayoutDocument_VirtualMachine As String
			Get
				Return m_Res.Read_ResX(i_Language, "LayoutDocument_VirtualMachine") ' Vitrtuelle Machine --> OK
			End Get
		End Property

		Public ReadOnly Property LayoutDocument_Mirror As String
			Get
				Return m_Res.Read_ResX(i_Language, "LayoutDocument_Mirror") ' Konvertierungsregeln --> OK
			End Get
		End Property


		Public ReadOnly Property CSVDateiKopfdaten As String
			Get
				Return m_Res.Read_ResX(i_Language, "CSVDateiKopfdaten") ' PCDMIS-Messprogramm hat keine Kopfdaten! --> OK
			End Get
		End Property

		Public ReadOnly Property CSVDateiUndefiniertesSet As String
			Get
				Return m_Res.Read_ResX(i_Language, "CSVDateiUndefiniertesSet") ' Undefiniertes Set ist nicht Konvertierungsregeln --> OK
			End Get
		End Property

		Public ReadOnly Property DifferenteConvertRules As String
			Get
				Return m_Res.Read_ResX(i_Language, "DifferenteConvertRules") ' Differente Konvertierungsregeln --> OK
			End Get
		End Property

		Public ReadOnly Property Konvertierungsregel As String
			Get
				Return m_Res.Read_ResX(i_Language, "Konvertierungsregel") ' Konvertierungsregel --> OK
			End Get
		End Property

		Public ReadOnly Property EditConvertConfiguration As String
			Get
				Return m_Res.Read_ResX(i_Language, "EditConvertConfiguration") ' Konvertierungsregel bearbeiten --> OK
			End Get
		End Property

		Public ReadOnly Property Add_IDConvertRule As String
			Get
				Return m_Res.Read_ResX(i_Language, "Add_IDConvertRule") ' Arbeitsbereich speichern als --> OK
			End Get
		End Property

		Public ReadOnly Property Edit_IDConvertRule As String
			Get
				Return m_Res.Read_ResX(i_Language, "Edit_IDConvertRule") ' Arbeitsbereich bearbeiten --> OK
			End Get
		End Property

		Public ReadOnly Property ArbeitsbereichSpeichernUnter As String
			Get
				Return m_Res.Read_ResX(i_Language, "ArbeitsbereichSpeichernUnter") ' Arbeitsbereich speichern unter --> OK
			End Get
		End Property

		Public ReadOnly Property ZuweisenVorhandenerKonvertierungsregeln As String
			Get
				Return m_Res.Read_ResX(i_Language, "ZuweisenVorhandenerKonvertierungsregeln") ' Zuweisen Vorhandener Konvertierungsregeln --> OK 
			End Get
		End Property

		Public ReadOnly Property Window_AuswählenVorhandenerKonvertierungsregel As String
			Get
				' The key contains an umlaut, so the resource entry must use the same ä to match.
				Return m_Res.Read_ResX(i_Language, "Window_AuswählenVorhandenerKonvertierungsregel") ' Auswählen vorhandener Konvertierungsregel --> OK 
			End Get
		End Property

		Public ReadOnly Property IDKonvertierungsregel As String
			Get
				Return m_Res.Read_ResX(i_Language, "IDKonvertierungsregel") ' ID Konvertierungsregel --> OK 
			End Get
		End Property

		Public ReadOnly Property KonvertierteMessprogrammeErstellen As String
			Get
				Return m_Res.Read_ResX(i_Language, "KonvertierteMessprogrammeErstellen") ' Konvertierte Messprogramme erstellen --> OK 
			End Get
		End Property

		Public ReadOnly Property PCDMIS_SichtbarMachen As String
			Get
				Return m_Res.Read_ResX(i_Language, "PCDMIS_SichtbarMachen") ' PCDMIS sichtbar machen --> OK 
			End Get
		End Property

#End Region

	End Class

End Namespace
