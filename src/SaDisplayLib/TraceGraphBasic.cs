using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using LogScaleLib;
using NorviDex;

namespace SaDisplayLib
{
    /// <summary>
    /// Plain trace display: the settings header, a 10 by 10 grid with the level axis on the left
    /// (Ref at the top, Div per division) and the frequency axis below, then the traces inside the
    /// graph area. The full span of Param is shown; TraceGraph narrows it to a window.
    /// </summary>
    public class TraceGraphBasic : Control
    {
        protected ICommonSaParam _Param;
        protected int _Ref;
        protected int _Div = 10;
        protected long startHz;
        protected long stopHz;
        protected readonly List<TraceParam> traceParamList = new List<TraceParam>();

        public TraceGraphBasic()
        {
            DoubleBuffered = true;
            SetStyle(ControlStyles.ResizeRedraw, true);
        }

        public virtual ICommonSaParam Param
        {
            get => _Param;
            set { _Param = value; Invalidate(); }
        }

        /// <summary>Top of the level axis in dBm.</summary>
        public int Ref
        {
            get => _Ref;
            set { _Ref = value; Invalidate(); }
        }

        /// <summary>dB per division; the axis has ten.</summary>
        public int Div
        {
            get => _Div;
            set { _Div = value; Invalidate(); }
        }

        public LevelUnitType LevelUnit { get; set; } = LevelUnitType.dBm;

        /// <summary>Draws the logarithmic frequency grid over the traces.</summary>
        public bool IsFreqLog { get; set; }

        /// <summary>
        /// The graph area: below the two header rows, right of the level labels and above the
        /// frequency labels.
        /// </summary>
        public Rectangle GraphRectangle
        {
            get
            {
                int lh = Font.Height;
                int left = TextRenderer.MeasureText("-000 dBuV ", Font).Width;
                int top = lh * 2 + 4;
                return new Rectangle(left, top, Math.Max(2, Width - left - lh), Math.Max(2, Height - top - lh * 2));
            }
        }

        public void Clear()
        {
            traceParamList.Clear();
            Invalidate();
        }

        public void Add(TraceParam trace)
        {
            traceParamList.Add(trace);
            Invalidate();
        }

        /// <summary>The level in dBm at a control y, Ref at the top edge and Ref - 10 * Div at the bottom.</summary>
        public int GetLevel(int y)
        {
            var rect = GraphRectangle;
            return Ref - (int)Math.Round((decimal)(y - rect.Y) * Div * 10 / (rect.Height - 1));
        }

        /// <summary>The frequency (in zero span the time) at a control x over the full span.</summary>
        protected virtual long GetFreq(decimal x)
        {
            if (Param == null) return 0;
            var rect = GraphRectangle;
            var place = (x - rect.X) / (rect.Width - 1);
            if (Param.StartHz == Param.StopHz) return (long)(Param.SWT * place);
            return (long)(Param.StartHz + (Param.StopHz - Param.StartHz) * place);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            var rect = GraphRectangle;
            using (var brush = new SolidBrush(ForeColor))
            using (var grid = new Pen(Color.FromArgb(96, ForeColor)) { DashStyle = System.Drawing.Drawing2D.DashStyle.Dot })
            {
                GraphicsCommon.Draw(g, Font, brush, PointF.Empty, Param, Ref, LevelUnit);
                for (int i = 0; i <= 10; i++)
                {
                    float y = rect.Y + (rect.Height - 1) * i / 10F;
                    float x = rect.X + (rect.Width - 1) * i / 10F;
                    g.DrawLine(grid, rect.X, y, rect.Right - 1, y);
                    g.DrawLine(grid, x, rect.Y, x, rect.Bottom - 1);
                    var text = Util.Level.GetText(Ref - Div * i, LevelUnit);
                    var size = g.MeasureString(text, Font);
                    g.DrawString(text, Font, brush, rect.X - size.Width, y - size.Height / 2);
                }
                g.DrawRectangle(new Pen(ForeColor), rect.X, rect.Y, rect.Width - 1, rect.Height - 1);
                DrawFreqAxis(g, brush, Font.Height);
            }
            var state = g.Save();
            g.SetClip(rect);
            g.TranslateTransform(rect.X, rect.Y);
            DrawTrace(g, rect.Size);
            g.Restore(state);
        }

        protected virtual void DrawTrace(Graphics g, Size s)
        {
        }

        /// <summary>Labels the full span of Param.</summary>
        protected virtual void DrawFreqAxis(Graphics g, Brush brush, float lh)
        {
            if (Param != null)
                DrawFreqAxis(g, brush, lh, Param.StartHz, Param.StopHz, Param.SweepPoints, Param.StartHz == Param.StopHz);
        }

        /// <summary>Start at the left edge, stop at the right and the point count between them.</summary>
        protected void DrawFreqAxis(Graphics g, Brush brush, float lh, long start, long stop, int points, bool zeroSpan)
        {
            var rect = GraphRectangle;
            Func<long, string> getText;
            if (zeroSpan) getText = time => Util.Time.GetText((int)time);
            else getText = freq => Util.Freq.GetText(freq);
            float y = rect.Bottom + 2;
            string stopText = getText(stop), pointsText = Util.Pts.GetText(points);
            g.DrawString(getText(start), Font, brush, rect.X, y);
            g.DrawString(stopText, Font, brush, rect.Right - g.MeasureString(stopText, Font).Width, y);
            g.DrawString(pointsText, Font, brush, rect.X + (rect.Width - g.MeasureString(pointsText, Font).Width) / 2, y);
        }

        protected void DrawAxisXLog(Graphics g, Size s, long start, long stop)
        {
            using (var pen = new Pen(Color.FromArgb(96, ForeColor)))
                LogScale.DrawAxisX(g, pen, s, start, stop);
        }

        /// <summary>Marks a trace's peak with a triangle and its level in the trace's colour.</summary>
        protected void DrawMarker(Graphics g, Size s, PointF point, double level, int i)
        {
            if (level == double.MinValue) return;
            using (var brush = new SolidBrush(TraceColor.Get(i)))
            {
                g.FillPolygon(brush, new[] { point, new PointF(point.X - 5, point.Y - 9), new PointF(point.X + 5, point.Y - 9) });
                var text = Util.Level.GetText(level, LevelUnit);
                var size = g.MeasureString(text, Font);
                float x = Math.Min(point.X + 6, s.Width - size.Width);
                g.DrawString(text, Font, brush, Math.Max(0, x), Math.Max(0, point.Y - 9 - size.Height));
            }
        }

        protected virtual void OnGestureBegin(GestureEventArgs e)
        {
        }

        protected virtual void OnGestureZoom(GestureEventArgs e)
        {
        }

        protected virtual void OnGestureEnd(GestureEventArgs e)
        {
        }

        #region touch gestures (Windows WM_GESTURE)
        const int WM_GESTURE = 0x0119, GID_BEGIN = 1, GID_END = 2, GID_ZOOM = 3;

        [StructLayout(LayoutKind.Sequential)]
        struct GESTUREINFO
        {
            public int cbSize, dwFlags, dwID;
            public IntPtr hwndTarget;
            public short x, y;
            public int dwInstanceID, dwSequenceID;
            public ulong ullArguments;
            public int cbExtraArgs;
        }

        [DllImport("user32.dll")]
        static extern bool GetGestureInfo(IntPtr hGestureInfo, ref GESTUREINFO pGestureInfo);

        protected override void WndProc(ref Message m)
        {
            if (m.Msg == WM_GESTURE)
            {
                var info = new GESTUREINFO { cbSize = Marshal.SizeOf(typeof(GESTUREINFO)) };
                if (GetGestureInfo(m.LParam, ref info))
                {
                    var e = new GestureEventArgs(PointToClient(new Point(info.x, info.y)), info.ullArguments);
                    switch (info.dwID)
                    {
                        case GID_BEGIN: OnGestureBegin(e); break;
                        case GID_ZOOM: OnGestureZoom(e); break;
                        case GID_END: OnGestureEnd(e); break;
                    }
                }
            }
            base.WndProc(ref m);
        }
        #endregion
    }

    /// <summary>One trace to draw: its name, a comment and the levels in dBm.</summary>
    public class TraceParam
    {
        public string Name { get; }
        public string Comment { get; }
        public double[] Trace { get; }

        public TraceParam(string name, string comment, double[] trace)
        {
            Name = name;
            Comment = comment;
            Trace = trace;
        }
    }

    /// <summary>The colour of the i-th trace; the palette repeats.</summary>
    public static class TraceColor
    {
        static readonly Color[] colors = { Color.Yellow, Color.Cyan, Color.Magenta, Color.Lime, Color.Orange, Color.DodgerBlue };

        public static Color Get(int i) => colors[i % colors.Length];
    }
}
