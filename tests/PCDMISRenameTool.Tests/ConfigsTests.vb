Imports PCDMIS_RenameTool.BussinessData
Imports Xunit

' CONFIGS-3 (G-108): a cancelled edit restores a configuration from Class_Konfiguration.DeepCopy (the
' copy constructor). The mirror rule's own copy (Class_MirrorRule.New, MessageBox in its Catch), the
' view models and the views do not load here, so the copy is checked without a mirror rule.
Public Class ConfigsTests

    <Fact>
    Public Sub DeepCopy_KeepsTheSwitchesAndCopiesTheRules()
        Dim cfg As New Class_Konfiguration With {.Name = "A", .IsDualArm = True, .IsMarkedToUseIt = True, .IsMirrorPartProgram = True}
        cfg.ConvertRuleTip_Arm1.Converted_A = 90
        Dim copy = cfg.DeepCopy()
        Assert.Equal({"A", "True", "True", "True"}, {copy.Name, CStr(copy.IsDualArm), CStr(copy.IsMarkedToUseIt), CStr(copy.IsMirrorPartProgram)})
        Assert.Equal(90, copy.ConvertRuleTip_Arm1.Converted_A)
        Assert.NotSame(cfg.ConvertRuleTip_Arm1, copy.ConvertRuleTip_Arm1)
        Assert.Null(copy.MirrorRule)
    End Sub

End Class
