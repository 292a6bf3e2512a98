' A small stand-in for PC-DMIS's automation library PCDLRN, written for this program, covering only
' what the program calls: the list of open part programs.
Option Strict On

Imports System.Collections.Generic
Imports System.IO

Namespace PCDLRN

    ''' <summary>The part programs open in the application, in the order they were opened.</summary>
    Public Class PartPrograms

        Private ReadOnly _application As Application
        Private ReadOnly _open As New List(Of PartProgram)

        Friend Sub New(application As Application)
            _application = application
        End Sub

        ''' <summary>The application these programs are open in.</summary>
        Public ReadOnly Property Application As Application
            Get
                Return _application
            End Get
        End Property

        ''' <summary>The number of open programs.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Return _open.Count
            End Get
        End Property

        ''' <summary>Reads the program file and keeps it open; it becomes the active program.</summary>
        ''' <remarks>A program that is already open is not read again: it is returned and becomes
        ''' active. The stand-in has no machines, so the machine name is not used.</remarks>
        Public Function Open(fileName As String, machineName As String) As PartProgram
            Dim program As PartProgram = Item(fileName)
            If program Is Nothing Then
                program = New PartProgram(Path.GetFullPath(fileName))
            Else
                _open.Remove(program)
            End If
            _open.Add(program)
            Return program
        End Function

        ''' <summary>The open program with this path (compared without regard to case), else Nothing.</summary>
        Public Function Item(fullPath As String) As PartProgram
            If String.IsNullOrEmpty(fullPath) Then Return Nothing
            Dim wanted As String = Path.GetFullPath(fullPath)
            For Each program As PartProgram In _open
                If String.Equals(program.FullName, wanted, StringComparison.OrdinalIgnoreCase) Then Return program
            Next
            Return Nothing
        End Function

        ''' <summary>Writes every open program's commands back to its file and closes them all.</summary>
        Public Sub CloseAll()
            For Each program As PartProgram In _open
                program.Save()
            Next
            _open.Clear()
        End Sub

        ''' <summary>The program opened last, else Nothing.</summary>
        Friend ReadOnly Property Active As PartProgram
            Get
                If _open.Count = 0 Then Return Nothing
                Return _open(_open.Count - 1)
            End Get
        End Property

    End Class

End Namespace
