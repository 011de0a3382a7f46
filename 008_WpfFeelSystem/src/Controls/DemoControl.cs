/*
 * Gives user controls a settable callback for handing another control to their host.
 */
using System;
using System.Windows.Controls;

namespace WpfFeelSystem.Controls
{
    public class DemoControl : UserControl
    {
        protected Action<UserControl> _back;

        public void WithBack(Action<UserControl> callBack)
        {
            _back = callBack;
        }
    }
}
