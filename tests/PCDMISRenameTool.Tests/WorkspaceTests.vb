Imports System.IO
Imports System.Xml.Serialization
Imports PCDMIS_RenameTool.BussinessData
Imports Xunit

' WORKSPACE: Save/SaveAs/Open, the migration and its comparisons all name MessageBox (or build
' Class_WorkspaceSettings, whose constructors do) and cannot be compiled here. What loads is the
' file form of a configuration, which every save writes and every open reads.
Public Class WorkspaceTests

    ''' <summary>A configuration saved and opened again holds the same rules and settings.</summary>
    <Fact>
    Public Sub Configuration_SavedAndOpened_HoldsTheSameRulesAndSettings()
        Dim k As New Class_Konfiguration With {.Name = "K1", .IsMirrorPartProgram = True, .IsDualArm = True,
            .IsMarkedToUseIt = True, .MirrorRule = New Class_MirrorRule With {.ReferencePartName = "R"}}
        k.ConvertRulesFeatureID.Add(New Class_ConvertRuleID With {.Name = "X", .SearchPattern = "BLG_\d+",
            .AppendString = "a", .RenameType = ENUM_RENAME_TYPE.Append, .TargetCommand = ENUM_TARGET_PCDCOMMAND.Dimension})
        k.ConvertRuleTip_Arm1.FlipA = True
        Dim x As New XmlSerializer(GetType(Class_Konfiguration))
        Dim saved As New StringWriter
        x.Serialize(saved, k)
        Dim back = CType(x.Deserialize(New StringReader(saved.ToString)), Class_Konfiguration)
        Dim again As New StringWriter
        x.Serialize(again, back)

        Assert.Equal(saved.ToString, again.ToString)
        Assert.Equal({"X", "R"}, {back.ConvertRulesFeatureID(0).Name, back.MirrorRule.ReferencePartName})
    End Sub

End Class
