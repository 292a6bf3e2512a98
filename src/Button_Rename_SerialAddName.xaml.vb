' Three attributes give properties a category, description and display name in the user's language
' by looking each key up through m_Res.Read_ResX with My.Settings.SelectedLanguage. Description
' and display name are translated once in their constructors, while the category is translated
' later through the GetLocalizedString override.
Imports System.Windows.Controls
Imports PCDMIS_RenameTool.View
Imports PCDMIS_RenameTool.ViewModel

<System.AttributeUsage(System.AttributeTargets.Property)>
Public Class LocCategory
    Inherits System.ComponentModel.CategoryAttribute
    Public Sub New(ByVal sCatkey As String)
        MyBase.New(sCatkey)
    End Sub
    ''' <summary>
    ''' CategoryAttribute calls this the first time Category is read and keeps the result, so the
    ''' language selected at that moment decides the text.
    ''' </summary>
    Protected Overrides Function GetLocalizedString(ByVal value As String) As String
        Return m_Res.Read_ResX(My.Settings.SelectedLanguage, value)
    End Function
End Class

<System.AttributeUsage(System.AttributeTargets.Property)>
Public Class LocDescription
    Inherits System.ComponentModel.DescriptionAttribute
    Public Sub New(ByVal sCatkey As String)
        ' The key is translated here, so a later language change does not alter this instance's
        ' text.
        MyBase.New(m_Res.Read_ResX(My.Settings.SelectedLanguage, sCatkey))
    End Sub
End Class

<System.AttributeUsage(System.AttributeTargets.All)>
Public Class LocDisplayname
    Inherits System.ComponentModel.DisplayNameAttribute
    Public Sub New(ByVal sCatkey As String)
        MyBase.New(m_Res.Read_ResX(My.Settings.SelectedLanguage, sCatkey))
    End Sub
End Class
