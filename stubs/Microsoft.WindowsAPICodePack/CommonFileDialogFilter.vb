' A small stand-in for Microsoft.WindowsAPICodePack (Dialogs), written for this program,
' covering only what the program calls: a file type filter given as a name and a list of
' extensions.
Option Strict On

Imports System.Collections.Generic

Namespace Microsoft.WindowsAPICodePack.Dialogs

    ''' <summary>
    ''' One entry of a file dialog's file type list: a display name and a list of extensions
    ''' such as "*.xml", ".xml", "xml" or "xml;txt" (separated by ";" or ",").
    ''' </summary>
    Public Class CommonFileDialogFilter

        Private ReadOnly _displayName As String
        Private ReadOnly _extensionList As String

        ''' <summary>
        ''' Creates a filter from its display name and its list of extensions.
        ''' </summary>
        Public Sub New(displayName As String, extensionList As String)
            _displayName = If(displayName, "")
            _extensionList = If(extensionList, "")
        End Sub

        ''' <summary>
        ''' The filter as one "name|pattern;pattern" pair of a WPF file dialog filter string.
        ''' An empty extension list stands for all files; an empty name shows the patterns.
        ''' </summary>
        Friend Function ToWpfFilter() As String
            Dim patterns As New List(Of String)
            For Each part As String In _extensionList.Split(New Char() {";"c, ","c})
                Dim trimmed As String = part.Trim()
                If trimmed = "" Then
                    Continue For
                End If
                Dim extension As String = trimmed.TrimStart("*"c).TrimStart("."c)
                If extension = "" OrElse extension = "*" Then
                    patterns.Add("*.*")
                Else
                    patterns.Add("*." & extension)
                End If
            Next
            If patterns.Count = 0 Then
                patterns.Add("*.*")
            End If

            Dim patternText As String = String.Join(";", patterns)
            Dim name As String = If(_displayName.Trim() = "", patternText, _displayName)
            Return name & "|" & patternText
        End Function

    End Class

End Namespace
