// Stand-in for the TransitionElement of the Transitionals library, which no package registry here
// serves: a ContentControl that plays its Transition whenever its content changes.
using System;
using System.Windows;
using System.Windows.Controls;

namespace Transitionals.Controls
{
  public class TransitionEventArgs : EventArgs
  {
  }

  public class TransitionElement : ContentControl
  {
    public bool TransitionsEnabled { get; set; } = true;
    public Transition Transition { get; set; }

    public event EventHandler<TransitionEventArgs> TransitionBeginning;
    public event EventHandler<TransitionEventArgs> TransitionEnded;

    /// <summary>
    /// The old content has already left this control (the base call drops it) when TransitionEnded
    /// is raised, so a handler may put it into another panel.
    /// </summary>
    protected override void OnContentChanged(object oldContent, object newContent)
    {
      base.OnContentChanged(oldContent, newContent);
      if (!TransitionsEnabled || Transition == null)
        return;

      if (TransitionBeginning != null)
        TransitionBeginning(this, new TransitionEventArgs());
      Action ended = () =>
      {
        if (TransitionEnded != null)
          TransitionEnded(this, new TransitionEventArgs());
      };
      var element = newContent as UIElement;
      if (element != null)
        Transition.Begin(element, ended);
      else
        ended();
    }
  }
}
