Imports System.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' Derived ScrollViewer that adds in some functionality that ScrollViewer lacks.
''' </summary>
Public Class ScrollViewerEx
    Inherits ScrollViewer

#Region "Public Constructors"
''' <summary>
''' Initializes a new instance of the <see cref="ScrollViewerEx"/> class.
''' </summary>
    Public Sub New()
        Me.IgnoreMouseWheel = False
        Me.EnableHorizontalScrolling = True
    End Sub
#End Region

#Region "Public Properties"
    ''' <summary>
    '''   Gets or sets a value indicating whether this instance will ignore the mouse wheel.
    ''' </summary>
    ''' <value>
    '''   <c>true</c> if   ignore mouse wheel; otherwise, <c>false</c>.
    ''' </value>
    Public Property IgnoreMouseWheel As Boolean

    ''' <summary>
    '''   Gets or sets a value indicating whether horizontal scrolling is enabled.
    ''' </summary>
    ''' <value>
    '''   true if enable horizontal scrolling; otherwise, false.
    ''' </value>
    Public Property EnableHorizontalScrolling As Boolean
#End Region

#Region "Protected Methods"
    ''' <summary>
    '''   Provides the behavior for the "Scroll On Mouse Wheel" action.
    ''' </summary>
    ''' <param name = "e">The event data reports that the mouse wheel rotated when mouse pointer is over the <see cref = "T:System.Windows.Controls.ScrollViewer">ScrollViewer</see>.</param>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Input.MouseWheelEventArgs)
        ' An inner control already handled this event; scrolling again here would move twice.
        If (e.Handled) Then
            Return
        End If

        ' Returns without calling the base, so the event stays unhandled and keeps bubbling to an
        ' outer scroller.
        If (Me.IgnoreMouseWheel) Then
            Return
        End If

        Dim handled = False

        ' Shift must be the only modifier; Shift with Ctrl falls through to normal vertical
        ' scrolling. ScrollInfo is Nothing until the template supplies a panel.
        If (Me.EnableHorizontalScrolling AndAlso
            (Not (IsNothing(Me.ScrollInfo))) AndAlso
            System.Windows.Input.Keyboard.Modifiers = ModifierKeys.Shift) Then

            handled = True

            ' Moves one step per event whatever the size of Delta; a negative Delta (wheel turned
            ' toward the user) scrolls left.
            If (e.Delta < 0) Then
                Me.ScrollInfo.MouseWheelLeft()
            Else
                Me.ScrollInfo.MouseWheelRight()
            End If
        End If

        If (handled) Then
            e.Handled = True
        Else
            MyBase.OnMouseWheel(e)
        End If
    End Sub
#End Region

#Region "Public Methods"
    ''' <summary>
    '''   Send a mouse event to this control.
    ''' </summary>
    ''' <param name = "e">The <see cref = "T:System.Windows.Input.MouseWheelEventArgs" /> instance containing the event data.</param>
    Public Sub SendMouseWheel(ByVal e As MouseWheelEventArgs)
        ' The same rules apply, so an event already marked handled does nothing.
        Me.OnMouseWheel(e)
    End Sub
#End Region
End Class
