' Holds one named configuration of rules: flags for dual-arm and mirrored part programs, an
' optional mirror rule, one tip rule per arm, and four rule collections for probe names, virtual
' machines, feature IDs and dimension IDs. The copy constructor builds an independent copy by
' calling DeepCopy on every rule object, and DeepCopy exposes it. Clone instead gives a shallow
' copy that shares those objects with the source. XmlDeserialize creates an instance from a file
' and XMLSerialize writes one back. Both report errors in a WPF message box instead of throwing,
' and the IDataErrorInfo members report no errors.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace BussinessData
''' <summary>
''' Marks the class for runtime serialization. The XML methods below use XmlSerializer, which works
''' through the public read/write properties and the parameterless constructor instead.
''' </summary>
<Serializable>
Public Class Class_Konfiguration
    Implements ICloneable
    Implements IDataErrorInfo 'Interface for input check

#Region "VariableDeclaration"
    ''' <summary>
    ''' Browsable(False) keeps the backing fields out of property grids, and the public properties
    ''' below carry the values.
    ''' </summary>
    <Browsable(False)>
    Private _IsMarkedToUseIt As Boolean
    ''' <summary>
    ''' DebuggerBrowsable Never also hides this field from the debugger's variable windows.
    ''' </summary>
    <Browsable(False)>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Protected _IsMirrorPartProgram As Boolean
    <Browsable(False)>
    Protected _Name As String
    <Browsable(False)>
    Private _IsDualArm As Boolean = False
    ''' <summary>
    ''' No instance is created here, unlike the tip rules, so MirrorRule stays Nothing until it is
    ''' assigned or deserialized, and the copy constructor checks for that.
    ''' </summary>
    <Browsable(False)>
    Protected _MirrorRule As Class_MirrorRule

    ''' <summary>
    ''' These initializers give a new configuration empty tip rules for both arms and empty rule
    ''' collections, so callers can add items without null checks.
    ''' </summary>
    <Browsable(False)>
    Protected _ConvertRuleTip_Arm1 As Class_ConvertRuleTip = New Class_ConvertRuleTip()
    <Browsable(False)>
    Protected _ConvertRuleTip_Arm2 As Class_ConvertRuleTip = New Class_ConvertRuleTip()
    <Browsable(False)>
    Protected _ConvertRulesProbeName As ObservableCollection(Of Class_ConvertRuleProbeName) = New ObservableCollection(Of Class_ConvertRuleProbeName)()
    <Browsable(False)>
    Protected _ConvertRulesVirtualMachine As ObservableCollection(Of Class_ConvertRuleProbeName) = New ObservableCollection(Of Class_ConvertRuleProbeName)()
    <Browsable(False)>
    Protected _ConvertRulesFeatureID As ObservableCollection(Of Class_ConvertRuleID) = New ObservableCollection(Of Class_ConvertRuleID)()
    ''' <summary>
    ''' This is a plain List, unlike the other rule collections, so changes to it raise no
    ''' collection-change notifications.
    ''' </summary>
    <Browsable(False)>
    Protected _ConvertRulesDimensionID As List(Of Class_ConvertRuleID) = New List(Of Class_ConvertRuleID)()

#End Region

#Region "ConstructorDeclaration"
    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor, and the field initializers still run.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Each rule is copied with its own DeepCopy and appended to this instance's freshly
    ''' initialized collections, so editing the copy never changes the source's rules. An empty
    ''' source collection leaves the matching collection empty.
    ''' </summary>
    Public Sub New(ByVal locKonfiguration As Class_Konfiguration)
        ' Copying by value
        With locKonfiguration
            'Enumerate through collection and copy every item in current
            For Each LocConvertRule As Class_ConvertRuleID In .ConvertRulesDimensionID
                _ConvertRulesDimensionID.Add(LocConvertRule.DeepCopy())
            Next

            For Each LocConvertRule As Class_ConvertRuleID In .ConvertRulesFeatureID
                _ConvertRulesFeatureID.Add(LocConvertRule.DeepCopy())
            Next

            For Each locConvertRuleProbeName As Class_ConvertRuleProbeName In .ConvertRulesProbeName
                _ConvertRulesProbeName.Add(locConvertRuleProbeName.DeepCopy())
            Next

            For Each locConvertRuleProbeName As Class_ConvertRuleProbeName In .ConvertRulesVirtualMachine
                _ConvertRulesVirtualMachine.Add(locConvertRuleProbeName.DeepCopy())
            Next

            ' Replaces the initialized tip rules with copies of the source's, rather than filling
            ' the existing instances.
            _ConvertRuleTip_Arm1 = .ConvertRuleTip_Arm1.DeepCopy()
            _ConvertRuleTip_Arm2 = .ConvertRuleTip_Arm2.DeepCopy()

            _IsDualArm = .IsDualArm
            _Name = .Name
            _IsMarkedToUseIt = .IsMarkedToUseIt
            _IsMirrorPartProgram = .IsMirrorPartProgram
            ' Copies the mirror rule only when one is present, so a source without one yields a
            ' copy whose MirrorRule is also Nothing.
            If .MirrorRule IsNot Nothing Then _MirrorRule = .MirrorRule.DeepCopy()
        End With
    End Sub
#End Region

#Region "VariableImplementation"
    Public Property IsMarkedToUseIt() As Boolean
        Get
            Return _IsMarkedToUseIt
        End Get
        Set(ByVal value As Boolean)
            _IsMarkedToUseIt = value
        End Set
    End Property

    Public Property IsMirrorPartProgram() As Boolean
        Get
            Return _IsMirrorPartProgram
        End Get
        Set(ByVal value As Boolean)
            _IsMirrorPartProgram = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Public Property IsDualArm() As Boolean
        Get
            Return _IsDualArm
        End Get
        Set(ByVal value As Boolean)
            _IsDualArm = value
        End Set
    End Property

    Public Property MirrorRule As Class_MirrorRule
        Get
            Return _MirrorRule
        End Get
        Set(value As Class_MirrorRule)
            _MirrorRule = value
        End Set
    End Property

    Public Property ConvertRuleTip_Arm1() As Class_ConvertRuleTip
        Get
            Return _ConvertRuleTip_Arm1
        End Get
        Set(ByVal value As Class_ConvertRuleTip)
            _ConvertRuleTip_Arm1 = value
        End Set
    End Property

    Public Property ConvertRuleTip_Arm2() As Class_ConvertRuleTip
        Get
            Return _ConvertRuleTip_Arm2
        End Get
        Set(ByVal value As Class_ConvertRuleTip)
            _ConvertRuleTip_Arm2 = value
        End Set
    End Property

    ''' <summary>
    ''' The setter replaces the whole collection, so handlers subscribed to the previous
    ''' ObservableCollection stay attached to the old instance.
    ''' </summary>
    Public Property ConvertRulesProbeName() As ObservableCollection(Of Class_ConvertRuleProbeName)
        Get
            Return _ConvertRulesProbeName
        End Get
        Set(ByVal value As ObservableCollection(Of Class_ConvertRuleProbeName))
            _ConvertRulesProbeName = value
        End Set
    End Property

    Public Property ConvertRulesVirtualMachine() As ObservableCollection(Of Class_ConvertRuleProbeName)
        Get
            Return _ConvertRulesVirtualMachine
        End Get
        Set(ByVal value As ObservableCollection(Of Class_ConvertRuleProbeName))
            _ConvertRulesVirtualMachine = value
        End Set
    End Property

    Public Property ConvertRulesFeatureID() As ObservableCollection(Of Class_ConvertRuleID)
        Get
            Return _ConvertRulesFeatureID
        End Get
        Set(ByVal value As ObservableCollection(Of Class_ConvertRuleID))
            _ConvertRulesFeatureID = value
        End Set
    End Property

    Public Property ConvertRulesDimensionID() As List(Of Class_ConvertRuleID)
        Get
            Return _ConvertRulesDimensionID
        End Get
        Set(ByVal value As List(Of Class_ConvertRuleID))
            _ConvertRulesDimensionID = value
        End Set
    End Property

#End Region

#Region "CustomFunktion"
    ''' <summary>
    ''' MemberwiseClone copies field values only, so the clone shares the same rule objects and
    ''' collections with the original. Use DeepCopy for an independent copy.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function

    'MakroCopy
    Public Function DeepCopy() As Class_Konfiguration
        ' Uses the copy constructor, which copies every rule.
        Return New Class_Konfiguration(Me)
    End Function

#End Region

#Region "StreamWriterSerialize-Deserialize"

    ''' <summary>
    ''' Writes this instance as XML to the given path. If serialization throws, the message and path
    ''' appear in a message box and the method returns without rethrowing.
    ''' </summary>
    Public Sub XMLSerialize(ByVal Dateiname As String)
        Dim writer As XmlSerializer

        writer = New XmlSerializer(GetType(Class_Konfiguration))

        Dim outFile As New System.IO.StreamWriter(Dateiname)

        Try
            writer.Serialize(outFile, Me)

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message + vbCr + vbLf + "Bitte Anwendung neustarten und Problem erneut herbeiführen und analysieren!" + vbLf + vbCr +
                                   """" + Dateiname, "Ausnahmefehler im Code", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)
            Exit Sub
        Finally
            ' Runs after success and after the early Exit Sub, so the writer is always flushed and
            ' closed.
            outFile.Flush()
            outFile.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Reads a configuration from the given path. If deserialization fails, the error is shown and
    ''' Nothing is returned, so callers must check the result.
    ''' </summary>
    Public Shared Function XmlDeserialize(ByVal Dateiname As String) As Class_Konfiguration
        Dim reader As XmlSerializer
        Dim konfiguration As Class_Konfiguration = Nothing

        reader = New XmlSerializer(GetType(Class_Konfiguration))

        Dim inFile As New System.IO.StreamReader(Dateiname)

        Try
            konfiguration = CType(reader.Deserialize(inFile), Class_Konfiguration)
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message + vbCr + vbLf + "Bitte Anwendung neustarten und Problem erneut herbeiführen und analysieren!" + vbLf + vbCr +
                    """" + Dateiname, "Ausnahmefehler im Code", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)
        Finally
            ' Runs on success and on failure, so the file handle is released in both cases.
            inFile.Close()
        End Try

        Return konfiguration

    End Function

#End Region

#Region "ErrorHandling"

    ''' <summary>
    ''' Returning Nothing tells bound views that the object as a whole has no error.
    ''' </summary>
    Public ReadOnly Property [Error]() As String Implements System.ComponentModel.IDataErrorInfo.Error
        Get
            ' Not used

            Return Nothing

        End Get
    End Property

    ''' <summary>
    ''' Data binding calls this with a property name. Returning Nothing for every name means no
    ''' input is ever marked invalid.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal propertyName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
        Get
            ' Method get called Mit PRopertyName string (literal) Address all desired properties
            Return Nothing
        End Get
    End Property

#End Region

End Class
End Namespace
