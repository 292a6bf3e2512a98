' A small stand-in for PC-DMIS's automation library PCDLRN, written for this program, covering only
' what the program calls: one open part program, read from and written to a plain text file with
' one command per line (the line format is described in Command.vb).
Option Strict On

Imports System.Collections.Generic
Imports System.IO
Imports System.Text

Namespace PCDLRN

    ''' <summary>An open part program: its file and its commands.</summary>
    Public Class PartProgram

        Private ReadOnly _fullName As String
        Private ReadOnly _commands As Commands
        ' How the file was written, so that it is written back the same way.
        Private ReadOnly _hasByteOrderMark As Boolean
        Private ReadOnly _newLine As String
        Private ReadOnly _endsWithNewLine As Boolean

        ''' <summary>Reads the file (UTF-8); every line becomes one command.</summary>
        Friend Sub New(fullName As String)
            _fullName = fullName
            Dim bytes As Byte() = File.ReadAllBytes(fullName)
            _hasByteOrderMark = bytes.Length >= 3 AndAlso bytes(0) = &HEF AndAlso bytes(1) = &HBB AndAlso bytes(2) = &HBF
            Dim start As Integer = If(_hasByteOrderMark, 3, 0)
            Dim text As String = New UTF8Encoding(False).GetString(bytes, start, bytes.Length - start)

            _newLine = If(text.Contains(vbCrLf) OrElse Not text.Contains(vbLf), vbCrLf, vbLf)
            _endsWithNewLine = text.Length = 0 OrElse text.EndsWith(_newLine, StringComparison.Ordinal)
            Dim lines As New List(Of String)
            If text.Length > 0 Then
                If _endsWithNewLine Then text = text.Substring(0, text.Length - _newLine.Length)
                lines.AddRange(text.Split(New String() {_newLine}, StringSplitOptions.None))
            End If
            _commands = New Commands(lines)
        End Sub

        ''' <summary>The file name, without its folder.</summary>
        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(_fullName)
            End Get
        End Property

        ''' <summary>The full path of the file.</summary>
        Public ReadOnly Property FullName As String
            Get
                Return _fullName
            End Get
        End Property

        ''' <summary>The commands, one per line of the file.</summary>
        Public ReadOnly Property Commands As Commands
            Get
                Return _commands
            End Get
        End Property

        ''' <summary>Writes the commands back to the file.</summary>
        ''' <remarks>A program whose commands did not change is the same as its file already and is
        ''' not written again.</remarks>
        Friend Sub Save()
            If Not _commands.IsChanged Then Return
            Dim text As String = String.Join(_newLine, _commands.ToLines())
            If _endsWithNewLine Then text &= _newLine
            File.WriteAllText(_fullName, text, New UTF8Encoding(_hasByteOrderMark))
            _commands.IsChanged = False
        End Sub

    End Class

End Namespace
