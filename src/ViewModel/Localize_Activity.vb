' Looks up a fixed set of activity and status texts once, in the language passed to the
' constructor, and keeps them in fields that read-only properties expose. The texts do not follow
' a later language change, so a different language needs a new instance.
Imports System.ComponentModel

Namespace ViewModel

	Public Class Localize_Activity

		Sub New(ByVal SelectedLanguage As String)

			' The language is stored first because every lookup below reads it.
			Me.i_Language = SelectedLanguage

			_BearbeiteBefehl = m_Res.Read_ResX(i_Language, "BearbeiteBefehl") ' Nullpunkt zum Kreis löschen
			_Ready = m_Res.Read_ResX(i_Language, "Ready") ' Bereit! ...
			' The text gets a space on each side so callers can put it between two values without
			' adding spacing.
			_Von = " " & m_Res.Read_ResX(i_Language, "Von") & " "
			' The progress texts get a trailing " ..." to show that work is still running.
			_WerkstückprogrammWirdGespiegelt = m_Res.Read_ResX(i_Language, "WerkstückprogrammWirdGespiegelt") & " ..." ' spiegeln ...
			_WerkstückprogrammWirdGeöffnet = m_Res.Read_ResX(i_Language, "WerkstückprogrammWirdGeöffnet") & " ..." ' vorbereiten ...
			_WerkstückprogrammWirdGeschlossen = m_Res.Read_ResX(i_Language, "WerkstückprogrammWirdGeschlossen") & " ..." ' schließen ...
			_WerkstückprogrammWirdKonvertiert = m_Res.Read_ResX(i_Language, "WerkstückprogrammWirdKonvertiert") & " ..." ' konvertieren ...
		End Sub

		Private i_Language As String

		Protected _BearbeiteBefehl As String
		Protected _WerkstückprogrammWirdGespiegelt As String
		Protected _WerkstückprogrammWirdGeöffnet As String
		Protected _WerkstückprogrammWirdKonvertiert As String
		Protected _WerkstückprogrammWirdGeschlossen As String
		''' <summary>
		''' These fields are hidden in the debugger because their properties already show the same
		''' values.
		''' </summary>
		<DebuggerBrowsable(DebuggerBrowsableState.Never)>
		Protected _Ready As String
		<DebuggerBrowsable(DebuggerBrowsableState.Never)>
		Protected _Von As String

#Region "Free Mode: Programm-Parameter"

		' -----------------------------------------
		' Localized Branding/Texts/ToolTips etc ...
		' -----------------------------------------
		Public ReadOnly Property BearbeiteBefehl As String

			Get
				' Returns the cached text, so reading it never triggers another resource lookup.
				Return _BearbeiteBefehl
			End Get
		End Property

		Public ReadOnly Property WerkstückprogrammWirdGespiegelt As String
			Get
				Return _WerkstückprogrammWirdGespiegelt
			End Get
		End Property

		Public ReadOnly Property WerkstückprogrammWirdGeöffnet As String
			Get
				Return _WerkstückprogrammWirdGeöffnet
			End Get
		End Property

		Public ReadOnly Property WerkstückprogrammWirdKonvertiert As String
			Get
				Return _WerkstückprogrammWirdKonvertiert
			End Get
		End Property

		Public ReadOnly Property WerkstückprogrammWirdGeschlossen As String
			Get
				Return _WerkstückprogrammWirdGeschlossen
			End Get
		End Property

		Public ReadOnly Property Ready As String
			Get
				Return _Ready
			End Get
		End Property

		Public ReadOnly Property Von As String
			Get
				Return _Von
			End Get
		End Property

#End Region

	End Class
End Namespace
