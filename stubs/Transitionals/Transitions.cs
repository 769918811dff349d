// Stand-in for the Transitionals library, which no package registry here serves: the transition
// types that the kiosk's XAML names.
using System;
using System.Windows;
using System.Windows.Media.Animation;

namespace Transitionals
{
  /// <summary>
  /// Animates content that has just been shown, then calls back.
  /// </summary>
  public abstract class Transition : DependencyObject
  {
    public Duration Duration { get; set; } = new Duration(TimeSpan.FromSeconds(0.5));

    protected internal abstract void Begin(UIElement newContent, Action completed);
  }
}

namespace Transitionals.Transitions
{
  public class FadeTransition : Transition
  {
    protected internal override void Begin(UIElement newContent, Action completed)
    {
      var fadeIn = new DoubleAnimation(0, 1, Duration) { FillBehavior = FillBehavior.Stop };
      fadeIn.Completed += (sender, e) => completed();
      newContent.BeginAnimation(UIElement.OpacityProperty, fadeIn);
    }
  }
}
