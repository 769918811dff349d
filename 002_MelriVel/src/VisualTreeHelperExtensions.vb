Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

''' <summary>
''' The constructor is private because the class holds only shared helpers.
''' </summary>
Public NotInheritable Class VisualTreeHelperExtensions
    Private Sub New()

    End Sub
    ''' <summary>
    ''' Walks up the visual tree (and the logical parent when needed) to find an ancestor of the given type.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="dependencyObject"></param>
    ''' <returns></returns>
    Public Shared Function FindAncestor(Of T As Class)(ByVal dependencyObject As DependencyObject) As T
        Dim target As DependencyObject = dependencyObject
        Do
            ' The starting object itself is never returned, only its ancestors.
            target = VisualTreeHelper.GetParent(target)
            ' When the visual parent is not a T but its logical Parent is, the walk jumps to that
            ' Parent. This is late-bound, so target must expose a Parent member.
            If Not IsNothing(target) AndAlso Not TypeOf target Is T AndAlso Not IsNothing(CObj(target).Parent) AndAlso TypeOf CObj(target).Parent Is T Then
                target = CObj(target).Parent
            End If
        Loop While target IsNot Nothing AndAlso Not TypeOf target Is T
        ' Returns Nothing when the root is reached with no match.
        Return TryCast(target, T)
    End Function

    ''' <summary>
    ''' This method crawls down a couple of layers in the visual tree to find an object.
    ''' </summary>
    ''' <typeparam name="T">The object type to return.</typeparam>
    Public Shared Function FindDescendant(Of T As DependencyObject)(obj As DependencyObject) As T
        ' Check to see if this is the item we are looking for.
        If TypeOf obj Is T Then
            ' The starting object is returned when it already matches.
            Return TryCast(obj, T)
        End If

        ' Check to make sure we have children to look through.
        Dim childrenCount As Integer = VisualTreeHelper.GetChildrenCount(obj)
        ' With no visual children the object is a leaf, so the search stops here.
        If childrenCount < 1 Then
            Return Nothing
        End If

        ' First, do a quick conditional check on the children before we
        ' scan down another visual tree.
        For i As Integer = 0 To childrenCount - 1
            ' All direct children are checked before any recursion, so a match one level down wins
            ' over deeper matches under earlier siblings.
            Dim child As DependencyObject = VisualTreeHelper.GetChild(obj, i)
            If TypeOf child Is T Then
                Return TryCast(child, T)
            End If
        Next

        ' From that point, we then scan the children.
        For i As Integer = 0 To childrenCount - 1
            Dim child As DependencyObject = VisualTreeHelper.GetChild(obj, i)
            Dim desc As DependencyObject = FindDescendant(Of T)(child)
            If desc IsNot Nothing AndAlso TypeOf desc Is T Then
                Return TryCast(desc, T)
            End If
        Next

        Return Nothing
    End Function
End Class
