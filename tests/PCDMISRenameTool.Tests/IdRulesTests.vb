Imports System.IO
Imports System.Xml.Serialization
Imports PCDMIS_RenameTool.BussinessData
Imports Xunit

''' <summary>
''' ID rules. ConvertID (the rename types) names MessageBox in its Catch and cannot be compiled
''' here, so the rename types themselves are not tested; what loads is the pattern check and the
''' rule file format.
''' </summary>
Public Class IdRulesTests

    ''' <summary>IDRULES-11: the rule flags a search pattern that is no regular expression.</summary>
    <Fact>
    Public Sub SearchPatternIsValidated()
        Dim rule As New Class_ConvertRuleID With {.SearchPattern = "BLG("}
        Assert.NotEqual("", rule(NameOf(Class_ConvertRuleID.SearchPattern)))
        rule.SearchPattern = "BLG_\d+"
        Assert.Equal("", rule(NameOf(Class_ConvertRuleID.SearchPattern)))
    End Sub

    ''' <summary>G-103: a rule file keeps every search pattern, "Test" included.</summary>
    <Fact>
    Public Sub RuleFileKeepsSearchPattern()
        Dim serializer As New XmlSerializer(GetType(Class_ConvertRuleID))
        Dim text As New StringWriter()
        serializer.Serialize(text, New Class_ConvertRuleID With {.Name = "R", .SearchPattern = "Test"})
        Dim back = DirectCast(serializer.Deserialize(New StringReader(text.ToString())), Class_ConvertRuleID)
        Assert.Equal("Test", back.SearchPattern)
    End Sub

End Class
