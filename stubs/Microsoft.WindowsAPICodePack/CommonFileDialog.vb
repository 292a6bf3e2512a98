' A small stand-in for Microsoft.WindowsAPICodePack (Dialogs), written for this program,
' covering only what the program calls: the part shared by the open and save dialogs, which
' hands on to WPF's Microsoft.Win32 file dialogs.
Option Strict On

Imports System.Collections.Generic
Imports System.Collections.ObjectModel

Namespace Microsoft.WindowsAPICodePack.Dialogs

    ''' <summary>
    ''' Base of CommonOpenFileDialog and CommonSaveFileDialog: passes its settings to a WPF
    ''' file dialog, shows it and gives back the chosen file.
    ''' </summary>
    Public MustInherit Class CommonFileDialog

        Private ReadOnly _dialog As Microsoft.Win32.FileDialog
        Private ReadOnly _filters As New Collection(Of CommonFileDialogFilter)

        ''' <summary>
        ''' Wraps the given WPF file dialog.
        ''' </summary>
        Protected Sub New(dialog As Microsoft.Win32.FileDialog)
            _dialog = dialog
        End Sub

        ''' <summary>
        ''' The wrapped WPF file dialog.
        ''' </summary>
        Protected ReadOnly Property Dialog As Microsoft.Win32.FileDialog
            Get
                Return _dialog
            End Get
        End Property

        ''' <summary>
        ''' The dialog's window title; empty gives the system's default title.
        ''' </summary>
        Public Property Title As String
            Get
                Return _dialog.Title
            End Get
            Set(value As String)
                _dialog.Title = value
            End Set
        End Property

        ''' <summary>
        ''' The folder the dialog opens in.
        ''' </summary>
        Public Property InitialDirectory As String
            Get
                Return _dialog.InitialDirectory
            End Get
            Set(value As String)
                _dialog.InitialDirectory = value
            End Set
        End Property

        ''' <summary>
        ''' The extension added to a typed name that has none, with or without its leading dot.
        ''' </summary>
        Public Property DefaultExtension As String
            Get
                Return _dialog.DefaultExt
            End Get
            Set(value As String)
                _dialog.DefaultExt = If(value, "").TrimStart("."c)
            End Set
        End Property

        ''' <summary>
        ''' Whether the dialog accepts only names of files that exist.
        ''' </summary>
        Public Property EnsureFileExists As Boolean
            Get
                Return _dialog.CheckFileExists
            End Get
            Set(value As Boolean)
                _dialog.CheckFileExists = value
            End Set
        End Property

        ''' <summary>
        ''' Whether the dialog accepts only paths whose folder exists.
        ''' </summary>
        Public Property EnsurePathExists As Boolean
            Get
                Return _dialog.CheckPathExists
            End Get
            Set(value As Boolean)
                _dialog.CheckPathExists = value
            End Set
        End Property

        ''' <summary>
        ''' The file type filters offered by the dialog, in order; the first is selected.
        ''' </summary>
        Public ReadOnly Property Filters As Collection(Of CommonFileDialogFilter)
            Get
                Return _filters
            End Get
        End Property

        ''' <summary>
        ''' The full path of the file the user chose.
        ''' </summary>
        Public ReadOnly Property FileName As String
            Get
                Return _dialog.FileName
            End Get
        End Property

        ''' <summary>
        ''' Shows the dialog modally and tells whether the user chose a file.
        ''' </summary>
        Public Overridable Function ShowDialog() As CommonFileDialogResult
            Dim parts As New List(Of String)
            For Each filter As CommonFileDialogFilter In _filters
                parts.Add(filter.ToWpfFilter())
            Next
            _dialog.Filter = String.Join("|", parts)

            If _dialog.ShowDialog().GetValueOrDefault() Then
                Return CommonFileDialogResult.Ok
            End If
            Return CommonFileDialogResult.Cancel
        End Function

    End Class

End Namespace
