Imports Microsoft.VisualBasic
Imports System
Imports System.Globalization
Imports System.Windows.Data
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Markup
Imports Microsoft.Expression.Drawing
Imports System.Text
Public Class SubtractConverter
    'A MultiValueConverter assumes that the first value is the value
    'to do the calculation on and the other values the ones to 
    'subtract.
    Implements System.Windows.Data.IMultiValueConverter
    ''' <summary>
    ''' Returns values(0) minus every later value, floored at zero. For example, 500, 120 and 30
    ''' give 350. Non-Double entries such as DependencyProperty.UnsetValue are ignored.
    ''' </summary>
    Public Function Convert(values() As Object,
                            targetType As Type, parameter As Object,
                            culture As System.Globalization.CultureInfo) _
 As Object _
Implements System.Windows.Data.IMultiValueConverter.Convert
        ' If the first value is not a Double, the calculation starts from 0. An empty values array
        ' throws on values(0).
        Dim result As Double = 0.0
        If TypeOf values(0) Is Double Then
            result = CType(values(0), Double)
        End If
        For i As Integer = 1 To values.Length - 1
            If TypeOf values(i) Is Double Then
                result -= CType(values(i), Double)
            End If
        Next
        'This makes sure we won't get a negative value.
        Return If(result >= 0, result, 0.0)
    End Function

    Public Function ConvertBack(value As Object, targetTypes() As Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object() _
Implements System.Windows.Data.IMultiValueConverter.ConvertBack
        ' This converter only works one way, so a TwoWay binding would throw here.
        Throw New Exception("Not implemented")
    End Function
End Class


''' <summary>
''' This class's job is to make the orientation index for datagrid rows.
''' </summary>
''' <remarks>This saves me a VM that uses an observable collection and manually works everything. Not anymore!</remarks>
Public Class OrdinalConverter
    Implements IValueConverter

    ''' <summary>
    ''' Gives the 1-based row number of a ListViewItem, so the third row shows 3. Any other value
    ''' gives 0.
    ''' </summary>
    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        Dim res As Integer = 0
        Dim item = TryCast(value, ListViewItem)

        If item IsNot Nothing Then
            ' The item must sit in a ListView, because TryCast returns Nothing for any other
            ' ItemsControl.
            Dim listView = TryCast(ItemsControl.ItemsControlFromItemContainer(item), ListView)

            ' Bump by 1 to make index more human (start counting at 1)
            res = listView.ItemContainerGenerator.IndexFromContainer(item) + 1
        End If

        Return res
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New InvalidOperationException()
    End Function
End Class

''' <summary>
''' This class's job is to alternate background color for datagrid cells.
''' </summary>
''' <remarks>This is used instead of the more system-matching background
''' alternation functionality
''' to make sure the color of the cell has consistent alternation. With
'''  the more canned approach, if you remove a row, the alternation might
''' disappear subtly.</remarks>
Public NotInheritable Class BackgroundConvertor
    Implements IValueConverter
    ''' <summary>
    ''' These brushes can be set from XAML to change the alternating colours.
    ''' </summary>
    Public Property Color1 As System.Windows.Media.Brush = Brushes.LightBlue
    Public Property Color2 As System.Windows.Media.Brush = Brushes.White
    ''' <summary>
    ''' Even indexes (0, 2, ...) get Color1 and odd indexes get Color2, so the first row is
    ''' LightBlue by default.
    ''' </summary>
    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        ' The value must be a ListViewItem inside a ListView, because CType throws on any other
        ' type.
        Dim item As ListViewItem = CType(value, ListViewItem)
        Dim listView = TryCast(ItemsControl.ItemsControlFromItemContainer(item), ListView)
        Dim index As Integer = listView.ItemContainerGenerator.IndexFromContainer(item)

        Return If(index Mod 2 = 0, Color1, Color2)
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Throw New NotSupportedException()
    End Function
End Class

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
