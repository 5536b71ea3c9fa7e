using System;
using System.Drawing;

namespace LogScaleLib
{
    /// <summary>Logarithmic frequency axis: grid lines at 1 to 9 times each decade.</summary>
    public static class LogScale
    {
        /// <summary>
        /// Draws a vertical line at every decade step between start and stop, placed at
        /// log(f / start) / log(stop / start) of the width. Needs 0 &lt; start &lt; stop.
        /// </summary>
        public static void DrawAxisX(Graphics g, Pen pen, Size s, long start, long stop)
        {
            if (start <= 0 || stop <= start) return;
            float w = s.Width - 1F;
            double span = Math.Log10((double)stop / start);
            for (double decade = Math.Pow(10, Math.Floor(Math.Log10(start))); decade <= stop; decade *= 10)
            {
                for (int k = 1; k <= 9; k++)
                {
                    double f = decade * k;
                    if (f < start || stop < f) continue;
                    float x = (float)(Math.Log10(f / start) / span * w);
                    g.DrawLine(pen, x, 0, x, s.Height - 1);
                }
            }
        }
    }
}
