Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

''' <summary>
''' A ContentControl that draws its Background, BorderBrush, BorderThickness and Padding with rounded
''' corners and clips its content to the same corners.
''' </summary>
Public Class ClippingBorder
    Inherits ContentControl

#Region "Dependency Properties"
    ''' <summary>
    ''' The default of 0 on every corner means no rounding. AffectsArrange makes any change run
    ''' ArrangeOverride again, so the clip is rebuilt to the new corners.
    ''' </summary>
    Public Shared CornerRadiusProperty As DependencyProperty = DependencyProperty.Register("CornerRadius", GetType(CornerRadius),
                                                                                            GetType(ClippingBorder), New FrameworkPropertyMetadata(New CornerRadius(0), FrameworkPropertyMetadataOptions.AffectsArrange))
    ''' <summary>
    ''' Each corner property sets its own corner of CornerRadius.
    ''' </summary>
    Public Shared CornerRadiusLeftTopProperty As DependencyProperty = DependencyProperty.Register("CornerRadiusLeftTop", GetType(Double),
                                                                                            GetType(ClippingBorder), New UIPropertyMetadata(0.0, AddressOf OnCornerChanged))
    ''' <summary>
    ''' Each corner's default is written as 0.0 because a dependency property's default must have
    ''' the property's own type, which here is Double.
    ''' </summary>
    Public Shared CornerRadiusRightTopProperty As DependencyProperty = DependencyProperty.Register("CornerRadiusRightTop", GetType(Double),
                                                                                            GetType(ClippingBorder), New UIPropertyMetadata(0.0, AddressOf OnCornerChanged))
    Public Shared CornerRadiusRightBottomProperty As DependencyProperty = DependencyProperty.Register("CornerRadiusRightBottom", GetType(Double),
                                                                                            GetType(ClippingBorder), New UIPropertyMetadata(0.0, AddressOf OnCornerChanged))
    Public Shared CornerRadiusLeftBottomProperty As DependencyProperty = DependencyProperty.Register("CornerRadiusLeftBottom", GetType(Double),
                                                                                            GetType(ClippingBorder), New UIPropertyMetadata(0.0, AddressOf OnCornerChanged))

    <Category("Appearance")>
    Public Property CornerRadius() As CornerRadius
        Get
            Return GetValue(CornerRadiusProperty)
        End Get
        Set(ByVal value As CornerRadius)
            SetValue(CornerRadiusProperty, value)
        End Set
    End Property
    <Category("Appearance")>
    Public Property CornerRadiusLeftTop() As Double
        Get
            Return GetValue(CornerRadiusLeftTopProperty)
        End Get
        Set(ByVal value As Double)
            SetValue(CornerRadiusLeftTopProperty, value)
        End Set
    End Property
    <Category("Appearance")>
    Public Property CornerRadiusRightTop() As Double
        Get
            Return GetValue(CornerRadiusRightTopProperty)
        End Get
        Set(ByVal value As Double)
            SetValue(CornerRadiusRightTopProperty, value)
        End Set
    End Property
    <Category("Appearance")>
    Public Property CornerRadiusRightBottom() As Double
        Get
            Return GetValue(CornerRadiusRightBottomProperty)
        End Get
        Set(ByVal value As Double)
            SetValue(CornerRadiusRightBottomProperty, value)
        End Set
    End Property
    <Category("Appearance")>
    Public Property CornerRadiusLeftBottom() As Double
        Get
            Return GetValue(CornerRadiusLeftBottomProperty)
        End Get
        Set(ByVal value As Double)
            SetValue(CornerRadiusLeftBottomProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' CornerRadius is a structure, so one corner is changed by building a new value from the other
    ''' three and writing it back. For example, (4,4,4,4) with CornerRadiusRightBottom set to 10
    ''' becomes (4,4,10,4). Setting CornerRadius directly does not update the four corner
    ''' properties.
    ''' </summary>
    Private Shared Sub OnCornerChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim cb As ClippingBorder = DirectCast(d, ClippingBorder)
        Dim cr As CornerRadius = cb.CornerRadius
        Dim v As Double = CDbl(e.NewValue)
        ' Only the four corner properties use this callback, so the final Else stands for
        ' CornerRadiusLeftBottom.
        If e.Property Is CornerRadiusLeftTopProperty Then
            cb.CornerRadius = New CornerRadius(v, cr.TopRight, cr.BottomRight, cr.BottomLeft)
        ElseIf e.Property Is CornerRadiusRightTopProperty Then
            cb.CornerRadius = New CornerRadius(cr.TopLeft, v, cr.BottomRight, cr.BottomLeft)
        ElseIf e.Property Is CornerRadiusRightBottomProperty Then
            cb.CornerRadius = New CornerRadius(cr.TopLeft, cr.TopRight, v, cr.BottomLeft)
        Else
            cb.CornerRadius = New CornerRadius(cr.TopLeft, cr.TopRight, cr.BottomRight, v)
        End If
    End Sub
#End Region

#Region "Template and Clipping"
    ''' <summary>
    ''' Built once by the shared initializer and then given to every instance.
    ''' </summary>
    Private Shared ReadOnly DefaultTemplate As ControlTemplate = CreateTemplate()
    Private _presenter As ContentPresenter

    Public Sub New()
        ' Assigned as a local value, so it takes precedence over a Template that a style might
        ' set.
        Template = DefaultTemplate
    End Sub

    ''' <summary>
    ''' A Border that takes the control's brushes, thickness, padding and corners, around the content.
    ''' </summary>
    Private Shared Function CreateTemplate() As ControlTemplate
        Dim brdr As New FrameworkElementFactory(GetType(Border))
        ' TemplateBindings make the inner Border follow the control's Background, BorderBrush,
        ' BorderThickness, Padding and CornerRadius.
        brdr.SetValue(Border.BackgroundProperty, New TemplateBindingExtension(BackgroundProperty))
        brdr.SetValue(Border.BorderBrushProperty, New TemplateBindingExtension(BorderBrushProperty))
        brdr.SetValue(Border.BorderThicknessProperty, New TemplateBindingExtension(BorderThicknessProperty))
        brdr.SetValue(Border.PaddingProperty, New TemplateBindingExtension(PaddingProperty))
        brdr.SetValue(Border.CornerRadiusProperty, New TemplateBindingExtension(CornerRadiusProperty))
        ' OnApplyTemplate looks the presenter up by the name "PART_Content". If the name changes,
        ' _presenter stays Nothing and the content is never clipped.
        brdr.AppendChild(New FrameworkElementFactory(GetType(ContentPresenter), "PART_Content"))
        ' The target type must be ClippingBorder so that the TemplateBinding to
        ' CornerRadiusProperty can resolve.
        Return New ControlTemplate(GetType(ClippingBorder)) With {.VisualTree = brdr}
    End Function

    Public Overrides Sub OnApplyTemplate()
        MyBase.OnApplyTemplate()
        ' TryCast leaves _presenter as Nothing when a template has no ContentPresenter of that
        ' name, and ArrangeOverride then skips clipping.
        _presenter = TryCast(GetTemplateChild("PART_Content"), ContentPresenter)
    End Sub

    ''' <summary>
    ''' After each layout the content is clipped to the inner edge of the rounded border: each corner's
    ''' radius less half the border's thickness, measured from the content's own position.
    ''' </summary>
    Protected Overrides Function ArrangeOverride(arrangeBounds As Size) As Size
        ' The base arrange runs first so that result holds the final size the clip is fitted to.
        Dim result As Size = MyBase.ArrangeOverride(arrangeBounds)
        If _presenter IsNot Nothing Then
            Dim cr As CornerRadius = CornerRadius
            ' Only the larger of the left and top thicknesses is used. A 4-pixel border gives half
            ' = 2.
            Dim half As Double = Math.Max(BorderThickness.Left, BorderThickness.Top) / 2
            ' The clip is set in the presenter's own coordinates, which begin after the border and
            ' the padding. Subtracting this origin moves the rectangle back to the control's edge.
            Dim origin As Point = New Point(BorderThickness.Left + Padding.Left, BorderThickness.Top + Padding.Top)
            ' Example: size 200x100, thickness 4, padding 6 and corners of 12 give half 2 and
            ' origin (10,10). That yields a rectangle at (-8,-8) of 196x96 with radii of 10.
            Dim inner As New Rect(New Point(half - origin.X, half - origin.Y),
                                  New Size(Math.Max(0, result.Width - 2 * half), Math.Max(0, result.Height - 2 * half)))
            ' Subtracting half can go below zero on thick borders, so each radius is held at 0 or
            ' more.
            _presenter.Clip = RoundedRect(inner, Math.Max(0, cr.TopLeft - half), Math.Max(0, cr.TopRight - half),
                                          Math.Max(0, cr.BottomRight - half), Math.Max(0, cr.BottomLeft - half))
        End If
        Return result
    End Function

    Private Shared Function RoundedRect(r As Rect, tl As Double, tr As Double, br As Double, bl As Double) As Geometry
        ' Each radius is capped at half the shorter side so that opposite arcs cannot overlap. For
        ' 196x96 the cap is 48.
        Dim limit As Double = Math.Min(r.Width, r.Height) / 2
        tl = Math.Min(tl, limit) : tr = Math.Min(tr, limit) : br = Math.Min(br, limit) : bl = Math.Min(bl, limit)
        Dim g As New StreamGeometry
        Using ctx As StreamGeometryContext = g.Open()
            ' The figure starts just after the top-left arc and is filled and closed. It runs
            ' clockwise: top edge, top-right arc, right edge, and on around, ending on the
            ' top-left arc at the start point.
            ctx.BeginFigure(New Point(r.Left + tl, r.Top), True, True)
            ctx.LineTo(New Point(r.Right - tr, r.Top), False, False)
            ' With a radius of 0 the arc begins and ends at the same point, which leaves a square
            ' corner.
            ctx.ArcTo(New Point(r.Right, r.Top + tr), New Size(tr, tr), 0, False, SweepDirection.Clockwise, False, False)
            ctx.LineTo(New Point(r.Right, r.Bottom - br), False, False)
            ctx.ArcTo(New Point(r.Right - br, r.Bottom), New Size(br, br), 0, False, SweepDirection.Clockwise, False, False)
            ctx.LineTo(New Point(r.Left + bl, r.Bottom), False, False)
            ctx.ArcTo(New Point(r.Left, r.Bottom - bl), New Size(bl, bl), 0, False, SweepDirection.Clockwise, False, False)
            ctx.LineTo(New Point(r.Left, r.Top + tl), False, False)
            ctx.ArcTo(New Point(r.Left + tl, r.Top), New Size(tl, tl), 0, False, SweepDirection.Clockwise, False, False)
        End Using
        ' A frozen geometry can no longer change, which lets WPF render it without tracking
        ' changes.
        g.Freeze()
        Return g
    End Function
#End Region

End Class
