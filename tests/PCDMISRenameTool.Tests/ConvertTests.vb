Imports System.Globalization
Imports System.Threading
Imports PCDMIS_RenameTool.BussinessData
Imports Xunit

' CONVERT-3: Class_ConvertRuleTip.ConvertTipID reads the tip through Class_Tip.New(String) and
' returns the ID unchanged when T, A or B stays -999. ConvertTipID itself (MessageBox in its Catch),
' the tip-number pairs and the probe-name pairs (m_Res) do not load here.
Public Class ConvertTests

    <Fact>
    Public Sub TipID_GivesNumberAndAngles_CStaysUnsetWithoutC()
        Dim tip As New Class_Tip("T1A90B-180")
        Assert.Equal({1.0, 90.0, -180.0, -999.0}, {tip.T, tip.A, tip.B, tip.C})
        tip = New Class_Tip("T3A45B90C0")
        Assert.Equal({3.0, 45.0, 90.0, 0.0}, {tip.T, tip.A, tip.B, tip.C})
    End Sub

    <Fact>
    Public Sub TipID_DecimalAngles_ReadWithPointInAnyCulture()
        Dim before = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            Dim tip As New Class_Tip("T2A22.5B-7.5")
            Assert.Equal({22.5, -7.5}, {tip.A, tip.B})
        Finally
            Thread.CurrentThread.CurrentCulture = before
        End Try
    End Sub

    <Theory>
    <InlineData("T1A90")>
    <InlineData(Nothing)>
    Public Sub TipID_Unreadable_KeepsUnsetMarks(id As String)
        Dim tip As New Class_Tip(id)
        Assert.Equal({-999.0, -999.0, -999.0}, {tip.T, tip.A, tip.B})
    End Sub

End Class
