/*
 * Draws a vertical colour legend and maps values to colours for the charts through IChartScale.
 * Maximum sits at the top with the first ColorArray entry, and Minimum sits at the bottom with the
 * last. A control at least ColorCount pixels tall gets ColorCount solid stripes, and a shorter one
 * gets a smooth gradient. GetColor snaps each value to the same steps as the stripes before
 * blending colours, so chart pixels match the legend.
 */
namespace Chart
{
    using System;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Windows.Forms;

    public class ColorBar : Control, IChartScale
    {
        public double Minimum { get; set; } = -80;
        public double Maximum { get; set; } = -20;
        public byte Alpha { get; set; } = 255;
        public Color[] ColorArray
        {
            get
            {
                return _colorArray;
            }
            set
            {
                _colorArray = value;
                Invalidate();
            }
        }

        public ushort ColorCount
        {
            get
            {
                return _colorCount;
            }
            set
            {
                // Accepts 2 to 256 inclusive; anything else throws before the field changes.
                if (value < 2 || 256 < value)
                    throw new ArgumentOutOfRangeException();
                _colorCount = value;
                Invalidate();
            }
        }

        public double Span
        {
            get { return Maximum - Minimum; }
        }

        ushort _colorCount = 7;
        Color[] _colorArray = new Color[] { Color.FromArgb(255, 0, 0), Color.FromArgb(255, 255, 0), Color.FromArgb(0, 255, 255), Color.FromArgb(0, 0, 255) };

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            Invalidate();
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            // Needs at least two colours, which also keeps the gradient positions below from
            // dividing by zero.
            if (Width != 0 && Height != 0 && ColorArray != null && ColorArray.Length >= 2 && ColorCount >= 2)
            {
                if (Height < ColorCount)
                {
                    PaintLiner(e.Graphics);
                }
                else
                {
                    PaintBlock(e.Graphics);
                }

                if (this.DesignMode)
                {
                    ControlPaint.DrawBorder(e.Graphics, this.ClientRectangle, SystemColors.ActiveBorder, ButtonBorderStyle.Dashed);
                }
            }
            base.OnPaint(e);
        }

        protected virtual void PaintLiner(Graphics g)
        {
            using (LinearGradientBrush brush = new LinearGradientBrush(ClientRectangle, new Color(), new Color(), LinearGradientMode.Vertical))
            {
                ColorBlend blend = new ColorBlend();
                blend.Colors = ColorArray;
                blend.Positions = new float[ColorArray.Length];
                // Positions run evenly from 0 at the top to 1 at the bottom; four colours give 0,
                // 1/3, 2/3 and 1.
                for (int i = 0; i < blend.Positions.Length; i++)
                {
                    blend.Positions[i] = i / ((float)blend.Positions.Length - 1);
                }
                brush.InterpolationColors = blend;
                g.FillRectangle(brush, this.ClientRectangle);
            }
        }
        protected virtual void PaintBlock(Graphics g)
        {
            float h = (float)Height / ColorCount;
            for (int i = 0; i < ColorCount; i++)
            {
                // With -20..-80 and 7 stripes, stripe i shows -20, -30 … -80 from the top. Alpha
                // is forced to 255 so the legend stays opaque.
                var v = Maximum - ((Maximum - Minimum) * i / (ColorCount - 1));
                using (var brush = new SolidBrush(Color.FromArgb(255, GetColorInner(v))))
                {
                    g.FillRectangle(brush, 0, h * i, Width, h);
                }
            }
        }

        public Color GetColor(double value)
        {
            // Snaps the value to the legend block it lies in, so the picture matches the blocks in
            // the legend. With -20..-80 and 7 colours, -35 gives i = 1 and colour of -30. Out-of-range
            // values are clamped later in GetColorInner.
            var i = (int)((Maximum - value) / Span * ColorCount);
            var v = Maximum - ((Maximum - Minimum) * i / (ColorCount - 1));
            return GetColorInner(v);
        }

        Color GetColorInner(double value)
        {
            // rate is 0 at Maximum and 1 at Minimum and is clamped, so out-of-range values take
            // the end colours; a zero span takes the first colour.
            var rate = Span == 0 ? 0 : 1 - (value - Minimum) / Span;
            rate = Math.Max(0, rate);
            rate = Math.Min(1, rate);
            double indexBase = (ColorArray.Length - 1) * rate;
            int lower = (int)Math.Floor(indexBase);
            int upper = (int)Math.Ceiling(indexBase);
            // Blends linearly between neighbouring entries: with the default four colours, rate
            // 0.5 gives index 1.5 and weight 0.5 between yellow and cyan, which is (127, 255, 127)
            // after truncation.
            var weight = (lower == upper) ? 0 : indexBase % 1;
            var c1 = ColorArray[lower];
            var c2 = ColorArray[upper];
            return Color.FromArgb(Alpha, (int)(c1.R + ((c2.R - c1.R) * weight)), (int)(c1.G + ((c2.G - c1.G) * weight)), (int)(c1.B + ((c2.B - c1.B) * weight)));
        }
    }
}
