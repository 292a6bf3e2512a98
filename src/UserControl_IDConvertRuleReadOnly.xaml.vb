''' <summary>
''' Declares the user control's class without adding any members or logic of its own.
''' </summary>
Public Class UserControl_IDConvertRuleReadOnly

End Class
