/*
 * Returns the sensor from the first of two factory calls that does not throw, trying them in
 * order, or null.
 */
using System;

namespace Sensors
{
    public static class GSensorFactory
    {
        public static IGSensor CreateGSensor()
        {
            try
            {
                return SamsungGSensor.Create();
            }
            catch (Exception) { }

            try
            {
                return HTCGSensor.Create();
            }
            catch (Exception) { }

            return null;
        }
    }

}
