' A small stand-in for PC-DMIS's automation library PCDLRN, written for this program, covering only
' what the program calls: one command, which is one line of the part program file.
'
' The stand-in's plain line format:
'
'     KEYWORD|ID|key=value|key=value...
'
' KEYWORD says what the command is (compared without regard to case or surrounding spaces):
'     FEATURE, DIMENSION, COMMENT, TIP (an active tip), LOADPROBE, LOADMACHINE, GROUP,
'     ASSIGN, IF, ELSE, ENDIF, WHILE, ENDWHILE, GOTO, LABEL (flow control),
'     or a number: the OBTYPE of a command added with a type that has no keyword here.
'     Any other keyword is kept as it is and makes a command of type 0 that is none of the above.
' ID is the command's label; for a dimension it is also DimensionCommand.ID, for a TIP the tip
' (ActiveTipCommand.TipID).
' The keys the stand-in reads and writes:
'     arm=1 or arm=2                MasterArm / SlaveArm (without it: the master arm, the only arm)
'     file=<probe file>             LOADPROBE: LoadProbeCommand.FileName
'     machine=<machine>             LOADMACHINE: LoadMachineCommand.MachineName
'     right=<expression>            flow control: the right side of the assignment
'     text.<field>.<index>=<text>   GetText / PutText (field: ENUM_FIELD_TYPES number; 189 is a comment's text)
'                                   and GetExpression / SetExpression: a field has one value, so text and
'                                   expression of the same field and index read and write this one key
'     toggle.<field>.<index>=<n>    SetToggleString
' In the ID and in values, "\" is written "\\", "|" as "\p", CR as "\r" and LF as "\n".
' Other parts (unknown keys, parts without "=") are kept as they are, in their place, and a line
' whose command did not change is written back exactly as it was read.
'
' Example:  COMMENT|C1|arm=1|toggle.190.0=4|text.189.1=T1A0B0|text.189.2=T1A90B0
Option Strict On

Imports System.Collections.Generic
Imports System.Text

Namespace PCDLRN

    ''' <summary>One command of a part program: one line of its file.</summary>
    Public Class Command

        Private Shared ReadOnly FlowControlKeywords As String() = {"ASSIGN", "IF", "ELSE", "ENDIF", "WHILE", "ENDWHILE", "GOTO", "LABEL"}

        Private ReadOnly _owner As Commands
        Private ReadOnly _keyword As String
        Private _id As String
        ' The parts after the ID, as written in the file.
        Private ReadOnly _parts As New List(Of String)
        ' The line as read from the file; Nothing for a new command or once the command changed.
        Private _readLine As String

        ''' <summary>Parses a line; keepAsRead says whether it came from the file.</summary>
        Friend Sub New(owner As Commands, line As String, keepAsRead As Boolean)
            _owner = owner
            Dim pieces As String() = line.Split("|"c)
            _keyword = pieces(0)
            _id = If(pieces.Length > 1, Unescape(pieces(1)), "")
            For i As Integer = 2 To pieces.Length - 1
                _parts.Add(pieces(i))
            Next
            If keepAsRead Then _readLine = line
        End Sub

        ''' <summary>The keyword written for a command added with this type.</summary>
        Friend Shared Function KeywordFor(type As OBTYPE) As String
            Select Case type
                Case OBTYPE.Comment : Return "COMMENT"
                Case OBTYPE.Group : Return "GROUP"
                Case Else : Return CInt(type).ToString()
            End Select
        End Function

        ''' <summary>The line for the file.</summary>
        Friend Function ToLine() As String
            If _readLine IsNot Nothing Then Return _readLine
            Dim line As New StringBuilder(_keyword)
            line.Append("|").Append(Escape(_id))
            For Each part As String In _parts
                line.Append("|").Append(part)
            Next
            Return line.ToString()
        End Function

        ''' <summary>The command's label.</summary>
        Public Property ID As String
            Get
                Return _id
            End Get
            Set(value As String)
                If value Is Nothing Then value = ""
                If value = _id Then Return
                _id = value
                MarkChanged()
            End Set
        End Property

        ''' <summary>The kind of command: the number of a numeric keyword, Comment, Group, else 0.</summary>
        Public ReadOnly Property Type As OBTYPE
            Get
                Dim number As Integer
                If Integer.TryParse(_keyword.Trim(), number) Then Return CType(number, OBTYPE)
                If KeywordIs("COMMENT") Then Return OBTYPE.Comment
                If KeywordIs("GROUP") Then Return OBTYPE.Group
                Return CType(0, OBTYPE)
            End Get
        End Property

        ''' <summary>The commands this command belongs to.</summary>
        Public ReadOnly Property Parent As Commands
            Get
                Return _owner
            End Get
        End Property

        ''' <summary>The command before this one, else Nothing.</summary>
        Public Function Prev() As Command
            Return _owner.Before(Me)
        End Function

        ''' <summary>Redraws the command: the stand-in shows nothing, so there is nothing to redraw.</summary>
        Public Sub ReDraw()
        End Sub

        ''' <summary>Computes the feature: the stand-in keeps no measured or nominal geometry, so
        ''' there is nothing to compute.</summary>
        Public Sub Compute()
        End Sub

        Public ReadOnly Property IsFeature As Boolean
            Get
                Return KeywordIs("FEATURE")
            End Get
        End Property

        Public ReadOnly Property IsDimension As Boolean
            Get
                Return KeywordIs("DIMENSION")
            End Get
        End Property

        Public ReadOnly Property IsComment As Boolean
            Get
                Return Type = OBTYPE.Comment
            End Get
        End Property

        Public ReadOnly Property IsActiveTip As Boolean
            Get
                Return KeywordIs("TIP")
            End Get
        End Property

        Public ReadOnly Property IsLoadProbe As Boolean
            Get
                Return KeywordIs("LOADPROBE")
            End Get
        End Property

        Public ReadOnly Property IsLoadMachine As Boolean
            Get
                Return KeywordIs("LOADMACHINE")
            End Get
        End Property

        Public ReadOnly Property IsFlowControl As Boolean
            Get
                For Each keyword As String In FlowControlKeywords
                    If KeywordIs(keyword) Then Return True
                Next
                Return False
            End Get
        End Property

        ''' <summary>The dimension part of the command, else Nothing.</summary>
        Public ReadOnly Property DimensionCommand As DimensionCmd
            Get
                Return If(IsDimension, New DimensionCmd(Me), Nothing)
            End Get
        End Property

        ''' <summary>The comment part of the command, else Nothing.</summary>
        Public ReadOnly Property CommentCommand As CommentCmd
            Get
                Return If(IsComment, New CommentCmd(), Nothing)
            End Get
        End Property

        ''' <summary>The active-tip part of the command, else Nothing.</summary>
        Public ReadOnly Property ActiveTipCommand As ActiveTipCmd
            Get
                Return If(IsActiveTip, New ActiveTipCmd(Me), Nothing)
            End Get
        End Property

        ''' <summary>The load-probe part of the command, else Nothing.</summary>
        Public ReadOnly Property LoadProbeCommand As LoadProbe
            Get
                Return If(IsLoadProbe, New LoadProbe(Me), Nothing)
            End Get
        End Property

        ''' <summary>The load-machine part of the command, else Nothing.</summary>
        Public ReadOnly Property LoadMachineCommand As LoadMachine
            Get
                Return If(IsLoadMachine, New LoadMachine(Me), Nothing)
            End Get
        End Property

        ''' <summary>The flow-control part of the command, else Nothing.</summary>
        Public ReadOnly Property FlowControlCommand As FlowControlCmd
            Get
                Return If(IsFlowControl, New FlowControlCmd(Me), Nothing)
            End Get
        End Property

        ''' <summary>True when the command runs on the master arm, also when no arm is given (one arm).</summary>
        Public ReadOnly Property MasterArm As Boolean
            Get
                Return GetField("arm") <> "2"
            End Get
        End Property

        ''' <summary>True when the command runs on the slave arm.</summary>
        Public ReadOnly Property SlaveArm As Boolean
            Get
                Return GetField("arm") = "2"
            End Get
        End Property

        Public Sub SetMasterArm()
            SetField("arm", "1")
        End Sub

        Public Sub SetSlaveArm()
            SetField("arm", "2")
        End Sub

        ''' <summary>Sets the toggle of this field to the given choice.</summary>
        Public Sub SetToggleString(value As Integer, field As ENUM_FIELD_TYPES, index As Integer)
            SetField(FieldKey("toggle", field, index), value.ToString())
        End Sub

        ''' <summary>Sets the text of this field.</summary>
        Public Sub PutText(text As String, field As ENUM_FIELD_TYPES, index As Integer)
            SetField(FieldKey("text", field, index), text)
        End Sub

        ''' <summary>The text of this field, "" when it has none.</summary>
        Public Function GetText(field As ENUM_FIELD_TYPES, index As Integer) As String
            Return GetField(FieldKey("text", field, index))
        End Function

        ''' <summary>The expression of this field, "" when it has none.</summary>
        Public Function GetExpression(field As ENUM_FIELD_TYPES, index As Integer) As String
            Return GetField(FieldKey("text", field, index))
        End Function

        ''' <summary>Sets the expression of this field.</summary>
        Public Sub SetExpression(expression As String, field As ENUM_FIELD_TYPES, index As Integer)
            SetField(FieldKey("text", field, index), expression)
        End Sub

        ''' <summary>The value of a key=value part, "" when there is none.</summary>
        Friend Function GetField(key As String) As String
            Dim prefix As String = key & "="
            For Each part As String In _parts
                If part.StartsWith(prefix, StringComparison.Ordinal) Then Return Unescape(part.Substring(prefix.Length))
            Next
            Return ""
        End Function

        ''' <summary>Sets the value of a key=value part, adding the part at the end if it is new.</summary>
        Friend Sub SetField(key As String, value As String)
            Dim prefix As String = key & "="
            Dim newPart As String = prefix & Escape(value)
            For i As Integer = 0 To _parts.Count - 1
                If _parts(i).StartsWith(prefix, StringComparison.Ordinal) Then
                    If _parts(i) = newPart Then Return
                    _parts(i) = newPart
                    MarkChanged()
                    Return
                End If
            Next
            _parts.Add(newPart)
            MarkChanged()
        End Sub

        Private Sub MarkChanged()
            _readLine = Nothing
            _owner.IsChanged = True
        End Sub

        Private Function KeywordIs(keyword As String) As Boolean
            Return String.Equals(_keyword.Trim(), keyword, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Shared Function FieldKey(kind As String, field As ENUM_FIELD_TYPES, index As Integer) As String
            Return kind & "." & CInt(field).ToString() & "." & index.ToString()
        End Function

        Private Shared Function Escape(value As String) As String
            If value Is Nothing Then Return ""
            Return value.Replace("\", "\\").Replace("|", "\p").Replace(vbCr, "\r").Replace(vbLf, "\n")
        End Function

        Private Shared Function Unescape(value As String) As String
            Dim result As New StringBuilder()
            Dim i As Integer = 0
            While i < value.Length
                Dim c As Char = value(i)
                If c = "\"c AndAlso i + 1 < value.Length Then
                    i += 1
                    Select Case value(i)
                        Case "p"c : result.Append("|"c)
                        Case "r"c : result.Append(vbCr)
                        Case "n"c : result.Append(vbLf)
                        Case Else : result.Append(value(i))
                    End Select
                Else
                    result.Append(c)
                End If
                i += 1
            End While
            Return result.ToString()
        End Function

    End Class

End Namespace
