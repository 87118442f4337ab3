// Stand-in for the HTC navigation sensor, the phone's touch scroll wheel around the D-Pad.
// It is driven by the mouse wheel over the control it is made for: each notch is an eighth of a
// turn, wheel down turning one way (negative) and wheel up the other (positive).
using System;
using System.Windows.Forms;

namespace Sensors
{
    /// <summary>A turn of the wheel: its speed in turns per second and the part of a turn moved.</summary>
    public delegate void NavSensorMoveHandler(double rotationsPerSecond, double radialDelta);

    public class HTCNavSensor
    {
        public const double TurnPerNotch = 1.0 / 8;

        public event NavSensorMoveHandler Rotated;

        private int lastTick = Environment.TickCount;

        private readonly Control control;

        public HTCNavSensor(Control control)
        {
            this.control = control;
            control.MouseWheel += OnMouseWheel;
        }

        /// <summary>Lets go of the control's wheel.</summary>
        public void Dispose()
        {
            control.MouseWheel -= OnMouseWheel;
        }

        private void OnMouseWheel(object sender, MouseEventArgs e)
        {
            double delta = e.Delta / (double)SystemInformation.MouseWheelScrollDelta * TurnPerNotch;
            int now = Environment.TickCount;
            double seconds = Math.Max(now - lastTick, 20) / 1000.0;
            lastTick = now;
            if (Rotated != null) Rotated(delta / seconds, delta);
        }
    }
}
