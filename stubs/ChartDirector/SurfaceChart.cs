// Stand-in for the commercial ChartDirector chart library (a renderer no registry serves), with
// only the members the viewer's 3D view calls. It is not that renderer: makeImage draws each data
// point as a dot, projected by the view angles and coloured blue to red on the colour axis's
// linear scale, into an image of the chart's size. Axes, walls, grid, contours and interpolation
// settings are accepted and not drawn. setLicenseCode only records the text.
using System;
using System.Drawing;
using System.Linq;

namespace ChartDirector
{
    public static class Chart
    {
        static string licenseCode;

        public static void setLicenseCode(string code) { licenseCode = code; }
    }

    public class Axis
    {
        public int TickDensity { get; private set; }

        public void setTickDensity(int density) { TickDensity = density; }
    }

    public class ColorAxis : Axis
    {
        internal double? Lower, Upper;

        public void addZone(double startValue, double endValue, int color) { }
        public void setLinearScale(double lowerLimit, double upperLimit) { Lower = lowerLimit; Upper = upperLimit; }
        public void setRounding(bool roundMin, bool roundMax) { }
        public void setColorGradient() { }
    }

    public class SurfaceChart
    {
        readonly int width, height;
        double centerX, centerY, plotWidth, plotDepth, plotHeight;
        double elevation = 30, rotation = 45;
        double[] dataX = new double[0], dataY = new double[0], dataZ = new double[0];

        public Axis xAxis { get; } = new Axis();
        public Axis yAxis { get; } = new Axis();
        public ColorAxis colorAxis { get; } = new ColorAxis();

        public SurfaceChart(int width, int height)
        {
            this.width = width;
            this.height = height;
            setPlotRegion(width / 2.0, height / 2.0, width / 2.0, width / 2.0, height / 3.0);
        }

        public void setPlotRegion(double cx, double cy, double plotWidth, double plotDepth, double plotHeight)
        {
            centerX = cx; centerY = cy;
            this.plotWidth = plotWidth; this.plotDepth = plotDepth; this.plotHeight = plotHeight;
        }

        public void setViewAngle(double elevationAngle, double rotationAngle) { elevation = elevationAngle; rotation = rotationAngle; }

        /// <summary>
        /// Point triples, or a grid: one x a column, one y a row and one z a grid point, x
        /// running fastest.
        /// </summary>
        public void setData(double[] x, double[] y, double[] z)
        {
            if (z.Length == x.Length * y.Length && !(x.Length == z.Length && y.Length == z.Length))
            {
                dataX = z.Select((v, i) => x[i % x.Length]).ToArray();
                dataY = z.Select((v, i) => y[i / x.Length]).ToArray();
            }
            else
            {
                dataX = x; dataY = y;
            }
            dataZ = z;
        }

        public void setInterpolation(int xSamples, int ySamples) { }
        public void setSurfaceAxisGrid(int color) { }
        public void setContourColor(int color) { }
        public ColorAxis setColorAxis(int x, int y, int alignment, int length, int orientation) => colorAxis;
        public void setWallVisibility(bool xy, bool yz, bool zx) { }

        public Image makeImage()
        {
            var bmp = new Bitmap(Math.Max(1, width), Math.Max(1, height));
            using (var g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
                int n = Math.Min(dataZ.Length, Math.Min(dataX.Length, dataY.Length));
                if (n == 0) return bmp;
                double lo = colorAxis.Lower ?? dataZ.Min(), hi = colorAxis.Upper ?? dataZ.Max();
                double x0 = dataX.Min(), x1 = dataX.Max(), y0 = dataY.Min(), y1 = dataY.Max();
                double cosR = Math.Cos(rotation * Math.PI / 180), sinR = Math.Sin(rotation * Math.PI / 180);
                double cosE = Math.Cos(elevation * Math.PI / 180), sinE = Math.Sin(elevation * Math.PI / 180);
                float dot = (float)Math.Max(2, Math.Min(plotWidth / Math.Sqrt(n), plotDepth / Math.Sqrt(n)));
                var points = Enumerable.Range(0, n).Select(i =>
                {
                    double u = (x1 == x0 ? 0 : (dataX[i] - x0) / (x1 - x0) - 0.5) * plotWidth;
                    double v = (y1 == y0 ? 0 : (dataY[i] - y0) / (y1 - y0) - 0.5) * plotDepth;
                    double t = hi == lo ? 0 : Math.Max(0, Math.Min(1, (dataZ[i] - lo) / (hi - lo)));
                    double depth = u * sinR + v * cosR;
                    return new
                    {
                        Depth = depth,
                        X = centerX + u * cosR - v * sinR,
                        Y = centerY - t * plotHeight * cosE + depth * sinE,
                        Color = ColorOf(t),
                    };
                }).OrderBy(p => p.Depth);
                foreach (var p in points)
                    using (var brush = new SolidBrush(p.Color))
                        g.FillRectangle(brush, (float)p.X - dot / 2, (float)p.Y - dot / 2, dot, dot);
            }
            return bmp;
        }

        /// <summary>Blue at the bottom of the scale, through cyan, green and yellow, to red at the top.</summary>
        static Color ColorOf(double t)
        {
            double h = (1 - t) * 4;
            int k = (int)Math.Min(3, Math.Floor(h));
            int f = (int)((h - k) * 255);
            switch (k)
            {
                case 0: return Color.FromArgb(255, f, 0);
                case 1: return Color.FromArgb(255 - f, 255, 0);
                case 2: return Color.FromArgb(0, 255, f);
                default: return Color.FromArgb(0, 255 - f, 255);
            }
        }
    }
}
