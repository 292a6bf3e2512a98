' Builds fixed sample configurations and ID conversion rules in memory and hands them out through
' shared functions. Get_Konfigurations assembles two configurations. Get_Konfiguration and
' Get_ConvertTipRule each rebuild that whole list and take entry 0, so every call creates new
' objects instead of reading shared state. Get_IDConvertRule likewise rebuilds Get_IDConvertRules
' and takes its first rule. Every function catches any exception, shows its message in a WPF
' message box, and returns whatever it had built so far.
Imports System.Collections.ObjectModel
Imports System.Windows

Namespace BussinessData
Public Class DataProvider
    Public Shared Function Get_Konfigurations() As Class_Konfigurations
        Dim lst As Class_Konfigurations = Nothing

        Try
            ' The list is created inside the Try, so if this constructor throws, the function
            ' returns Nothing rather than an empty list.
            lst = New Class_Konfigurations

            Dim element = New Class_Konfiguration
            lst.Add(element)
            element.Name = "Konfiguration0"

            element.ConvertRulesProbeName.Add(New Class_ConvertRuleProbeName("PD001", "Probe1"))
            element.ConvertRulesProbeName.Add(New Class_ConvertRuleProbeName("PD002", "Probe2"))

            ' Virtual machine rules reuse the probe name rule type, mapping codes VM001 and VM002
            ' to their display names.
            element.ConvertRulesVirtualMachine.Add(New Class_ConvertRuleProbeName("VM001", "Tisch"))
            element.ConvertRulesVirtualMachine.Add(New Class_ConvertRuleProbeName("VM002", "Drehteller"))

            element.ConvertRuleTip_Arm1.Converted_A = 0
            element.ConvertRuleTip_Arm1.Converted_B = 90
            element.ConvertRuleTip_Arm1.AlternateTipAsComment = True
            element.ConvertRuleTip_Arm1.FlipA = False

            ' Arm 1 of Konfiguration0 ends up with angles A=0, B=90, tip number pairs (3,5) and
            ' (8,10), and one test tip A02 renamed to A04.
            element.ConvertRuleTip_Arm1.TipNumberPairs.Add(New TipNumberPairs(3, 5))
            element.ConvertRuleTip_Arm1.TipNumberPairs.Add(New TipNumberPairs(8, 10))

            Dim t = New Class_TestTip With {.ID = "A02", .RenamedID = "A04"}
            element.ConvertRuleTip_Arm1.TestIDs.Add(t)

            ' Only Konfiguration0 is marked dual arm and gets Arm 2 settings. Konfiguration1 sets
            ' neither, so its Arm 2 rule keeps whatever its constructor gives it.
            element.IsDualArm = True

            element.ConvertRuleTip_Arm2.Converted_A = 90
            element.ConvertRuleTip_Arm2.Converted_B = -180
            element.ConvertRuleTip_Arm2.AlternateTipAsComment = False
            element.ConvertRuleTip_Arm2.FlipA = True

            Dim myConvertRule As Class_ConvertRuleID
            ' This feature ID rule is added to the configuration on the next lines and then
            ' receives its L/R letter pair at index 1.
            myConvertRule = New Class_ConvertRuleID("BLG")
            myConvertRule.Name = "FID-XY"
            myConvertRule.TestIDs.Add(New Class_TestID("FID-A"))
            myConvertRule.TestIDs.Add(New Class_TestID("21"))

            element.ConvertRulesFeatureID.Add(myConvertRule)

            Dim pair2 = New Class_ExchangeLetterPair
            pair2.FirstLetter = "L"c
            pair2.SecondLetter = "R"c
            pair2.Index = 1
            myConvertRule.LetterPairs.Add(pair2)

            ' The element variable is reused for the second configuration, while the first stays
            ' in the list.
            element = New Class_Konfiguration
            lst.Add(element)
            element.Name = "Konfiguration1"

            element.ConvertRulesProbeName.Add(New Class_ConvertRuleProbeName("PD001", "Probe1"))
            element.ConvertRulesProbeName.Add(New Class_ConvertRuleProbeName("PD002", "Probe2"))

            element.ConvertRuleTip_Arm1.Converted_A = 0
            element.ConvertRuleTip_Arm1.Converted_B = 0
            element.ConvertRuleTip_Arm1.AlternateTipAsComment = False
            element.ConvertRuleTip_Arm1.FlipA = True

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return lst
    End Function
    Public Shared Function Get_Konfiguration() As Class_Konfiguration
        Dim lst As Class_Konfiguration = Nothing
        Try
            ' Entry 0 is always Konfiguration0. If Get_Konfigurations returned Nothing, the
            ' indexing throws here, is caught, and a second message box appears before Nothing is
            ' returned.
            lst = Get_Konfigurations()(0)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
        Return lst
    End Function
    Public Shared Function Get_ConvertTipRule() As Class_ConvertRuleTip
        Dim lst As Class_ConvertRuleTip = Nothing
        Try
            ' This returns Arm 1 of Konfiguration0, not of Konfiguration1.
            lst = Get_Konfigurations()(0).ConvertRuleTip_Arm1
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return lst
    End Function
    Public Shared Function Get_IDConvertRule() As Class_ConvertRuleID
        Dim lst As Class_ConvertRuleID = Nothing
        Try
            ' Index 0 picks the Append rule, which has one letter pair and two test IDs.
            lst = Get_IDConvertRules()(0)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return lst
    End Function
    Public Shared Function Get_IDConvertRules() As ObservableCollection(Of Class_ConvertRuleID)
        ' This collection is created outside the Try, so callers always receive a collection,
        ' which may hold only the rules finished before an error.
        Dim lst As New ObservableCollection(Of Class_ConvertRuleID)
        Try

            Dim myConvertruleID = New Class_ConvertRuleID
            lst.Add(myConvertruleID)
            myConvertruleID.Name = "Get_IDConvertRules"
            myConvertruleID.SearchPattern = "BLG"
            myConvertruleID.TargetCommand = ENUM_TARGET_PCDCOMMAND.Dimension
            myConvertruleID.RenameType = ENUM_RENAME_TYPE.Append
            myConvertruleID.AppendString = "%R"

            Dim pair As Class_ExchangeLetterPair
            With myConvertruleID

                pair = New Class_ExchangeLetterPair
                With pair
                    .Index = 2
                    .FirstLetter = "R"c
                    .SecondLetter = "L"c
                    .ReplaceDirection = ENUM_REPLACE_DIRECTION.TwoWays
                End With
                .TestIDs.Add(New Class_TestID("DISTANCE"))
                .TestIDs.Add(New Class_TestID("TEST 219"))
                .LetterPairs.Add(pair)
            End With

            ' The second rule matches the first except that RenameType is Replace.
            myConvertruleID = New Class_ConvertRuleID
            lst.Add(myConvertruleID)
            myConvertruleID.Name = "Get_IDConvertRules"
            myConvertruleID.SearchPattern = "BLG"
            myConvertruleID.TargetCommand = ENUM_TARGET_PCDCOMMAND.Dimension
            myConvertruleID.RenameType = ENUM_RENAME_TYPE.Replace
            myConvertruleID.AppendString = "%R"
            ' This block adds the R/L pair and both test IDs twice, so the rule ends with two
            ' identical letter pairs and four test IDs, with DISTANCE and TEST 219 each appearing
            ' twice.
            With myConvertruleID
                pair = New Class_ExchangeLetterPair
                With pair
                    .Index = 2
                    .FirstLetter = "R"c
                    .SecondLetter = "L"c
                    .ReplaceDirection = ENUM_REPLACE_DIRECTION.TwoWays
                End With
                .TestIDs.Add(New Class_TestID("DISTANCE"))
                .TestIDs.Add(New Class_TestID("TEST 219"))
                .LetterPairs.Add(pair)

                pair = New Class_ExchangeLetterPair
                With pair
                    .Index = 2
                    .FirstLetter = "R"c
                    .SecondLetter = "L"c
                    .ReplaceDirection = ENUM_REPLACE_DIRECTION.TwoWays
                End With
                .TestIDs.Add(New Class_TestID("DISTANCE"))
                .TestIDs.Add(New Class_TestID("TEST 219"))
                .LetterPairs.Add(pair)

            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)

        End Try

        ' Get_IDConvertRule relies on this collection being non-null and on the Append rule being
        ' first.
        Return lst
    End Function
End Class
End Namespace
