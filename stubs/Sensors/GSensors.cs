// Stand-in for the phone's G-sensor library and its drivers (Samsung and HTC tilt sensors).
// There is no tilt device here: the HTC stand-in reads the tilt from the mouse pointer's offset
// from the centre of the screen, about +-9.8 m/s^2 at the edges. The Samsung driver is absent,
// so SamsungGSensor.Create throws, as it does on a phone without it.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Sensors
{
    /// <summary>An acceleration in m/s^2 along the screen's X (right), Y (down) and Z axes.</summary>
    public struct GVector
    {
        public double X;
        public double Y;
        public double Z;

        public GVector(double x, double y, double z)
        {
            X = x;
            Y = y;
            Z = z;
        }

        public GVector Scale(double factor)
        {
            return new GVector(X * factor, Y * factor, Z * factor);
        }

        public override string ToString()
        {
            return string.Format("X={0} Y={1} Z={2}", X, Y, Z);
        }
    }

    public interface IGSensor : IDisposable
    {
        GVector GetGVector();
    }

    public class SamsungGSensor : IGSensor
    {
        private SamsungGSensor() { }

        public static SamsungGSensor Create()
        {
            throw new InvalidOperationException("The Samsung G-sensor driver is not installed.");
        }

        public GVector GetGVector()
        {
            throw new InvalidOperationException("The Samsung G-sensor driver is not installed.");
        }

        public void Dispose() { }
    }

    public class HTCGSensor : IGSensor
    {
        public const double Gravity = 9.8;

        private HTCGSensor() { }

        public static HTCGSensor Create()
        {
            return new HTCGSensor();
        }

        /// <summary>The pointer at the centre is a phone lying flat; at an edge it is tilted by about 1 g.</summary>
        public GVector GetGVector()
        {
            Rectangle screen = Screen.PrimaryScreen.Bounds;
            Point p = Cursor.Position;
            double x = Clamp((p.X - (screen.Left + screen.Width / 2.0)) / (screen.Width / 2.0)) * Gravity;
            double y = Clamp((p.Y - (screen.Top + screen.Height / 2.0)) / (screen.Height / 2.0)) * Gravity;
            double z = -Math.Sqrt(Math.Max(0, Gravity * Gravity - x * x - y * y));
            return new GVector(x, y, z);
        }

        private static double Clamp(double v)
        {
            return Math.Max(-1.0, Math.Min(1.0, v));
        }

        public void Dispose() { }
    }
}
