' Supplies WPF with enum values paired with display text, in two ways. The markup extension takes
' an enum type when it is constructed, unwrapping Nullable. When XAML asks it for a value, it
' returns an array of EnumerationMember objects, one per value from Enum.GetValues, each holding
' the value and either its DescriptionAttribute text or its name. The converter turns one bound
' enum value into its LocalizableDescriptionAttribute text, falling back to the name, and gives
' empty text for null or for a value with no matching field.
Imports System.Windows.Data

Public Class EnumerationExtension
    Inherits System.Windows.Markup.MarkupExtension

    ''' <summary>
    ''' The type can only be set here because the setter is private, and Nothing is rejected before
    ''' the setter would call IsEnum on it.
    ''' </summary>
    Public Sub New(ByVal enumType As Type)
        If enumType Is Nothing Then Throw New ArgumentNullException("enumType")
        Me.EnumType = enumType
    End Sub
    Private _enumType As Type

    Public Property EnumType() As Type
        Get
            Return Me._enumType
        End Get
        Private Set(ByVal value As Type)
            ' Assigning the same type again is skipped; the comparison uses the raw argument,
            ' before Nullable is unwrapped.
            If Me._enumType = value Then Return

            ' Nullable(Of enum) is taken as its enum, which is what is stored, so ProvideValue
            ' lists the enum's values.
            Dim storedType As Type = If(Nullable.GetUnderlyingType(value), value)

            ' For example, GetType(String) reaches this point and throws, while
            ' GetType(Nullable(Of DayOfWeek)) is stored as DayOfWeek.
            If storedType.IsEnum = False Then
                Throw New ArgumentException("Type must be an Enum.")
            End If

            Me._enumType = storedType
        End Set
    End Property

    Public Overrides Function ProvideValue(ByVal serviceProvider As System.IServiceProvider) As Object
        ' GetValues sorts values by their underlying number, so the array follows numeric order,
        ' not source order.
        Dim enumValues = System.[Enum].GetValues(Me.EnumType)

        Return (From enumValue As Object In enumValues
            Select New EnumerationMember() With {
                .Value = enumValue,
                .Description = Me.GetDescription(enumValue)
            }).ToArray()

    End Function

    Private Function GetDescription(ByVal enumValue As Object) As String
        ' The ToString of a value from GetValues names a declared field, so GetField finds it;
        ' only the first DescriptionAttribute declared directly on that field counts.
        Dim descriptionAttribute = TryCast(Me.EnumType.GetField(enumValue.ToString()).GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False).FirstOrDefault(), System.ComponentModel.DescriptionAttribute)

        Return If(descriptionAttribute Is Nothing, enumValue.ToString(), descriptionAttribute.Description)
        
    End Function

    ''' <summary>
    ''' Holder read by bindings: Description carries the display text, and Value carries the enum
    ''' value itself.
    ''' </summary>
    Public Class EnumerationMember
        Public Property Description() As String
            Get
                Return m_Description
            End Get
            Set(value As String)
                m_Description = value
            End Set
        End Property
        Private m_Description As String
        Public Property Value() As Object
            Get
                Return m_Value
            End Get
            Set(value As Object)
                m_Value = value
            End Set
        End Property
        Private m_Value As Object
    End Class
End Class

Namespace FriendlyEnumValues
<ValueConversion(GetType(Object), GetType(String))>
Public Class Converter_EnumToFriendlyName
    Implements IValueConverter

#Region "IValueConverter Members"

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object,
                            ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        Dim returnString As Object
        If value IsNot Nothing Then
            Dim val As String
            ' A value whose ToString is not a field name of its type, such as an undefined number
            ' or a combined flags text like "A, B", gives Nothing here.
            Dim field = value.GetType().GetField(value.ToString())
            If field Is Nothing Then
                val = String.Empty
            Else
                Dim attributeArray =
                        CType(field.GetCustomAttributes(GetType(LocalizableDescriptionAttribute), False), LocalizableDescriptionAttribute())
                ' An attribute with a null or empty Description falls back to the name, just as
                ' having no attribute does.
                If attributeArray.Length > 0 Then
                    If String.IsNullOrEmpty(attributeArray(0).Description) Then
                        val = value.ToString()
                    Else
                        val = attributeArray(0).Description
                    End If
                Else
                    val = value.ToString()
                End If
            End If
            returnString = val
        Else
            ' Null binds as empty text rather than Nothing.
            returnString = String.Empty
        End If
        Return returnString
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object,
                                ByVal culture As System.Globalization.CultureInfo) _
        As Object Implements IValueConverter.ConvertBack
        Throw New Exception("Not implemented.")
    End Function

#End Region
End Class
End Namespace
