' Holds the options for one mirror operation: whether a reference part is used and its name,
' whether only the part program is mirrored, whether CAD data is skipped, the part and machine
' mirror axes and the report mirror option. The properties are plain get/set pairs with no
' validation or change notification, and every field is hidden from property grids. A new rule
' starts with both axes on PAXISY and the report option on RPT_MO_Copy. DeepCopy and Clone both
' give an independent copy, since every field is a value type or an immutable string.
Imports System.ComponentModel
Imports System.Windows

Namespace BussinessData
    <Serializable()>
    Public Class Class_MirrorRule
        Implements ICloneable

        '使用参考零件
        <Browsable(False)>
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Protected _IsUseReferencePart As Boolean
        '参考零件名称
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        <Browsable(False)>
        Protected _ReferencePartName As String
        '只保存零件程序
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        <Browsable(False)>
        Protected _IsMirrorOnlyPartProgram As Boolean
        '不保存CAD数据
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        <Browsable(False)>
        Protected _IsDontMirrorCAD As Boolean
        '零件镜像轴
        <Browsable(False)>
        Protected _PartMirrorAxis As PCDLRN.PAXISTYPE = Nothing
        '报告镜像选项
        <Browsable(False)>
        Protected _ReportMirrorOptions As PCDLRN.RPT_MIRROR_OPT = Nothing
        ''' <summary>
        ''' Initialized to Nothing, which for an enum is its zero value; only the parameterless
        ''' constructor replaces it with PAXISY.
        ''' </summary>
        <Browsable(False)>
        Protected _MachineMirrorAxis As PCDLRN.PAXISTYPE = Nothing

        ''' <summary>
        ''' The booleans are left False and ReferencePartName stays Nothing.
        ''' </summary>
        Public Sub New()
            Me._PartMirrorAxis = PCDLRN.PAXISTYPE.PAXISY
            Me._ReportMirrorOptions = PCDLRN.RPT_MIRROR_OPT.RPT_MO_Copy
            Me._MachineMirrorAxis = PCDLRN.PAXISTYPE.PAXISY
        End Sub

        ''' <summary>
        ''' Copies all seven options through the source's public properties in the order shown. If
        ''' the source is Nothing, the first read throws and the error appears in a message box
        ''' captioned "1184". The new object then keeps its field defaults: False, Nothing and
        ''' zero-valued enums rather than PAXISY.
        ''' </summary>
        Public Sub New(ByVal _MirrorRole As Class_MirrorRule)
            Try
                _IsDontMirrorCAD = _MirrorRole.IsDontMirrorCAD
                _IsUseReferencePart = _MirrorRole.IsUseReferencePart
                _IsMirrorOnlyPartProgram = _MirrorRole.IsMirrorOnlyPartProgram
                _MachineMirrorAxis = _MirrorRole.MachineMirrorAxis
                _PartMirrorAxis = _MirrorRole.PartMirrorAxis
                _ReferencePartName = _MirrorRole.ReferencePartName
                _ReportMirrorOptions = _MirrorRole.ReportMirrorOptions
            Catch ex As Exception
                MessageBox.Show(ex.Message, "1184", MessageBoxButton.OK, MessageBoxImage.Exclamation)

            End Try
        End Sub

        Public Property IsUseReferencePart As Boolean
            Get
                Return _IsUseReferencePart
            End Get
            Set(value As Boolean)
                _IsUseReferencePart = value
            End Set
        End Property

        Public Property ReferencePartName As String
            Get
                Return _ReferencePartName
            End Get
            Set(value As String)
                _ReferencePartName = value
            End Set
        End Property

        Public Property IsMirrorOnlyPartProgram As Boolean
            Get
                Return _IsMirrorOnlyPartProgram
            End Get
            Set(value As Boolean)
                _IsMirrorOnlyPartProgram = value
            End Set
        End Property

        Public Property IsDontMirrorCAD As Boolean
            Get
                Return _IsDontMirrorCAD
            End Get
            Set(value As Boolean)
                _IsDontMirrorCAD = value
            End Set
        End Property

        Public Property PartMirrorAxis As PCDLRN.PAXISTYPE
            Get
                Return _PartMirrorAxis
            End Get
            Set(value As PCDLRN.PAXISTYPE)
                _PartMirrorAxis = value
            End Set
        End Property

        Public Property ReportMirrorOptions As PCDLRN.RPT_MIRROR_OPT
            Get
                Return _ReportMirrorOptions
            End Get
            Set(value As PCDLRN.RPT_MIRROR_OPT)
                _ReportMirrorOptions = value
            End Set
        End Property

        Public Property MachineMirrorAxis As PCDLRN.PAXISTYPE
            Get
                Return _MachineMirrorAxis
            End Get
            Set(value As PCDLRN.PAXISTYPE)
                _MachineMirrorAxis = value
            End Set
        End Property

        ''' <summary>
        ''' MemberwiseClone copies the same seven fields that DeepCopy copies, so both results hold
        ''' equal values; Clone returns Object and needs a cast.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return Me.MemberwiseClone()
        End Function

        Public Function DeepCopy() As Class_MirrorRule
            Return New Class_MirrorRule(Me)
        End Function

    End Class
End Namespace
