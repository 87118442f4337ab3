// Stand-in for Windows CE's Microsoft.WindowsCE.Forms assembly: the soft input panel (the on-screen
// keyboard). A desktop has a real keyboard, so the panel only keeps its Enabled state and reports changes.
using System;

namespace Microsoft.WindowsCE.Forms
{
    public class InputPanel
    {
        private bool enabled;

        public event EventHandler EnabledChanged;

        public bool Enabled
        {
            get { return enabled; }
            set
            {
                if (enabled == value) return;
                enabled = value;
                if (EnabledChanged != null) EnabledChanged(this, EventArgs.Empty);
            }
        }
    }
}
