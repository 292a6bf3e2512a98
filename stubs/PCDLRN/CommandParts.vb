' A small stand-in for PC-DMIS's automation library PCDLRN, written for this program, covering only
' what the program calls: the typed views of a command (dimension, comment, tip, probe, machine,
' flow control). Each reads and writes the fields of its command (see Command.vb).
Option Strict On

Namespace PCDLRN

    ''' <summary>The dimension view of a command.</summary>
    Public Class DimensionCmd
        Private ReadOnly _command As Command

        Friend Sub New(command As Command)
            _command = command
        End Sub

        ''' <summary>The dimension's label, which is the command's ID.</summary>
        Public Property ID As String
            Get
                Return _command.ID
            End Get
            Set(value As String)
                _command.ID = value
            End Set
        End Property
    End Class

    ''' <summary>The comment view of a command; the program reads it but uses none of its members,
    ''' and the comment's lines are read and written through the command's fields.</summary>
    Public Class CommentCmd
        Friend Sub New()
        End Sub
    End Class

    ''' <summary>The active-tip view of a command.</summary>
    Public Class ActiveTipCmd
        Private ReadOnly _command As Command

        Friend Sub New(command As Command)
            _command = command
        End Sub

        ''' <summary>The tip this command makes active, which is the command's ID.</summary>
        Public Property TipID As String
            Get
                Return _command.ID
            End Get
            Set(value As String)
                _command.ID = value
            End Set
        End Property
    End Class

    ''' <summary>The load-probe view of a command.</summary>
    Public Class LoadProbe
        Private ReadOnly _command As Command

        Friend Sub New(command As Command)
            _command = command
        End Sub

        ''' <summary>The probe file to load (key "file").</summary>
        Public Property FileName As String
            Get
                Return _command.GetField("file")
            End Get
            Set(value As String)
                _command.SetField("file", value)
            End Set
        End Property
    End Class

    ''' <summary>The load-machine view of a command.</summary>
    Public Class LoadMachine
        Private ReadOnly _command As Command

        Friend Sub New(command As Command)
            _command = command
        End Sub

        ''' <summary>The machine to load (key "machine").</summary>
        Public Property MachineName As String
            Get
                Return _command.GetField("machine")
            End Get
            Set(value As String)
                _command.SetField("machine", value)
            End Set
        End Property
    End Class

    ''' <summary>The flow-control view of a command.</summary>
    Public Class FlowControlCmd
        Private ReadOnly _command As Command

        Friend Sub New(command As Command)
            _command = command
        End Sub

        ''' <summary>The right side of the expression (key "right"), "" when there is none.</summary>
        Public Function GetRightSideOfExpression() As String
            Return _command.GetField("right")
        End Function

        ''' <summary>Sets the right side of the assignment (key "right").</summary>
        Public Sub SetRightSideOfAssignment(value As String)
            _command.SetField("right", value)
        End Sub
    End Class

End Namespace
