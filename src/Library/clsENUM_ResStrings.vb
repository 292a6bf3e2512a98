Namespace Enums

    ''' <summary>
    ''' Resource keys of the captions that Localize_Text reads.
    ''' </summary>
    Public Class clsENUM_ResStrings
        ''' <summary>
        ''' Each value spells its constant's own name. Changing a value therefore means changing the
        ''' resource entry of that name as well, and renaming a constant alone leaves its key as it
        ''' was.
        ''' </summary>
        Public Const AddTipsAsComment As String = "AddTipsAsComment"
        Public Const AppendString As String = "AppendString"
        Public Const DontMirrorCAD As String = "DontMirrorCAD"
        Public Const Flip As String = "Flip"
        Public Const JointID As String = "JointID"
        Public Const MachineGrid As String = "MachineGrid"
        Public Const MirrorMeasurementRoutine As String = "MirrorMeasurementRoutine"
        Public Const MirrorOnlyPartProgram As String = "MirrorOnlyPartProgram"
        ''' <summary>
        ''' Constants are sorted by name, not grouped by window. This is why the three Mirror_Data_
        ''' keys, the name and part keys, and the axis keys Mirror_X, Mirror_Y and Mirror_Z follow
        ''' one another here.
        ''' </summary>
        Public Const Mirror_AxisList As String = "Mirror_AxisList"
        Public Const Mirror_Data_DontMirror As String = "Mirror_Data_DontMirror"
        Public Const Mirror_Data_Horizontal As String = "Mirror_Data_Horizontal"
        Public Const Mirror_Data_Vertical As String = "Mirror_Data_Vertical"
        Public Const Mirror_NewName As String = "Mirror_NewName"
        Public Const Mirror_OriginalName As String = "Mirror_OriginalName"
        Public Const Mirror_ReferencePart As String = "Mirror_ReferencePart"
        Public Const Mirror_TipHelper As String = "Mirror_TipHelper"
        Public Const Mirror_X As String = "Mirror_X"
        Public Const Mirror_Y As String = "Mirror_Y"
        Public Const Mirror_Z As String = "Mirror_Z"
        Public Const PositionOnCADFromReferencePart As String = "PositionOnCADFromReferencePart"
        Public Const Probes As String = "Probes"
        ''' <summary>
        ''' RB_Conversion does not share the RadioButton_ prefix of the four keys after it. The
        ''' string is the key, so its spelling stays as it is.
        ''' </summary>
        Public Const RB_Conversion As String = "RB_Conversion"
        Public Const RadioButton_IDConversion As String = "RadioButton_IDConversion"
        Public Const RadioButton_MachineConversion As String = "RadioButton_MachineConversion"
        Public Const RadioButton_TaskConversion As String = "RadioButton_TaskConversion"
        Public Const RadioButton_TipConversion As String = "RadioButton_TipConversion"
        Public Const Tip_ID As String = "Tip_ID"
    End Class

End Namespace
