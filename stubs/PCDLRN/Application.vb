' A small stand-in for PC-DMIS's automation library PCDLRN, written for this program, covering only
' what the program calls: the host application, kept in memory.
Option Strict On

Imports System.IO

Namespace PCDLRN

    ''' <summary>The host application: its open part programs, its visibility and the mirror job.</summary>
    Public Class Application

        Private ReadOnly _partPrograms As PartPrograms

        ''' <summary>Starts an application with no part program open, hidden.</summary>
        Public Sub New()
            _partPrograms = New PartPrograms(Me)
        End Sub

        ''' <summary>The open part programs.</summary>
        Public ReadOnly Property PartPrograms As PartPrograms
            Get
                Return _partPrograms
            End Get
        End Property

        ''' <summary>Whether the application is shown; the stand-in has no window and only stores it.</summary>
        Public Property Visible As Boolean

        ''' <summary>The part program opened most recently that is still open, else Nothing.</summary>
        Public ReadOnly Property ActivePartProgram As PartProgram
            Get
                Return _partPrograms.Active
            End Get
        End Property

        ''' <summary>Writes the target program from the source program.</summary>
        ''' <remarks>The stand-in has no geometry, so it mirrors nothing: the target gets the source's
        ''' command lines unchanged, and the reference program, the axes and the report option are
        ''' not used. When source and target are the same file, the file stays as it is.</remarks>
        Public Sub PartProgramMirror(partProgramPath As String, targetPath As String, referencePath As String,
                                     partAxis As PAXISTYPE, reportOption As RPT_MIRROR_OPT, machineAxis As PAXISTYPE)
            If Not File.Exists(partProgramPath) Then
                Throw New FileNotFoundException("The part program does not exist.", partProgramPath)
            End If
            If Not String.Equals(Path.GetFullPath(partProgramPath), Path.GetFullPath(targetPath), StringComparison.OrdinalIgnoreCase) Then
                File.Copy(partProgramPath, targetPath, True)
            End If
        End Sub

    End Class

End Namespace
