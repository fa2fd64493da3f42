' Value converter for WPF bindings that shows an element when the bound value is set and collapses
' it when the value is Nothing; it converts in one direction only.
Imports System.Windows
Imports System.Windows.Data

'-----------------------------------------------------------
' Convert existence of objects.
'-----------------------------------------------------------
Public Class ObjectExistenceToVisibilityConverter
    Implements IValueConverter

    '-----------------------------------------------------------
    ' Define tasks to convert.
    '-----------------------------------------------------------
    Public Function Convert(ByVal _value As Object, ByVal _targetType As System.Type, ByVal _parameter As Object, ByVal _culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert

        Dim _result As Visibility = Visibility.Collapsed
        ' Any value other than Nothing counts, including an empty string or zero; Collapsed,
        ' unlike Hidden, also removes the element from layout.
        If _value IsNot Nothing Then

            _result = Visibility.Visible

        Else

            _result = Visibility.Collapsed

        End If
        Return _result

    End Function

    Public Function ConvertBack(ByVal _value As Object, ByVal _targetType As System.Type, ByVal _parameter As Object, ByVal _culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack

        ' No conversion back is made; a Visibility is never turned back into an object.
        Return Nothing

    End Function

End Class
