Imports Microsoft.VisualBasic
Imports System
Imports System.Text
Imports System.Windows
Imports System.Windows.Data

Imports System.Globalization

''' <summary>  
''' 两个double 相加;允许用ConverterParameter传入要相加的数  
''' </summary>  
Public Class DoubleAddOperationConverter
    Implements IValueConverter

    ''' <summary>
    ''' Adds the ConverterParameter, parsed with the current culture, to the bound value: 100 with
    ''' "20" gives 120. A parameter is required.
    ''' </summary>
    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        Dim d As Double = CDbl(value)
        Dim d2 As Double
        d2 = Double.Parse(parameter.ToString())
        Return d + d2
    End Function

    ''' <summary>
    ''' Binding is one-way only, so nothing converts back.
    ''' </summary>
    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class

''' <summary>  
''' 两个double 相乘;允许用ConverterParameter传入要相乘的数  
''' </summary>  
Public Class DoubleMultiplyOperationConverter
    Implements IValueConverter

    ''' <summary>
    ''' Multiplies the bound value by the parsed ConverterParameter: 100 with "0.5" gives 50.
    ''' </summary>
    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        Dim d As Double = CDbl(value)
        Dim d2 As Double
        d2 = Double.Parse(parameter.ToString())
        Return d * d2

    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
Public Class VisibilityConverter
    Implements IValueConverter

    ''' <summary>
    ''' False maps to Hidden rather than Collapsed, so the element keeps its layout space. A Nothing
    ''' value also gives Hidden.
    ''' </summary>
    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        Dim boolVal As Boolean = CBool(value)

        If boolVal = True Then
            Return Visibility.Visible
        Else
            Return Visibility.Hidden
        End If

    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
