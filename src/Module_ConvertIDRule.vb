Imports System.Windows

Module Module_ConvertIDRule
    Public Function Add(ByRef VM_ConvertRuleID As ViewModel.ViewModel_ConvertRuleID) As ViewModel.ViewModel_ConvertRuleID
        ' Starts as the passed rule, so if anything in the Try throws, the caller gets the
        ' original rule back.
        Dim output As ViewModel.ViewModel_ConvertRuleID = VM_ConvertRuleID

        Try
            Dim NewWindow = New Window_IDRule(VM_ConvertRuleID, ENUM_DIALOG_MODE.ADD) 'Create a new Window
            NewWindow.Title = VM_ConvertRuleID.Localize.Title.Add_IDConvertRule 'Set the Window Title
            NewWindow.ShowDialog() 'Show the Window

            ' ShowDialog blocks until the window closes, so the rule is read only afterwards; its
            ' result is ignored, so this runs however the dialog was closed.
            output = NewWindow.VM_NewIDConvertRule 'Output the new Rule
        Catch ex As Exception
            MessageBox.Show(ex.Message, VELLAVIK_Library.LibLocalization.Common_Sentence.Dialog.Error, MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try

        Return output
    End Function

    Public Function Edit(ByRef VM_ConvertRuleID As ViewModel.ViewModel_ConvertRuleID) As ViewModel.ViewModel_ConvertRuleID
        ' Starts as the passed rule, as in Add.
        Dim output As ViewModel.ViewModel_ConvertRuleID = VM_ConvertRuleID

        Try
            Dim NewWindow = New Window_IDRule(VM_ConvertRuleID, ENUM_DIALOG_MODE.EDIT) 'Create a new Window
            NewWindow.Title = VM_ConvertRuleID.Localize.Title.Edit_IDConvertRule 'Set the Window Title
            NewWindow.ShowDialog() 'Show the Window

            output = NewWindow.VM_NewIDConvertRule 'Output the new Rule
        Catch ex As Exception
            MessageBox.Show(ex.Message, VELLAVIK_Library.LibLocalization.Common_Sentence.Dialog.Error, MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try

        Return output
    End Function
End Module
