' A small stand-in for PC-DMIS's automation library PCDLRN, written for this program, covering only
' what the program calls: the enumerations, with only the values the program's code uses.
Option Strict On

Namespace PCDLRN

    ''' <summary>The kind of a command, as a number.</summary>
    ''' <remarks>The program tests Command.Type = 752 for groups and adds commands of type 170 as
    ''' comments. Every other line has the type 0 in this stand-in, or the number its keyword
    ''' gives (see Command.vb).</remarks>
    Public Enum OBTYPE
        Comment = 170
        Group = 752
    End Enum

    ''' <summary>The field of a command that a text, expression or toggle belongs to.</summary>
    ''' <remarks>The program uses 189 for the lines of a comment's text, and sets the toggles 190
    ''' (to 4) and 165 (to 1) on the comments it adds without saying what they mean, so those two
    ''' are named by their numbers.</remarks>
    Public Enum ENUM_FIELD_TYPES
        Field165 = 165
        CommentText = 189
        Field190 = 190
    End Enum

    ''' <summary>An axis to mirror across.</summary>
    ''' <remarks>Numbered from 0 in the order the program lists them; My.Settings stores them as
    ''' Integer (Window_Mirror.xaml.vb). PAXISY is the same value as Y_AXIS: the program's
    ''' default rule uses PAXISY and calls it "Y" (BussinessData/Class_MirrorRule.vb), and the
    ''' mirrored file name (ViewModel_MirrorSettings.vb) knows only X_AXIS, Y_AXIS and
    ''' Z_AXIS, so a separate value would leave the default rule without its axis letter. The
    ''' setting MachineMirrorAxis defaults to 1 (= Y_AXIS); PartMirrorAxis defaults to 2 (= Z_AXIS).</remarks>
    Public Enum PAXISTYPE
        X_AXIS = 0
        Y_AXIS = 1
        Z_AXIS = 2
        PAXISY = Y_AXIS
    End Enum

    ''' <summary>What happens to the reporting when a program is mirrored.</summary>
    ''' <remarks>Numbered from 0 in the order the program lists them. RPT_MO_Copy (the default
    ''' rule's option, Class_MirrorRule.vb) copies the reporting as it is, which is DontMirror;
    ''' the setting ReportMirrorOptions defaults to 1, the same value.</remarks>
    Public Enum RPT_MIRROR_OPT
        Mirror = 0
        DontMirror = 1
        MirrorReporting = 2
        RPT_MO_Copy = DontMirror
    End Enum

End Namespace
