// Stand-in for the message box of the Extended WPF Toolkit, which no package registry here serves.
// It shows a real modal message box through System.Windows.MessageBox.
using System.Windows;
using System.Windows.Markup;

[assembly: XmlnsDefinition("http://schemas.xceed.com/wpf/xaml/toolkit", "Xceed.Wpf.Toolkit")]

namespace Xceed.Wpf.Toolkit
{
  public static class MessageBox
  {
    public static MessageBoxResult Show(string messageText, string caption,
                                        MessageBoxButton button = MessageBoxButton.OK,
                                        MessageBoxImage icon = MessageBoxImage.None)
    {
      return System.Windows.MessageBox.Show(messageText, caption, button, icon);
    }
  }
}
