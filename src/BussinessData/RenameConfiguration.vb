' Declares a serializable configuration type that adds no members of its own to
' Class_Konfiguration.
Namespace BussinessData
  <Serializable>
  Public Class RenameConfiguration

    Inherits Class_Konfiguration

#Region "Constructor"

#End Region

#Region "Properties"

#End Region

#Region "Methods"

#End Region

  End Class

End Namespace
