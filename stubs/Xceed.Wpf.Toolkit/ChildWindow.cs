// Stand-in for the ChildWindow of the Extended WPF Toolkit, which no package registry here serves:
// a dialog shown inside its window. While a modal one is open, a translucent layer covers the rest
// of the panel that holds it and takes its input.
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Threading;

namespace Xceed.Wpf.Toolkit
{
  public enum WindowStartupLocation
  {
    Manual,
    Center,
  }

  public enum WindowState
  {
    Closed,
    Open,
  }

  public class ChildWindow : ContentControl
  {
    private static readonly ControlTemplate m_template = CreateTemplate();
    private readonly Border m_modalLayer = new Border { Background = new SolidColorBrush(Color.FromArgb(0x80, 0, 0, 0)) };
    private WindowState m_windowState = WindowState.Closed;
    private WindowStartupLocation m_startupLocation = WindowStartupLocation.Manual;
    private bool? m_dialogResult;

    public event CancelEventHandler Closing;
    public event EventHandler Closed;

    public ChildWindow()
    {
      Template = m_template;
      Background = Brushes.White;
      BorderBrush = Brushes.Gray;
      Visibility = Visibility.Collapsed;
    }

    public bool IsModal { get; set; }
    public WindowStyle WindowStyle { get; set; }
    public FrameworkElement FocusedElement { get; set; }
    public bool IsOpen { get { return m_windowState == WindowState.Open; } }

    public WindowStartupLocation WindowStartupLocation
    {
      get { return m_startupLocation; }
      set
      {
        m_startupLocation = value;
        if (value == WindowStartupLocation.Center)
        {
          HorizontalAlignment = HorizontalAlignment.Center;
          VerticalAlignment = VerticalAlignment.Center;
        }
      }
    }

    /// <summary>
    /// Open shows the dialog and Closed hides it, without raising Closing or Closed.
    /// </summary>
    public WindowState WindowState
    {
      get { return m_windowState; }
      set
      {
        m_windowState = value;
        Visibility = value == WindowState.Open ? Visibility.Visible : Visibility.Collapsed;
        ShowModalLayer(value == WindowState.Open && IsModal);
      }
    }

    /// <summary>
    /// Setting a value closes the dialog; the value stays readable in Closed.
    /// </summary>
    public bool? DialogResult
    {
      get { return m_dialogResult; }
      set
      {
        m_dialogResult = value;
        if (value.HasValue && IsOpen)
          Close();
      }
    }

    public void Show()
    {
      m_dialogResult = null;
      WindowState = WindowState.Open;
      var focused = FocusedElement;
      if (focused != null)
        Dispatcher.BeginInvoke(DispatcherPriority.Input, new Action(() => { focused.Focus(); Keyboard.Focus(focused); }));
    }

    /// <summary>
    /// Raises Closing and, unless a handler cancels, hides the dialog and raises Closed.
    /// </summary>
    public void Close()
    {
      var args = new CancelEventArgs();
      if (Closing != null)
        Closing(this, args);
      if (args.Cancel)
      {
        m_dialogResult = null;
        return;
      }
      WindowState = WindowState.Closed;
      if (Closed != null)
        Closed(this, EventArgs.Empty);
    }

    private void ShowModalLayer(bool show)
    {
      var panel = Parent as Panel;
      if (panel == null)
        return;
      if (show && m_modalLayer.Parent == null)
      {
        Panel.SetZIndex(m_modalLayer, Panel.GetZIndex(this) - 1);
        Grid.SetRowSpan(m_modalLayer, int.MaxValue);
        Grid.SetColumnSpan(m_modalLayer, int.MaxValue);
        panel.Children.Add(m_modalLayer);
      }
      else if (!show && m_modalLayer.Parent == panel)
      {
        panel.Children.Remove(m_modalLayer);
      }
    }

    private static ControlTemplate CreateTemplate()
    {
      var border = new FrameworkElementFactory(typeof(Border));
      border.SetValue(Border.BackgroundProperty, new TemplateBindingExtension(BackgroundProperty));
      border.SetValue(Border.BorderBrushProperty, new TemplateBindingExtension(BorderBrushProperty));
      border.SetValue(Border.BorderThicknessProperty, new TemplateBindingExtension(BorderThicknessProperty));
      border.SetValue(Border.PaddingProperty, new TemplateBindingExtension(PaddingProperty));
      border.AppendChild(new FrameworkElementFactory(typeof(ContentPresenter)));
      return new ControlTemplate(typeof(ChildWindow)) { VisualTree = border };
    }
  }
}
