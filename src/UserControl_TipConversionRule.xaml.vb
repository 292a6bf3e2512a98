Public Class UserControl_TipConversionRule

    ''' <summary>
    ''' Fills all eight text boxes once, at creation, with resource text in the saved language.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        '' Try to find language because application settings are sometime correupted (force binary serialization).
        Dim m_Language As String
        ' Reading the saved language can throw; any failure falls back to en-US.
        Try
            m_Language = My.Settings.SelectedLanguage
        Catch ex As Exception
            m_Language = "en-US"
        End Try
        '' END Try to find language because application settings are sometime correupted (force binary serialization).

        TextBox_ConvertedA.Text = m_Res.Read_ResX(m_Language, "_Converted_A")
        TextBox_ConvertedB.Text = m_Res.Read_ResX(m_Language, "_Converted_B")
        TextBox_ConvertedC.Text = m_Res.Read_ResX(m_Language, "_Converted_C")
        TextBox_FlipA.Text = m_Res.Read_ResX(m_Language, "_Flip_A")
        TextBox_FlipB.Text = m_Res.Read_ResX(m_Language, "_Flip_B")
        TextBox_FlipC.Text = m_Res.Read_ResX(m_Language, "_Flip_C")
        TextBox_TipsAsComment.Text = m_Res.Read_ResX(m_Language, "_Tips_As_Comment")
        TextBox_ReplaceTips.Text = m_Res.Read_ResX(m_Language, "_Replace_Tips")
    End Sub

End Class
