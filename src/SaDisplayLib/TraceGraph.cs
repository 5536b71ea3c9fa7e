/*
 * A spectrum-trace display control that adds a movable, zoomable window of sweep points on top of
 * TraceGraphBasic. The window is kept both as indices (startIndex, stopIndex) and as matching
 * start and stop values, which are frequencies, or times when Param has equal start and stop. The
 * two SetFreqAxis overloads keep indices and values in step. Mouse input arrives through a
 * transparent child control: a quick drag pans, a drag held past the timeout draws a rectangle
 * that zooms on release, a double click restores the full span, and touch pinches step the window
 * one point per event. With Zone checked in the context menu the whole trace is drawn and the
 * window becomes a shaded zone that drags as a unit; otherwise only the window is drawn, and each
 * finished user change raises Changed.
 */
using LogScaleLib;
using NorviDex;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace SaDisplayLib
{
    public class TraceGraph : TraceGraphBasic
    {
        #region MouseDrag

        /// <summary>
        /// Seconds after a press during which motion pans; after that, a drag draws a zoom
        /// rectangle instead. TaskMethod waits the same time.
        /// </summary>
        private const double timeout = 0.3;
        /// <summary>
        /// Latched once a pan starts, so the drag keeps panning after the timeout; cleared on
        /// release.
        /// </summary>
        private bool movingMode;
        /// <summary>
        /// True when the current Param has equal start and stop, so the X axis and the window
        /// values are times from 0 to SWT.
        /// </summary>
        private bool zeroSpan;
        /// <summary>
        /// Anchor of the drag in client pixels; Point.Empty means no drag. Moving advances it as
        /// the window moves, so each step is measured from the last applied position.
        /// </summary>
        private Point dragStartPoint;
        private DateTime dragStartTime;
        /// <summary>
        /// Selection drawn by DrawRectangle; Empty when there is none.
        /// </summary>
        private Rectangle dragRectangle;

        /// <summary>
        /// Transparent overlay that receives all mouse input for the graph and forwards it to
        /// OnMouseDown, OnMouseMove and OnMouseUp.
        /// </summary>
        private readonly Control dragControl = new PictureBox();

        /// <summary>
        /// Background wait started on a press; see TaskMethod.
        /// </summary>
        private Task task;

        #endregion
        #region PanWithTouchpad

        /// <summary>
        /// Zone edges relative to the sweep point under the cursor at the press, used by Moving in
        /// zone mode.
        /// </summary>
        private ZoneMoveInfo zoneMoveInfo;

        /// <summary>
        /// Pinch distance of the previous zoom event; 0 means none yet in this gesture.
        /// </summary>
        private ulong oldDistance;

        #endregion
        /// <summary>
        /// First and last sweep point of the visible window or zone, both inclusive.
        /// </summary>
        private int startIndex;
        private int stopIndex;

        public event SaDisplayEventHandler Changed;

        public override ICommonSaParam Param
        {
            get => base.Param;
            // Assigning a Param resets the reference level and the window to its full span. A null
            // value is stored but leaves the window, Ref and the menu as they were.
            set
            {
                _Param = value;
                if (value != null)
                {
                    _Ref = value.Ref;
                    zeroSpan = (value.StartHz == value.StopHz);
                    if (zeroSpan) SetFreqAxis(0L, (long)value.SWT);
                    else SetFreqAxis(value.StartHz, value.StopHz);
                    // Start and Stop menu entries are hidden in zero span, where the axis shows
                    // time.
                    BuiltContextMenu.Start.Visible = BuiltContextMenu.Stop.Visible = !zeroSpan;

                    Refresh();
                }
            }
        }

        /// <summary>
        /// The setter is ignored, so the menu built in the constructor cannot be replaced.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public override ContextMenuStrip ContextMenuStrip { get => base.ContextMenuStrip; set { } }

        public TraceGraph()
        {
            // The overlay is sized to the control and anchored to all sides, so it keeps covering
            // the control on resize.
            dragControl.Parent = this;
            dragControl.SetBounds(0, 0, Width, Height);
            dragControl.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            dragControl.BackColor = Color.Transparent;
            dragControl.MouseDown += DragControl_MouseDown;
            dragControl.MouseMove += DragControl_MouseMove;
            dragControl.MouseUp += DragControl_MouseUp;
            dragControl.DoubleClick += DragControl_DoubleClick;
            Controls.Add(dragControl);

            base.ContextMenuStrip = new BuiltContextMenu();
            // Menu_Clicked handles every entry of the built menu.
            ContextMenuStrip.ItemClicked += Menu_Clicked;
        }

        /// <summary>
        /// Window values last used for the log axis in DrawTrace.
        /// </summary>
        private long startHz0 = 0;
        private long stopHz0 = 0;

        /// <summary>
        /// Sets the window from two frequencies (or times in zero span), snapping inward to whole
        /// sweep points. The start index is rounded up and the stop index down, the pair is swapped
        /// if reversed, and startHz/stopHz become the exact values of those points. Example with
        /// StartHz 0, StopHz 1,000,000 and 11 points: a request of 150,000..480,000 gives ratios
        /// 0.15 and 0.48, so indices ceil(1.5)=2 and floor(4.8)=4, giving 200,000..400,000.
        /// </summary>
        public void SetFreqAxis(long startFrequency, long stopFrequency)
        {

            if (Param == null)
            {
                // Without Param every window value is cleared.
                startHz = stopHz = startIndex = stopIndex = 0;

            }
            else if (Param.StartHz == Param.StopHz)
            {
                // Zero span: values are times on 0..SWT mapped onto indices 0..SweepPoints-1.
                int pts = Param.SweepPoints;
                int swt = Param.SWT;
                int startIndex = (int)Math.Ceiling(Time2Ratio(startFrequency, swt) * (pts - 1));
                int stopIndex = (int)Math.Floor(Time2Ratio(stopFrequency, swt) * (pts - 1));
                // Happens when both values fall between the same two points, e.g. 150,000..180,000
                // in the example above gives 2 and 1, swapped to 100,000..200,000.
                if (stopIndex < startIndex)
                {

                    var buf = startIndex;
                    startIndex = stopIndex;
                    stopIndex = buf;
                }
                // Snap to the exact times of the chosen indices.
                startHz = Ratio2Time(startIndex, swt, pts);
                stopHz = Ratio2Time(stopIndex, swt, pts);
                this.startIndex = startIndex;
                this.stopIndex = stopIndex;
            }
            else
            {
                int pts = Param.SweepPoints;
                // Ratios are taken in decimal over Param's full span, not over the current window.
                int startIndex = (int)Math.Ceiling(Freq2Ratio(startFrequency) * (pts - 1));
                int stopIndex = (int)Math.Floor(Freq2Ratio(stopFrequency) * (pts - 1));
                if (stopIndex < startIndex)
                {

                    var buf = startIndex;
                    startIndex = stopIndex;
                    stopIndex = buf;
                }



                startHz = Ratio2Freq(startIndex, pts);
                stopHz = Ratio2Freq(stopIndex, pts);
                this.startIndex = startIndex;
                this.stopIndex = stopIndex;
            }
        }
        /// <summary>
        /// Sets the window by index with no rounding. When Param is set, it throws unless 0 &lt;=
        /// start &lt;= stop &lt; SweepPoints; without it the window is cleared.
        /// </summary>
        public void SetFreqAxis(int startSweepPoint, int stopSweepPoint)
        {
            if (Param == null)
            {
                startHz = stopHz = startIndex = stopIndex = 0;
                return;
            }
            else
            {
                if (startSweepPoint < 0 || stopSweepPoint < startSweepPoint)
                {
                    throw new ArgumentOutOfRangeException(nameof(startSweepPoint));
                }
                if (stopSweepPoint < startSweepPoint || Param.SweepPoints <= stopSweepPoint)
                {
                    throw new ArgumentOutOfRangeException(nameof(stopSweepPoint));
                }
            }
            // Bounds were checked, so the indices are stored as given; the values follow the
            // zeroSpan flag set by the Param setter.
            startIndex = startSweepPoint;
            stopIndex = stopSweepPoint;
            Func<int, long> index2Freq;
            if (zeroSpan) index2Freq = Index2Time; else index2Freq = Index2Freq;
            startHz = index2Freq(startSweepPoint);
            stopHz = index2Freq(stopSweepPoint);
        }
        /// <summary>
        /// Raised after a pan ends, a rectangle zoom, a pinch ends, a double click or a Start/Stop
        /// dialog.
        /// </summary>
        protected virtual void OnChanged(SaDisplayEventArgs e)
        {
            Changed?.Invoke(this, e);
        }

        protected override void OnGestureBegin(GestureEventArgs e)
        {
            // A new pinch starts from its own first distance.
            oldDistance = 0;
            base.OnGestureBegin(e);
        }
        /// <summary>
        /// Each zoom event compares the pinch distance with the previous one and moves each window
        /// edge by one sweep point. Spreading the fingers narrows the window and pinching widens
        /// it. Edges are clamped to 0..SweepPoints-1, and if they cross, both go to their midpoint:
        /// start 10 and stop 11 narrowing give 11 and 10, then both 10. Only Refresh happens here;
        /// Changed is raised at OnGestureEnd.
        /// </summary>
        protected override void OnGestureZoom(GestureEventArgs e)
        {
            if (Param == null)
            {
            }
            else
            {
                ulong distance = e.Distance;
                // The first event of a gesture only records its distance.
                if (0 < oldDistance)
                {

                    int startIndex0 = startIndex;
                    int stopIndex0 = stopIndex;
                    int pts = Param.SweepPoints;
                    int v;
                    if (oldDistance < distance)
                    {
                        v = 1;
                    }
                    else if (distance < oldDistance)
                    {
                        v = -1;
                    }
                    else
                    {
                        // Unchanged distance: returns without storing it or calling the base
                        // handler.
                        return;
                    }
                    int startIndex1 = Math.Max(startIndex0 + v, 0);
                    int stopIndex1 = Math.Min(stopIndex0 - v, pts - 1);
                    if (stopIndex1 < startIndex1)
                    {
                        int center = (startIndex1 + stopIndex1) / 2;
                        startIndex1 = center;
                        stopIndex1 = center;
                    }
                    SetFreqAxis(startIndex1, stopIndex1);
                    Refresh();
                }
                oldDistance = distance;
                base.OnGestureZoom(e);
            }
        }

        protected override void OnGestureEnd(GestureEventArgs e)
        {
            // Reports the window once per gesture, wherever it ended.
            OnChanged(new SaDisplayEventArgs(startHz, stopHz, startIndex, stopIndex));
            Refresh();
            base.OnGestureEnd(e);
        }

        /// <summary>
        /// Runs off the UI thread. It sleeps in 1 ms steps until the timeout has passed since the
        /// press it saw, then sends a synthetic left-button move at the current cursor on the UI
        /// thread. After the timeout this shows the rectangle anchor even if the mouse stays still.
        /// DragControl_MouseMove checks the real button state, so nothing happens if the button was
        /// already released.
        /// </summary>
        void TaskMethod()
        {
            // Copied once, so a later press does not extend this wait.
            var startTime = dragStartTime;
            while ((DateTime.Now - startTime).TotalSeconds < timeout)
            {
                System.Threading.Thread.Sleep(1);
            }
            var action = new Action(() =>
            {
                var p = PointToClient(MousePosition);
                DragControl_MouseMove(dragControl, new MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0));
            });
            // Invoke blocks until the move has run on the UI thread.
            Invoke(action);
        }
        /// <summary>
        /// A left press inside GraphRectangle records the anchor and time. In zone mode it also
        /// stores the zone edges relative to the point under the cursor. Example with 1001 points
        /// and width 501: X 250 gives index 250*1000/500 = 500, so a zone 450..550 stores offsets
        /// -50 and 50.
        /// </summary>
        private void DragControl_MouseDown(object sender, MouseEventArgs e)
        {
            OnMouseDown(e);

            if ((MouseButtons & MouseButtons.Left) == MouseButtons.Left)
            {
                var rect = GraphRectangle;
                if (rect.X <= e.X && rect.Y <= e.Y && e.X < rect.Right && e.Y < rect.Bottom)
                {
                    dragStartPoint = e.Location;
                    dragStartTime = DateTime.Now;
                    if (BuiltContextMenu.Zone.Checked)
                    {
                        if (Param != null)
                        {
                            int index = e.X * (Param.SweepPoints - 1) / (rect.Width - 1);
                            zoneMoveInfo.offsetStartIndex = startIndex - index;
                            zoneMoveInfo.offsetStopIndex = stopIndex - index;
                        }
                    }
                }
                // A waiter is started only if none exists or the last one has finished.
                if (task == null)
                {
                    task = Task.Factory.StartNew(TaskMethod);
                }
                else if (task.IsCompleted)
                {
                    task.Dispose();
                    task = null;
                    task = Task.Factory.StartNew(TaskMethod);
                }
            }
        }
        /// <summary>
        /// Acts only while the left button is down and a drag is active, with the cursor clamped
        /// into GraphRectangle. Before the timeout, or once panning has begun, any motion pans
        /// through Moving. After the timeout, the rectangle between anchor and cursor is stored and
        /// repainted only when it changes.
        /// </summary>
        private void DragControl_MouseMove(object sender, MouseEventArgs e)
        {
            OnMouseMove(e);

            var dragStartPoint = this.dragStartPoint;
            var p = e.Location;
            if ((MouseButtons & MouseButtons.Left) == MouseButtons.Left && !dragStartPoint.IsEmpty)
            {
                var rect = GraphRectangle;
                int x1 = rect.X;
                int y1 = rect.Y;
                int x2 = rect.Right - 1;
                int y2 = rect.Bottom - 1;
                p.X = Math.Max(p.X, x1);
                p.Y = Math.Max(p.Y, y1);
                p.X = Math.Min(p.X, x2);
                p.Y = Math.Min(p.Y, y2);

                if ((DateTime.Now - dragStartTime).TotalSeconds < timeout || movingMode)
                {
                    // Move
                    if (dragStartPoint != p)
                    {
                        movingMode = true;
                        Moving(e);
                    }
                }
                else
                {
                    // Dragged
                    int x = Math.Min(dragStartPoint.X, p.X);
                    int width = Math.Abs(dragStartPoint.X - p.X);
                    int y = Math.Min(dragStartPoint.Y, p.Y);
                    int height = Math.Abs(dragStartPoint.Y - p.Y);
                    var r = new Rectangle(x, y, width, height);
                    if (dragRectangle != r)
                    {
                        dragRectangle = r;
                        Refresh();
                    }
                }
            }
        }

        /// <summary>
        /// On release of the left button the drag ends. A rectangle wider and taller than 5 pixels
        /// zooms: its left and right X become the new window through SetFreqAxis. Outside zone
        /// mode, its top level also becomes Ref, and Div is set so ten divisions cover its height,
        /// with a minimum of 1. Example: top at -20 and bottom at -75 give Ref -20 and Div 55/10 =
        /// 5. A pan that was in progress also reports Changed.
        /// </summary>
        private void DragControl_MouseUp(object sender, MouseEventArgs e)
        {
            OnMouseUp(e);

            if ((MouseButtons & MouseButtons.Left) == 0)
            {
                var r = this.dragRectangle;
                dragStartPoint = Point.Empty;
                dragRectangle = Rectangle.Empty;

                if (5 < r.Width && 5 < r.Height)
                {
                    // Zoom
                    int px1 = r.X;
                    int py1 = r.Y;
                    int px2 = r.Right;
                    int py2 = r.Bottom;

                    // Outside zone mode, GetFreq maps X over the visible window.
                    long freq1 = GetFreq(px1);
                    long freq2 = GetFreq(px2);
                    SetFreqAxis(freq1, freq2);

                    if (!BuiltContextMenu.Zone.Checked)
                    {
                        // Also zoom level axis
                        int level1 = GetLevel(py1);
                        int div = Math.Max(1, (level1 - GetLevel(py2)) / 10);
                        _Ref = level1;
                        _Div = div;
                    }
                    OnChanged(new SaDisplayEventArgs(startHz, stopHz, startIndex, stopIndex));
                }
                if (movingMode)
                {
                    OnChanged(new SaDisplayEventArgs(startHz, stopHz, startIndex, stopIndex));
                    movingMode = false;
                }
                Refresh();
            }
        }
        /// <summary>
        /// Restores Ref from Param, Div 10 and the full span, then reports the change.
        /// </summary>
        private void DragControl_DoubleClick(object sender, EventArgs e)
        {
            base.OnDoubleClick(e);
            if (Param != null)
            {
                _Ref = Param.Ref;
                _Div = 10;
                if (Param.StartHz == Param.StopHz) SetFreqAxis(0L, (long)Param.SWT);
                else SetFreqAxis(Param.StartHz, Param.StopHz);
                OnChanged(new SaDisplayEventArgs(startHz, stopHz, startIndex, stopIndex));
                Refresh();
            }

        }
        /// <summary>
        /// Pans from the anchor to the cursor. Vertically, Ref drops by the level difference and
        /// the anchor Y follows. Outside zone mode, the window shifts by whole sweep points
        /// opposite to the drag so the trace follows the cursor, clamped at both ends. In zone
        /// mode, the zone keeps its width and its offset from the grabbed point, clamped at the
        /// first or last point on the side it moves towards.
        /// </summary>
        private void Moving(MouseEventArgs e)
        {
            if (Param == null)
            {
                return;
            }
            var repaint = false;
            var changeFreq = true;

            var startPoint = dragStartPoint;
            var point = e.Location;

            // Level axis is always moved
            int levelDiff = GetLevel(point.Y) - GetLevel(startPoint.Y);
            if (0 < Math.Abs(levelDiff))
            {
                _Ref -= levelDiff;
                dragStartPoint.Y = point.Y;
                repaint = true;
            }

            Func<int, long> index2Freq;
            if (Param.StartHz == Param.StopHz)
                index2Freq = Index2Time;
            else
                index2Freq = Index2Freq;

            if (!BuiltContextMenu.Zone.Checked)
            {
                var freqDiff = GetFreq(point.X) - GetFreq(startPoint.X);

                // The drag is converted into whole sweep points (of time in zero span). The start X
                // advances only when the window moves, so motion smaller than one step accumulates.
                // A zero step is forced to 1 to avoid division by zero.
                long d_lineFreq = (index2Freq(Param.SweepPoints - 1) - index2Freq(0)) / (Param.SweepPoints - 1);    // Frequency step of one sweep point
                if (d_lineFreq == 0)
                {
                    d_lineFreq = 1;
                }
                // Example with 0..1,000,000,000 Hz and 1001 points: the step is 1,000,000 Hz, and
                // a drag worth 3,500,000 Hz gives v = 3 (truncated), so both indices drop by 3.
                int v = (int)(freqDiff / d_lineFreq);  // v: Number of sweep points moved
                // Clamp so the window stops at the last point when dragging left or the first when
                // dragging right; with startIndex 2 and v 3, v becomes 2.
                if (v < 0)
                {
                    if (Param.SweepPoints <= stopIndex - v)
                    {
                        v = stopIndex - (Param.SweepPoints - 1);
                    }
                }
                else if (0 < v)
                {
                    if (startIndex - v < 0)
                    {
                        v = startIndex;
                    }
                }
                if (v == 0)
                {
                    changeFreq = false;
                }
                else
                {
                    startIndex -= v;
                    stopIndex -= v;

                }
            }
            else
            {
                // Index under the cursor, computed the same way as the one stored at the press.
                int index = point.X * (Param.SweepPoints - 1) / (GraphRectangle.Width - 1);
                if (0 < point.X - startPoint.X)
                {
                    // Moving right, the stop edge leads and the start follows at the stored width.
                    stopIndex = Math.Min(index + zoneMoveInfo.offsetStopIndex, Param.SweepPoints - 1);
                    startIndex = stopIndex - zoneMoveInfo.offsetStopIndex + zoneMoveInfo.offsetStartIndex;
                }
                else if (point.X - startPoint.X < 0)
                {
                    // Moving left, the start edge leads and the stop follows.
                    startIndex = Math.Max(index + zoneMoveInfo.offsetStartIndex, 0);
                    stopIndex = startIndex + zoneMoveInfo.offsetStopIndex - zoneMoveInfo.offsetStartIndex;
                }
                else
                {
                    changeFreq = false;
                }
            }
            if (changeFreq)
            {
                startHz = index2Freq(startIndex);
                stopHz = index2Freq(stopIndex);
                // Anchor X advances only when the window changed.
                dragStartPoint.X = point.X;
            }
            if (repaint | changeFreq)
            {
                Refresh();
            }
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // The drag rectangle is painted over the base drawing.
            DrawRectangle(e.Graphics);
        }

        /// <summary>
        /// Outside zone mode, X maps linearly over the visible window in decimal: with rect.X 0 and
        /// width 501, X 250 gives place 0.5, the midpoint of startHz..stopHz.
        /// </summary>
        protected override long GetFreq(decimal x)
        {
            if (!BuiltContextMenu.Zone.Checked)
            {
                var rect = GraphRectangle;
                var place = (x - rect.X) / (rect.Width - 1);
                return (long)(startHz + (stopHz - startHz) * place);
            }
            else
                return base.GetFreq(x);
        }

        protected override void DrawTrace(Graphics g, Size s)
        {
            // The log axis is redrawn only when both start and stop differ from the values drawn
            // last, which are then remembered.
            if (IsFreqLog && startHz != startHz0 && stopHz != stopHz0)
            {
                DrawAxisXLog(g, s, startHz, stopHz);
                startHz0 = startHz;
                stopHz0 = stopHz;
            }
            if (BuiltContextMenu.Zone.Checked)
            {
                DrawTraceZone(g, s);
            }
            else
            {
                DrawTraceZoom(g, s);
            }
        }

        /// <summary>
        /// Draws only sweep points startIndex..stopIndex of each trace, stretched over the full
        /// width, so each trace needs at least stopIndex + 1 samples. Y puts Ref at the top and Ref
        /// - 10*Div at the bottom: with Ref 0 and Div 10, a sample of -50 lands at half height. The
        /// highest sample and its point go to DrawMarker.
        /// </summary>
        private void DrawTraceZoom(Graphics g, Size s)
        {
            if (Param == null)
            {
                return;
            }
            List<PointF> points = new List<PointF>();
            float w = s.Width - 1F;
            float h = s.Height - 1F;
            var point = PointF.Empty;
            PointF ofPoint = PointF.Empty;
            for (int i = 0; i < traceParamList.Count; i++)
            {
                var trace = traceParamList[i].Trace;
                if (trace == null || trace.Length == 0)
                {
                    continue;
                }

                var level = double.MinValue;

                for (int j = startIndex; j <= stopIndex; j++)
                {
                    double buf = trace[j];

                    // When startIndex equals stopIndex this is 0/0, which gives NaN.
                    point.X = (float)(j - startIndex) / (stopIndex - startIndex) * w;
                    point.Y = (float)(buf - Ref) / (-Div * 10) * h; // Y-axis is bottom up
                    if (float.IsNaN(point.X))     // when UpSample then   NaN 
                    {
                        point.X = 0;
                    }
                    points.Add(point);

                    if (level < buf)
                    {
                        level = buf;
                        ofPoint = point;
                    }
                }
                // A single point is extended to the right edge so DrawLines gets two points and
                // draws a flat line.
                if (1 == points.Count)
                {
                    points.Add(new PointF(w, points[0].Y));
                }
                g.DrawLines(new Pen(TraceColor.Get(i)), points.ToArray());
                DrawMarker(g, s, ofPoint, level, i);
                points.Clear();
            }
        }

        /// <summary>
        /// Draws every sample of each trace across the full width. The zone shading is painted once
        /// before the first trace, so traces lie over it. The peak passed to DrawMarker is searched
        /// only inside the zone.
        /// </summary>
        private void DrawTraceZone(Graphics g, Size s)
        {
            if (Param == null)
            {
                return;
            }
            List<PointF> points = new List<PointF>();
            float w = s.Width - 1F;
            float h = s.Height - 1F;
            var point = PointF.Empty;
            var ofPoint = PointF.Empty;

            for (int i = 0; i < traceParamList.Count; i++)
            {
                var trace = traceParamList[i].Trace;
                if (trace == null || trace.Length == 0)
                {
                    continue;
                }

                var level = double.MinValue;
                for (int j = 0; j < trace.Length; j++)
                {
                    var buf = trace[j];

                    // NaN here when the trace has one sample.
                    point.X = (float)j / (trace.Length - 1) * w;
                    point.Y = (float)(buf - Ref) / (-Div * 10) * h; // Y-axis is bottom up
                    if (float.IsNaN(point.X))     // when UpSample then   NaN 
                    {
                        point.X = 0;
                    }
                    points.Add(point);

                    if (level < buf)
                    {
                        if (startIndex <= j && j <= stopIndex)
                        {
                            level = buf;
                            ofPoint = point;
                        }
                    }
                }
                if (i == 0)
                {
                    DrawZone(g, s);
                }
                g.DrawLines(new Pen(TraceColor.Get(i)), points.ToArray());
                DrawMarker(g, s, ofPoint, level, i);
                points.Clear();
            }

        }
        /// <summary>
        /// Shades the areas left and right of the zone with ForeColor at half alpha and labels its
        /// edges in bold, as times in zero span and frequencies otherwise. The start label sits
        /// left of its edge and the stop label right of its edge, unless that would leave the
        /// graph, in which case each is moved inside. If the stop label would overlap the start
        /// label, it is raised by one more text height.
        /// </summary>
        void DrawZone(Graphics g, Size s)
        {
            if (Param != null)
            {
                var gray = new SolidBrush(ForeColor);
                var halftone = new SolidBrush(Color.FromArgb(128, ForeColor));

                float w = s.Width - 1F;
                int h = s.Height - 1;
                float startIndex = Index2X(this.startIndex, w);
                float stopIndex = Index2X(this.stopIndex, w);
                g.FillRectangle(halftone, 0, 0, startIndex - 0, h);
                g.FillRectangle(halftone, stopIndex, 0, w - stopIndex, h);

                Func<long, string> getText;
                if (Param.StartHz == Param.StopHz) getText = time => Util.Time.GetText((int)time);
                else getText = freq => Util.Freq.GetText(freq);
                string startText = getText(startHz);
                string stopText = getText(stopHz);
                var bfont = new Font(Font, FontStyle.Bold);
                var startSize = MeasureString(startText, bfont);
                var stopSize = MeasureString(stopText, bfont);
                float x1 = startIndex - startSize.Width < 0F ? startIndex : startIndex - startSize.Width;
                float x2 = stopIndex + stopSize.Width < s.Width ? stopIndex : stopIndex - stopSize.Width;
                float y2 = x2 < x1 + startSize.Width ? h - stopSize.Height * 2 : h - stopSize.Height;
                g.DrawString(startText, bfont, gray, x1, h - startSize.Height);
                g.DrawString(stopText, bfont, gray, x2, y2);
            }
            SizeF MeasureString(string text, Font bfont) => g.MeasureString(text, bfont);
        }
        /// <summary>
        /// Pixel X of a sweep index across width w.
        /// </summary>
        float Index2X(float i, float w) => (float)w * (float)i / (Param.SweepPoints - 1);

        protected override void DrawFreqAxis(Graphics g, Brush brush, float lh)
        {
            if (BuiltContextMenu.Zone.Checked)
            {
                base.DrawFreqAxis(g, brush, lh);
            }
            else
            {
                // Outside zone mode the axis is labelled over the window with its point count;
                // indices 100..200 give 101 points.
                DrawFreqAxis(g, brush, lh, startHz, stopHz, stopIndex - startIndex + 1, zeroSpan);
            }
        }
        /// <summary>
        /// Outline, translucent fill and a dot of radius 5 at the anchor.
        /// </summary>
        private void DrawRectangle(Graphics g)
        {
            if (dragRectangle != Rectangle.Empty)
            {
                g.DrawRectangle(Pens.DeepSkyBlue, dragRectangle);
                g.FillRectangle(new SolidBrush(Color.FromArgb(64, Color.DeepSkyBlue)), dragRectangle);
                var point = dragStartPoint;
                const int r = 5;
                g.FillEllipse(new SolidBrush(Color.DeepSkyBlue), point.X - r, point.Y - r, r * 2, r * 2);
            }
        }
        /// <summary>
        /// Ref is edited in the display unit by adding the unit's offset, and is stored back
        /// without it; Div accepts 1..65535. Start and Stop apply the entered value with the other
        /// current edge through SetFreqAxis, so both snap to sweep points, then report the change.
        /// The Zone entry only repaints, in whichever mode Zone.Checked now gives.
        /// </summary>
        private void Menu_Clicked(object sendet, ToolStripItemClickedEventArgs e)
        {
            if (e.ClickedItem == BuiltContextMenu.Ref)
            {
                using (var form = new FormLevel(Ref + (int)LevelUnit, LevelUnit, -65535, 65535, "Ref"))
                {
                    if (form.ShowDialog(this) == true)
                    {
                        Ref = form.Value - (int)LevelUnit;
                    }
                }
            }
            else if (e.ClickedItem == BuiltContextMenu.Div)
            {
                using (var form = new FormLevel(Div, LevelUnit, 1, 65535, "Div"))
                {
                    if (form.ShowDialog(this) == true)
                    {
                        Div = form.Value;
                    }
                }
            }
            else if (e.ClickedItem == BuiltContextMenu.Start && Param != null)
            {
                using (var form = new FormFreq(startHz, Param.StartHz, stopHz, "Start Frequency"))
                {
                    if (form.ShowDialog(this) == true)
                    {
                        SetFreqAxis(form.Hz, stopHz);
                        OnChanged(new SaDisplayEventArgs(startHz, stopHz, startIndex, stopIndex));
                        Refresh();
                    }
                }
            }
            else if (e.ClickedItem == BuiltContextMenu.Stop && Param != null)
            {
                using (var form = new FormFreq(stopHz, startHz, Param.StopHz, "Stop Frequency"))
                {
                    if (form.ShowDialog(this) == true)
                    {
                        SetFreqAxis(startHz, form.Hz);
                        OnChanged(new SaDisplayEventArgs(startHz, stopHz, startIndex, stopIndex));
                        Refresh();
                    }
                }
            }
            else if (e.ClickedItem == BuiltContextMenu.Zone)
            {
                Refresh();
            }
        }

        #region setting
        /// <summary>
        /// Conversions between values and sweep positions. Value to ratio uses decimal; index to
        /// value uses long arithmetic with multiplication before division. For example, StartHz 0,
        /// StopHz 1,000,000,000, 1001 points and index 500 give 500,000,000. Index2Time and
        /// Index2Freq are the same mappings read from Param.
        /// </summary>
        static decimal Time2Ratio(decimal time, int swt) => time / swt;
        static long Ratio2Time(int index, int swt, int pts) => (swt * index) / (pts - 1);
        decimal Freq2Ratio(decimal freq) => (freq - Param.StartHz) / (Param.StopHz - Param.StartHz);
        long Ratio2Freq(int index, int pts) => Param.StartHz + (Param.StopHz - Param.StartHz) * index / (pts - 1);

        long Index2Time(int i) => (Param.SWT * i) / (Param.SweepPoints - 1);
        long Index2Freq(int i) => Param.StartHz + (Param.StopHz - Param.StartHz) * i / (Param.SweepPoints - 1);
        #endregion
        #region Moving
        /// <summary>
        /// The difference of the two offsets is the zone width, kept constant while the zone moves.
        /// </summary>
        struct ZoneMoveInfo
        {
            public int offsetStartIndex;
            public int offsetStopIndex;
        }
        #endregion
    }
    /// <summary>
    /// Window reported by Changed; in zero span StartHz and StopHz carry the window's times.
    /// </summary>
    public class SaDisplayEventArgs : EventArgs
    {
        /// <summary>
        /// [Hz]
        /// </summary>
        public readonly long StartHz;

        /// <summary>
        /// [Hz]
        /// </summary>
        public readonly long StopHz;

        /// <summary>
        /// 0 &lt;= StartSweepPoint &lt;= StopSweepPoint
        /// </summary>
        public readonly int StartSweepPoint;

        /// <summary>
        /// StartSweepPoint &lt;= StopSweepPoint &lt;= LastPoint
        /// </summary>
        public readonly int StopSweepPoint;

        public SaDisplayEventArgs(long startHz, long stopHz, int startSweepPoint, int stopSweepPoint)
        {
            StartHz = startHz;
            StopHz = stopHz;

            StartSweepPoint = startSweepPoint;
            StopSweepPoint = stopSweepPoint;
        }
    }
    public delegate void SaDisplayEventHandler(object sender, SaDisplayEventArgs e);
    /// <summary>
    /// Equal StartHz and StopHz select zero span with an X axis of 0..SWT, and SweepPoints sets the
    /// index range of the window.
    /// </summary>
    public interface ICommonSaParam
    {
        int Att { get; set; }
        int Ref { get; set; }
        int SWT { get; set; }
        int RBW { get; set; }
        int VBW { get; set; }
        int SweepPoints { get; set; }
        int SweepCount { get; set; }
        long StartHz { get; set; }
        long StopHz { get; set; }

        bool AutoAtt { get; set; }
        bool AutoSWT { get; set; }
        bool AutoRBW { get; set; }
        bool AutoVBW { get; set; }
    }
    /// <summary>
    /// The value is added to a level to show it in that unit, as Util.Level and the Ref dialog do.
    /// </summary>
    public enum LevelUnitType
    {
        dBm = 0,
        dBuV = 107
    }
}
