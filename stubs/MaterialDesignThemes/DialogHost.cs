// Stand-in for the MaterialDesignThemes.Wpf DialogHost (the package is not served here): Show puts the
// content in a modal window over the active window; a click on it closes it, as a click away closes a
// dialog there, and the closing handler is then called. Only the members the code calls.
using System;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;

namespace MaterialDesignThemes.Wpf
{
    public delegate void DialogClosingEventHandler(object sender, DialogClosingEventArgs eventArgs);

    public class DialogClosingEventArgs : RoutedEventArgs
    {
        public DialogClosingEventArgs(object parameter)
        {
            Parameter = parameter;
        }

        public object Parameter { get; }
    }

    public static class DialogHost
    {
        /// <summary>The identifier names the host of a window with several; this stand-in has one host.</summary>
        public static Task<object> Show(object content, object dialogIdentifier, DialogClosingEventHandler closingEventHandler)
        {
            Window owner = Application.Current?.Windows.OfType<Window>().FirstOrDefault(w => w.IsActive);
            var dialog = new Window
            {
                Content = content,
                SizeToContent = SizeToContent.WidthAndHeight,
                WindowStyle = WindowStyle.None,
                ResizeMode = ResizeMode.NoResize,
                WindowStartupLocation = owner == null ? WindowStartupLocation.CenterScreen : WindowStartupLocation.CenterOwner,
                Owner = owner
            };
            dialog.MouseDown += (sender, e) => dialog.Close();
            dialog.Closing += (sender, e) => closingEventHandler?.Invoke(dialog, new DialogClosingEventArgs(null));
            dialog.ShowDialog();
            return Task.FromResult<object>(null);
        }
    }
}
