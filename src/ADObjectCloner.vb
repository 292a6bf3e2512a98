''' <summary>
''' Empty class: it declares no members, so it holds no state or behavior.
''' </summary>
Public Class ADObjectCloner
End Class
