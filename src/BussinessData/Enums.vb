Namespace BussinessData

    ''' <summary>
    ''' The PC-DMIS commands an ID rule renames. Feature (0) also covers the right sides of
    ''' flow-control assignments.
    ''' </summary>
    Public Enum ENUM_TARGET_PCDCOMMAND
        Feature = 0
        Group
        Dimension
        Label
        Comment
    End Enum

    ''' <summary>
    ''' How an ID rule changes the text its search pattern finds.
    ''' </summary>
    Public Enum ENUM_RENAME_TYPE
        Replace = 0
        Append
        InsertBefore
    End Enum

    ''' <summary>
    ''' Whether a letter pair swaps only the first letter for the second, or both ways.
    ''' </summary>
    Public Enum ENUM_REPLACE_DIRECTION
        OneWay = 0
        TwoWays
    End Enum

End Namespace
