// Stand-in for the ZoomControl of the WPFExtensions library, which no package registry here serves:
// shows its content scaled and moved, fits it to the view, and pans it when it is dragged with the
// mouse or a finger.
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace WPFExtensions.Controls
{
  public enum ZoomControlModes
  {
    Fill,
    Original,
    Custom,
  }

  public class ZoomControl : ContentControl
  {
    private static readonly ControlTemplate m_template = CreateTemplate();
    private readonly ScaleTransform m_scale = new ScaleTransform();
    private readonly TranslateTransform m_translate = new TranslateTransform();
    private ContentPresenter m_presenter;
    private ZoomControlModes m_mode = ZoomControlModes.Fill;
    private Point? m_dragStart;

    public ZoomControl()
    {
      Template = m_template;
      ClipToBounds = true;
      Background = Brushes.Transparent;
      SizeChanged += (sender, e) => Refit();
    }

    /// <summary>
    /// Fill keeps the whole content fitted to the view, Original shows it at scale 1, and Custom
    /// keeps the scale that was set.
    /// </summary>
    public ZoomControlModes Mode
    {
      get { return m_mode; }
      set
      {
        m_mode = value;
        Refit();
      }
    }

    /// <summary>
    /// The scale of the content. Setting it keeps the middle of the view in place and gives Custom.
    /// </summary>
    public double Zoom
    {
      get { return m_scale.ScaleX; }
      set
      {
        var middle = new Point(ActualWidth / 2, ActualHeight / 2);
        var contentPoint = new Point((middle.X - m_translate.X) / Zoom, (middle.Y - m_translate.Y) / Zoom);
        SetScale(value);
        m_translate.X = middle.X - contentPoint.X * value;
        m_translate.Y = middle.Y - contentPoint.Y * value;
        m_mode = ZoomControlModes.Custom;
      }
    }

    public void ZoomToFill()
    {
      Mode = ZoomControlModes.Fill;
    }

    public void ZoomToOriginal()
    {
      Mode = ZoomControlModes.Original;
    }

    /// <summary>
    /// Fits the given area of the content (in its own coordinates) to the view, centred. Gives Custom.
    /// </summary>
    public void ZoomTo(Rect area)
    {
      if (area.IsEmpty || area.Width <= 0 || area.Height <= 0 || ActualWidth <= 0 || ActualHeight <= 0)
        return;
      var scale = Math.Min(ActualWidth / area.Width, ActualHeight / area.Height);
      SetScale(scale);
      m_translate.X = (ActualWidth - area.Width * scale) / 2 - area.X * scale;
      m_translate.Y = (ActualHeight - area.Height * scale) / 2 - area.Y * scale;
      m_mode = ZoomControlModes.Custom;
    }

    public override void OnApplyTemplate()
    {
      base.OnApplyTemplate();
      m_presenter = (ContentPresenter)GetTemplateChild("PART_Presenter");
      m_presenter.RenderTransform = new TransformGroup { Children = { m_scale, m_translate } };
      m_presenter.SizeChanged += (sender, e) => Refit();
    }

    private void Refit()
    {
      if (m_presenter == null)
        return;
      var size = m_presenter.DesiredSize;
      if (m_mode == ZoomControlModes.Fill && size.Width > 0 && size.Height > 0)
      {
        ZoomTo(new Rect(size));
        m_mode = ZoomControlModes.Fill;
      }
      else if (m_mode == ZoomControlModes.Original)
      {
        SetScale(1);
        m_translate.X = (ActualWidth - size.Width) / 2;
        m_translate.Y = (ActualHeight - size.Height) / 2;
      }
    }

    private void SetScale(double scale)
    {
      m_scale.ScaleX = scale;
      m_scale.ScaleY = scale;
    }

    protected override void OnPreviewMouseLeftButtonDown(MouseButtonEventArgs e)
    {
      base.OnPreviewMouseLeftButtonDown(e);
      m_dragStart = e.GetPosition(this);
    }

    /// <summary>
    /// Touch is promoted to mouse input, so a finger pans as the mouse does.
    /// </summary>
    protected override void OnPreviewMouseMove(MouseEventArgs e)
    {
      base.OnPreviewMouseMove(e);
      if (m_dragStart == null || e.LeftButton != MouseButtonState.Pressed)
        return;
      var position = e.GetPosition(this);
      var moved = position - m_dragStart.Value;
      if (!IsMouseCaptured && Math.Abs(moved.X) + Math.Abs(moved.Y) < 4)
        return;
      CaptureMouse();
      m_translate.X += moved.X;
      m_translate.Y += moved.Y;
      m_dragStart = position;
      m_mode = ZoomControlModes.Custom;
    }

    protected override void OnPreviewMouseLeftButtonUp(MouseButtonEventArgs e)
    {
      base.OnPreviewMouseLeftButtonUp(e);
      m_dragStart = null;
      if (IsMouseCaptured)
        ReleaseMouseCapture();
    }

    /// <summary>
    /// The content sits on a canvas, so it keeps its own size whatever the size of the view.
    /// </summary>
    private static ControlTemplate CreateTemplate()
    {
      var canvas = new FrameworkElementFactory(typeof(Canvas));
      canvas.SetValue(Panel.BackgroundProperty, new TemplateBindingExtension(BackgroundProperty));
      var presenter = new FrameworkElementFactory(typeof(ContentPresenter), "PART_Presenter");
      canvas.AppendChild(presenter);
      return new ControlTemplate(typeof(ZoomControl)) { VisualTree = canvas };
    }
  }
}
