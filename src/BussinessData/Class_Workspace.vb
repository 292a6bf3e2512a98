' Holds a workspace's settings and configurations and moves them between memory and an XML file.
' XMLSerialize writes the whole object with XmlSerializer and XmlDeserialize reads it back. Errors
' raised while either one serializes are shown in a message box instead of being thrown. DeepCopy
' goes through the copy constructor, which gives independent settings and configurations. Clone
' only copies the two references, so the clone shares them with the original.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Windows


Namespace BussinessData

<Serializable>
Public Class Class_Workspace
    Implements ICloneable

    Private _WorkspaceSettings As Class_WorkspaceSettings
    Private _Configurations As Class_Konfigurations

    Public Sub New()
 
        ' Both parts start non-null, so a fresh workspace can be saved or deep-copied at once.
        Me._WorkspaceSettings = New Class_WorkspaceSettings
        Me._Configurations = New Class_Konfigurations

    End Sub

    Public Sub New(_Workspace As Class_Workspace)
        ' Copying by value: the settings through their file form, the configurations one by one.
        Dim XSer As New XmlSerializer(GetType(Class_WorkspaceSettings))
        Dim Text As New StringWriter
        XSer.Serialize(Text, _Workspace.WorkspaceSettings)
        ' Only the members XmlSerializer writes survive this round trip. Anything else in the
        ' settings comes back with its constructor default.
        _WorkspaceSettings = CType(XSer.Deserialize(New StringReader(Text.ToString)), Class_WorkspaceSettings)

        _Configurations = New Class_Konfigurations(_Workspace.Configurations)

    End Sub

    Public Property WorkspaceSettings As Class_WorkspaceSettings
        Get
            Return Me._WorkspaceSettings
        End Get
        Set(ByVal Value As Class_WorkspaceSettings)
            Me._WorkspaceSettings = Value
        End Set


    End Property

    Public Property Configurations As Class_Konfigurations
        Get
            Return Me._Configurations
        End Get
        Set(ByVal Value As Class_Konfigurations)
            Me._Configurations = Value
        End Set


    End Property

    Public Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function

    Public Function DeepCopy() As Class_Workspace
        Return New Class_Workspace(Me)
    End Function


    ''' <summary>
    ''' Speichern von Daten
    ''' </summary>
    Public Sub XMLSerialize(ByVal Dateiname As String)
        Dim Writer As StreamWriter
        Dim XSer As XmlSerializer
        XSer = New XmlSerializer(GetType(Class_Workspace))
        Writer = New StreamWriter(Dateiname)
        Try
            XSer.Serialize(Writer, Me)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & "Error by save contend File:" & Dateiname, LanguageStrings.Messagebox_Error_str, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        Finally
            ' This runs even after a failed write, so a partly written file is still flushed and
            ' closed.
            Writer.Flush()
            Writer.Close()
        End Try
    End Sub

    Public Shared Function XmlDeserialize(ByVal Dateiname As String) As Class_Workspace
        Dim erg As Class_Workspace
        Dim XSer As XmlSerializer
        Dim Reader As StreamReader
        ' This stays Nothing if reading fails, so callers must check the result for Nothing.
        erg = Nothing
        XSer = New XmlSerializer(GetType(Class_Workspace))
        Reader = New StreamReader(Dateiname)
        Try
            erg = CType(XSer.Deserialize(Reader), Class_Workspace)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & "Error by save contend File:" & Dateiname, LanguageStrings.Messagebox_Error_str, MessageBoxButton.OK, MessageBoxImage.Exclamation)
        Finally
            Reader.Close()
        End Try
        Return erg
    End Function

End Class
End Namespace
