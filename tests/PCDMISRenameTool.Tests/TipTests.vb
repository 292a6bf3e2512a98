Imports PCDMIS_RenameTool.BussinessData
Imports Xunit

Public Class TipTests
    <Fact>
    Public Sub Parses()
        Dim t As New Class_Tip("T1A90B-180")
        Assert.Equal(1, t.T)
    End Sub
End Class
