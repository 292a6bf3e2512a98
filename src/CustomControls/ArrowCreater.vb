' Converts a multi-binding of width, height, border thickness and a direction flag, in that order
' in values, into the three points of a chevron shape that fills the area inside the border.
' Convert strips the border from the size and passes the inner size to CreateArrow, which builds
' the points. Errors in either step are shown in a message box, and Nothing is returned.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Media

Namespace CustomControls
    Public Class ArrowCreater
        Implements IMultiValueConverter

        Public Function Convert(values() As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IMultiValueConverter.Convert
            Try
                Dim actualwidth As Double
                Dim actualheight As Double
                Dim BorderThinkness As Thickness = New Thickness()
                Dim isUp As Boolean

                Dim width As Double
                Dim height As Double
                If values(0) IsNot Nothing Then
                    actualwidth = CDbl(values(0))
                End If
                If values(1) IsNot Nothing Then
                    actualheight = CDbl(values(1))
                End If
                ' A zero width or height, as before layout has run, yields Nothing instead of
                ' points; the check uses the outer size, before the border is subtracted.
                If actualheight = 0 Then
                    Return Nothing
                ElseIf actualwidth = 0 Then
                    Return Nothing
                Else
                    If values(2) IsNot Nothing Then
                        BorderThinkness = CType(values(2), Thickness)
                    End If
                    If values(3) IsNot Nothing Then
                        isUp = CBool(values(3))
                    End If
                    ' The points are placed in the inner area, so the border thickness on each
                    ' side is removed from both dimensions.
                    height = actualheight - BorderThinkness.Top - BorderThinkness.Bottom
                    width = actualwidth - BorderThinkness.Left - BorderThinkness.Right
                    Return CreateArrow(width, height, isUp)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, My.Resources.MessageCaptionError, MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try
            Return Nothing
        End Function

        Public Function ConvertBack(value As Object, targetTypes() As Type, parameter As Object, culture As CultureInfo) As Object() Implements IMultiValueConverter.ConvertBack
            Throw New NotImplementedException()
        End Function

        Private Function CreateArrow(width As Double, height As Double, isUp As Boolean) As PointCollection
            Try
                ' The chevron's vertical reach and its side inset both use one fifth of the
                ' height.
                Dim arrowHeight As Double = height * 0.2
                Dim arrowBigSegment As Double
                Dim arrowSmallSegment As Double

                ' For height 100 and width 50, arrowHeight is 20; going up gives points (20,80),
                ' (25,20), (30,80) with the tip at the top, and going down gives (20,20), (25,80),
                ' (30,20).
                If isUp Then
                    arrowBigSegment = arrowHeight
                    arrowSmallSegment = height - arrowHeight
                Else
                    arrowSmallSegment = arrowHeight
                    arrowBigSegment = height - arrowHeight
                End If

                Dim arrowPoint As PointCollection = New PointCollection()
                arrowPoint.Add(New Point(arrowHeight, arrowSmallSegment))
                arrowPoint.Add(New Point(width / 2, (arrowBigSegment)))
                arrowPoint.Add(New Point(width - arrowHeight, arrowSmallSegment))

                Return arrowPoint
            Catch ex As Exception
                MessageBox.Show(ex.Message, My.Resources.MessageCaptionError, MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try
            Return Nothing
        End Function
    End Class
End Namespace
