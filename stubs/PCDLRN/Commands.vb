' A small stand-in for PC-DMIS's automation library PCDLRN, written for this program, covering only
' what the program calls: the commands of a part program, with an insertion point for new ones.
Option Strict On

Imports System.Collections.Generic

Namespace PCDLRN

    ''' <summary>The commands of a part program, numbered from 1.</summary>
    Public Class Commands

        Private ReadOnly _items As New List(Of Command)
        ' The command after which Add inserts; Nothing means after the last command.
        Private _current As Command

        Friend Sub New(lines As IEnumerable(Of String))
            For Each line As String In lines
                _items.Add(New Command(Me, line, True))
            Next
        End Sub

        ''' <summary>True when a command was added or changed since the file was read or written.</summary>
        Friend Property IsChanged As Boolean

        ''' <summary>The number of commands.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        ''' <summary>The command at this position, from 1 to Count.</summary>
        Public Function Item(index As Integer) As Command
            If index < 1 OrElse index > _items.Count Then
                Throw New ArgumentOutOfRangeException(NameOf(index), index, "The index runs from 1 to Count.")
            End If
            Return _items(index - 1)
        End Function

        ''' <summary>The command after which the next Add inserts (at first the last command).</summary>
        Public ReadOnly Property CurrentCommand As Command
            Get
                If _current IsNot Nothing Then Return _current
                If _items.Count = 0 Then Return Nothing
                Return _items(_items.Count - 1)
            End Get
        End Property

        ''' <summary>Makes the next Add insert after this command, which becomes the current command.</summary>
        Public Sub InsertionPointAfter(cmd As Command)
            If cmd Is Nothing OrElse Not _items.Contains(cmd) Then
                Throw New ArgumentException("The command is not in this part program.", NameOf(cmd))
            End If
            _current = cmd
        End Sub

        ''' <summary>Inserts a new, empty command of this type after the current command; the new
        ''' command becomes the current one, so further Adds follow it.</summary>
        ''' <remarks>The stand-in draws nothing, so redraw is not used.</remarks>
        Public Function Add(type As OBTYPE, redraw As Boolean) As Command
            Dim added As New Command(Me, Command.KeywordFor(type), False)
            _items.Insert(_items.IndexOf(CurrentCommand) + 1, added)
            _current = added
            IsChanged = True
            Return added
        End Function

        ''' <summary>The command before this one, else Nothing.</summary>
        Friend Function Before(cmd As Command) As Command
            Dim index As Integer = _items.IndexOf(cmd)
            If index <= 0 Then Return Nothing
            Return _items(index - 1)
        End Function

        ''' <summary>The lines of the file, one per command.</summary>
        Friend Function ToLines() As List(Of String)
            Dim lines As New List(Of String)
            For Each cmd As Command In _items
                lines.Add(cmd.ToLine())
            Next
            Return lines
        End Function

    End Class

End Namespace
