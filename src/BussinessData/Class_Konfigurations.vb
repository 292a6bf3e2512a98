' Holds an observable list of Class_Konfiguration items and saves or loads the whole list as XML
' via XmlSerializer. Clone is member-wise, while DeepCopy and the copy constructor rebuild the
' list from each item's DeepCopy. Update_ConvertIDRules goes through all configurations and
' replaces each matching ID convert rule with a copy of one given rule. Errors raised inside each
' Try show a message box instead of propagating to the caller.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports PCDMIS_RenameTool.BussinessData

Namespace BussinessData
<Serializable()>
Public Class Class_Konfigurations
    Inherits ObservableCollection(Of Class_Konfiguration)
    Implements ICloneable

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Member-wise Copy
    ''' </summary>
    ''' <param name="locKonfigurations"></param>
    Public Sub New(locKonfigurations As Class_Konfigurations)
        ' Each item is copied through its own DeepCopy, so the new list shares no items with the
        ' source.
        For Each singleKonfiguration As Class_Konfiguration In locKonfigurations
            Me.Add(singleKonfiguration.DeepCopy)
        Next
    End Sub

    Public Sub XMLSerialize(Dateiname As String)
        Dim myXML As System.Xml.Serialization.XmlSerializer
        Dim myWriter As System.IO.StreamWriter

        myXML = New System.Xml.Serialization.XmlSerializer(GetType(Class_Konfigurations))
        ' The writer is opened before the Try, so a bad or locked path throws to the caller
        ' instead of reaching the message box.
        myWriter = New System.IO.StreamWriter(Dateiname)
        Try
            myXML.Serialize(myWriter, Me)
        Catch ex As Exception
            MessageBox.Show(ex.Message + ControlChars.NewLine + Dateiname, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        Finally
            myWriter.Flush()
            myWriter.Close()
        End Try

    End Sub

    Public Shared Function XmlDeserialize(Dateiname As String) As Class_Konfigurations
        ' Stays Nothing when deserializing fails, so callers receive Nothing after the message box
        ' has been shown.
        Dim myDeserialObject As Class_Konfigurations = Nothing
        Dim loc_xmlSerializer As New System.Xml.Serialization.XmlSerializer(GetType(Class_Konfigurations))
        Dim loc_StreamReader As New System.IO.StreamReader(Dateiname)
        Try
            myDeserialObject = DirectCast(loc_xmlSerializer.Deserialize(loc_StreamReader), Class_Konfigurations)
        Catch ex As Exception
            MessageBox.Show(ex.Message + ControlChars.NewLine + Dateiname, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        Finally
            loc_StreamReader.Close()
        End Try

        Return myDeserialObject
    End Function

    ''' <summary>
    ''' Returns True after scanning every configuration, or False if an exception was caught and
    ''' shown.
    ''' </summary>
    Public Function Update_ConvertIDRules(SelectedConvertIDRule As Class_ConvertRuleID)
        Dim result = False

        Try
            For i = 0 To Me.Count - 1
                Dim tmp_konfiguration As Class_Konfiguration = Me.Item(i)
                For j = 0 To tmp_konfiguration.ConvertRulesFeatureID.Count - 1
                    Dim tmp_converrule As Class_ConvertRuleID = tmp_konfiguration.ConvertRulesFeatureID(j)
                    ' Matches on Name alone, so every rule with that name in every configuration
                    ' is replaced, not only the first one found.
                    If tmp_converrule.Name = SelectedConvertIDRule.Name Then
                        ' Saved before the swap and written back onto the copy, so each
                        ' configuration keeps its own TargetCommand.
                        Dim targetCommand = tmp_converrule.TargetCommand
                        tmp_konfiguration.ConvertRulesFeatureID(j) = SelectedConvertIDRule.DeepCopy()
                        tmp_konfiguration.ConvertRulesFeatureID(j).TargetCommand = targetCommand
                    End If
                Next
            Next
            result = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return result
    End Function

#Region "ICloneable Implementation"
    ''' <summary>
    ''' Shallow copy
    ''' </summary>
    ''' <returns></returns>
    Public Function Clone() As Object Implements ICloneable.Clone
        ' MemberwiseClone copies field references, so the clone and the original share the same
        ' inner item list.
        Return Me.MemberwiseClone()
    End Function ' Clone()


    ''' <summary>
    ''' Deep copy
    ''' </summary>
    ''' <returns></returns>
    Public Function DeepCopy() As Class_Konfigurations
        Return New Class_Konfigurations(Me)
    End Function ' DeepCopy()
#End Region

End Class
End Namespace
