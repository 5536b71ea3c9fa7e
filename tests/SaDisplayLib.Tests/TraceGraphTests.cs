/*
 * Tests the trace display against a real window: a fresh form, graph and `changes` list are built
 * for each test, and `Param` sets a 100–200 MHz span of 11 sweep points. Drawing and mapping tests
 * read the graph directly. The mouse tests turn graph points into screen points for xdotool and
 * pump messages while it runs. The menu tests raise the context menu's item click by reflection,
 * and a timer answers the dialog that opens. The last tests cover the level keypad's clamping and
 * the window-position file round trip.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using SaDisplayLib;
using Xunit;

/// <summary>The trace display on a real window under Xvfb; the mouse is moved with xdotool.</summary>
public class TraceGraphTests : IDisposable
{
    /// <summary>
    /// Eleven sweep points over 100–200 MHz put the points 10 MHz apart, which the snapping and
    /// index arithmetic in the tests rely on.
    /// </summary>
    class Param : ICommonSaParam
    {
        public int Att { get; set; } = 10;
        public int Ref { get; set; }
        public int SWT { get; set; } = 100;
        public int RBW { get; set; } = 120000;
        public int VBW { get; set; } = 300000;
        public int SweepPoints { get; set; } = 11;
        public int SweepCount { get; set; } = 1;
        public long StartHz { get; set; } = 100000000;
        public long StopHz { get; set; } = 200000000;
        public bool AutoAtt { get; set; } = true;
        public bool AutoSWT { get; set; } = true;
        public bool AutoRBW { get; set; } = true;
        public bool AutoVBW { get; set; } = true;
    }

    /// <summary>Shows the window the graph keeps.</summary>
    class Probe : TraceGraph
    {
        public long Start => startHz;
        public long Stop => stopHz;
        /// <summary>
        /// `GetFreq` takes a horizontal pixel position within the graph and returns the frequency
        /// in Hz drawn there.
        /// </summary>
        public long FreqAt(decimal x) => GetFreq(x);
    }

    /// <summary>
    /// The borderless form sits at the screen origin with a fixed client size, so `GraphRectangle`
    /// is the same in every test and xdotool's screen points fall on the graph.
    /// </summary>
    readonly Form form = new Form { StartPosition = FormStartPosition.Manual, Location = Point.Empty, ClientSize = new Size(520, 360), FormBorderStyle = FormBorderStyle.None };
    /// <summary>
    /// White fore colour is what the drawing test looks for in the header and frequency axis text.
    /// </summary>
    readonly Probe graph = new Probe { Dock = DockStyle.Fill, BackColor = Color.Black, ForeColor = Color.White };
    /// <summary>
    /// Every Changed event is kept here; the drag and zoom tests expect exactly one per gesture.
    /// </summary>
    readonly List<SaDisplayEventArgs> changes = new List<SaDisplayEventArgs>();

    public TraceGraphTests()
    {
        form.Controls.Add(graph);
        form.Show();
        graph.Param = new Param();
        // The handler is attached after `Param` is assigned, so nothing raised while setting
        // `Param` is counted.
        graph.Changed += (s, e) => changes.Add(e);
        // Lets the shown form finish its layout and painting before a test reads `GraphRectangle`.
        Pump(200);
    }

    public void Dispose() => form.Dispose();

    static void Pump(int ms)
    {
        var watch = Stopwatch.StartNew();
        // Do-while runs at least one `DoEvents` even when `ms` is 0.
        do { Application.DoEvents(); Thread.Sleep(5); } while (watch.ElapsedMilliseconds < ms);
    }

    /// <summary>Runs xdotool with graph coordinates turned into screen ones, pumping while it works.</summary>
    void Mouse(string action, Point p)
    {
        var s = graph.PointToScreen(p);
        // Waiting in 5 ms steps while pumping lets the form handle the mouse events as xdotool
        // produces them; an empty action is a plain move.
        using (var xdo = Process.Start(new ProcessStartInfo("xdotool", $"mousemove {s.X} {s.Y} {action}") { UseShellExecute = false }))
            while (!xdo.WaitForExit(5)) Application.DoEvents();
        Pump(50);
    }

    /// <summary>
    /// Maps sweep point `index` (0 to 10) across `Width - 1` pixels at mid height; with a width of
    /// 501, index 2 lands at X + 100.
    /// </summary>
    Point AtIndex(int index) => new Point(graph.GraphRectangle.X + (graph.GraphRectangle.Width - 1) * index / 10, graph.GraphRectangle.Y + graph.GraphRectangle.Height / 2);

    [Fact]
    public void DrawsHeaderAxesAndEachTraceWithItsPeakMarker()
    {
        // Trace a peaks at -20 on index 4, and trace b peaks at -40 on index 7.
        graph.Add(new TraceParam("a", "", new double[] { -80, -70, -60, -50, -20, -50, -60, -70, -80, -90, -95 }));
        graph.Add(new TraceParam("b", "", new double[] { -90, -90, -90, -90, -90, -90, -90, -40, -90, -90, -90 }));
        var rect = graph.GraphRectangle;
        using (var bmp = new Bitmap(graph.Width, graph.Height))
        {
            graph.DrawToBitmap(bmp, new Rectangle(Point.Empty, graph.Size));
            // Scans every pixel of the rectangle for an exact ARGB match.
            Func<Rectangle, Color, bool> has = (r, c) => Enumerable.Range(r.X, r.Width).Any(x => Enumerable.Range(r.Y, r.Height).Any(y => bmp.GetPixel(x, y).ToArgb() == c.ToArgb()));
            Assert.True(has(new Rectangle(0, 0, graph.Width, rect.Y), Color.White), "header");
            Assert.True(has(new Rectangle(0, rect.Bottom, graph.Width, graph.Height - rect.Bottom), Color.White), "frequency axis");
            Assert.True(has(rect, TraceColor.Get(0)), "trace a");
            Assert.True(has(rect, TraceColor.Get(1)), "trace b");
            // Each marker sits just above its trace's highest point.
            float h = rect.Height - 1F;
            // With the scale running 0 down to -100, a -20 peak lies 20% of `h` below the top; the
            // pixel 4 above it must be the trace's colour.
            Assert.Equal(TraceColor.Get(0).ToArgb(), bmp.GetPixel(AtIndex(4).X, rect.Y + (int)(20 / 100F * h) - 4).ToArgb());
            Assert.Equal(TraceColor.Get(1).ToArgb(), bmp.GetPixel(AtIndex(7).X, rect.Y + (int)(40 / 100F * h) - 4).ToArgb());
        }
    }

    [Fact]
    public void FrequencyAndLevelFollowThePixel()
    {
        var rect = graph.GraphRectangle;
        // The first and last pixel columns give the window's start and stop exactly.
        Assert.Equal(100000000, graph.FreqAt(rect.X));
        Assert.Equal(200000000, graph.FreqAt(rect.Right - 1));
        Assert.Equal(0, graph.GetLevel(rect.Y));
        Assert.Equal(-100, graph.GetLevel(rect.Bottom - 1));
        // Five dB per division makes the scale 0 to -50, so the middle row reads -25.
        graph.Div = 5;
        Assert.Equal(-25, graph.GetLevel(rect.Y + (rect.Height - 1) / 2));
    }

    [Fact]
    public void SetFreqAxisSnapsInwardAndChecksSweepPoints()
    {
        // Hz limits snap inward to the 10 MHz sweep grid: 112 becomes 120 and 187 becomes 180.
        graph.SetFreqAxis(112000000L, 187000000L);
        Assert.Equal(new[] { 120000000L, 180000000L }, new[] { graph.Start, graph.Stop });
        // The int overload takes sweep point indices: 2 gives 100 + 2 × 10 = 120 MHz and 5 gives
        // 150 MHz.
        graph.SetFreqAxis(2, 5);
        Assert.Equal(new[] { 120000000L, 150000000L }, new[] { graph.Start, graph.Stop });
        Assert.Throws<ArgumentOutOfRangeException>(() => graph.SetFreqAxis(-1, 3));
        Assert.Throws<ArgumentOutOfRangeException>(() => graph.SetFreqAxis(3, 11));
        Assert.Throws<ArgumentOutOfRangeException>(() => graph.SetFreqAxis(5, 2));
        // A new Param shows its full span again.
        graph.Param = new Param { StartHz = 10000000, StopHz = 20000000 };
        Assert.Equal(new[] { 10000000L, 20000000L }, new[] { graph.Start, graph.Stop });
        // Without a Param there is no window.
        using (var bare = new Probe())
        {
            // Without a `Param` the call neither throws nor sets a window.
            bare.SetFreqAxis(2, 5);
            Assert.Equal(new[] { 0L, 0L }, new[] { bare.Start, bare.Stop });
        }
    }

    [Fact]
    public void DragPansTheWindowAndReportsItOnRelease()
    {
        // Window 4..8 is 140–180 MHz; dragging right moves it toward lower frequencies while its
        // width of four points stays the same.
        graph.SetFreqAxis(4, 8);
        var from = AtIndex(2);
        Mouse("mousedown 1", from);
        for (int dx = 60; dx <= 300; dx += 60) Mouse("", new Point(from.X + dx, from.Y));
        Mouse("mouseup 1", new Point(from.X + 300, from.Y));
        // Only the release reports, not each move.
        var e = Assert.Single(changes);
        Assert.True(e.StartSweepPoint < 4);
        Assert.Equal(4, e.StopSweepPoint - e.StartSweepPoint);
        Assert.Equal(graph.Start, e.StartHz);
    }

    [Fact]
    public void PressHoldAndDragZoomsToTheBoxAndDoubleClickRestoresTheFullSpan()
    {
        // Press near the top, hold half a second, then drag down and across to just past index 6
        // to draw a zoom box.
        Mouse("mousedown 1", new Point(AtIndex(2).X, graph.GraphRectangle.Y + 20));
        Pump(500);
        Mouse("", new Point(AtIndex(6).X + 2, graph.GraphRectangle.Y + 100));
        Mouse("mouseup 1", new Point(AtIndex(6).X + 2, graph.GraphRectangle.Y + 100));
        var e = Assert.Single(changes);
        Assert.Equal(new[] { 2, 6 }, new[] { e.StartSweepPoint, e.StopSweepPoint });
        // The box's top edge lies below the 0 dB top, so `Ref` must fall below 0.
        Assert.True(graph.Ref < 0);
        // A double click 80 ms apart restores sweep points 0..10, `Ref` 0 and `Div` 10; the pump
        // gives it time to be handled.
        Mouse("click --repeat 2 --delay 80 1", AtIndex(5));
        Pump(400);
        Assert.Equal(new[] { 0, 10 }, new[] { changes.Last().StartSweepPoint, changes.Last().StopSweepPoint });
        Assert.Equal(0, graph.Ref);
        Assert.Equal(10, graph.Div);
    }

    /// <summary>Clicks a menu item and answers the dialog it opens.</summary>
    void Menu(string text, Action<Form> answer)
    {
        // The dialog opens while the invoked click is still running, so it is found and answered
        // from a timer tick on the same message loop.
        var timer = new System.Windows.Forms.Timer { Interval = 100 };
        timer.Tick += (s, e) =>
        {
            var dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f != form && f.Visible);
            if (dialog == null) return;
            // Stopping first ensures the answer runs once.
            timer.Stop();
            answer(dialog);
        };
        timer.Start();
        // As a mouse click on the item does: the menu raises ItemClicked (PerformClick alone does not under Mono).
        var item = graph.ContextMenuStrip.Items.Cast<ToolStripItem>().First(i => i.Text == text);
        typeof(ToolStrip).GetMethod("OnItemClicked", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
            .Invoke(graph.ContextMenuStrip, new object[] { new ToolStripItemClickedEventArgs(item) });
        // By the time `Invoke` returns, the dialog has been answered.
        timer.Dispose();
    }

    /// <summary>
    /// Yields every descendant depth first, so text boxes nested in panels are found.
    /// </summary>
    static IEnumerable<Control> All(Control c) => c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(All(x)));

    [Fact]
    public void ContextMenuSetsRefDivStartAndStopAndTogglesZone()
    {
        // Entered levels are in dBuV; 87 dBuV is -20 dBm, the value `Ref` ends with.
        graph.LevelUnit = LevelUnitType.dBuV;
        Menu("Ref", d => { All(d).OfType<TextBox>().First().Text = "87"; ((FormLevel)d).Enter(); });
        Assert.Equal(-20, graph.Ref);
        Menu("Div", d => { All(d).OfType<TextBox>().First().Text = "5"; ((FormLevel)d).Enter(); });
        Assert.Equal(5, graph.Div);
        // Frequency dialogs accept a unit suffix and are confirmed with their Enter button.
        Menu("Start Frequency", d => { All(d).OfType<TextBox>().First().Text = "130MHz"; All(d).OfType<Button>().First(b => b.Text == "Enter").PerformClick(); });
        Assert.Equal(130000000, graph.Start);
        Menu("Stop Frequency", d => { All(d).OfType<TextBox>().First().Text = "170MHz"; All(d).OfType<Button>().First(b => b.Text == "Enter").PerformClick(); });
        Assert.Equal(new[] { 130000000L, 170000000L }, new[] { changes.Last().StartHz, changes.Last().StopHz });
        // In zone mode a pixel maps over the full span, not the window.
        Menu("Zone Mode", d => { });
        try
        {
            Assert.Equal(100000000, graph.FreqAt(graph.GraphRectangle.X));
        }
        finally
        {
            Menu("Zone Mode", d => { });
        }
        Assert.Equal(130000000, graph.FreqAt(graph.GraphRectangle.X));
    }

    [Fact]
    public void LevelKeypadClampsOutOfRangeAndStaysOpen()
    {
        using (var keypad = new FormLevel(0, LevelUnitType.dBm, -10, 10, "Ref"))
        {
            keypad.Show();
            // 25 is above the keypad's limit of 10: the first Enter only clamps the text, and the
            // second accepts it.
            All(keypad).OfType<TextBox>().First().Text = "25";
            keypad.Enter();
            Assert.Equal(DialogResult.None, keypad.DialogResult);
            Assert.Equal("10", All(keypad).OfType<TextBox>().First().Text);
            keypad.Enter();
            Assert.Equal(DialogResult.OK, keypad.DialogResult);
            Assert.Equal(10, keypad.Value);
        }
    }

    [Fact]
    public void WindowPlaceAndSizeAreWrittenAndReadBack()
    {
        var cwd = Environment.CurrentDirectory;
        // `WinPosSize.txt` is resolved in the current directory, so the test works in the temp
        // folder, removes any old file, and restores the directory in finally.
        Environment.CurrentDirectory = Path.GetTempPath();
        try
        {
            File.Delete("WinPosSize.txt");
            form.Name = "TraceGraphTestForm";
            form.Bounds = new Rectangle(30, 40, 300, 200);
            CWinPos.Write(form);
            // Moving the form between write and read makes the final assertion prove that `Read`
            // restored the bounds.
            form.Bounds = new Rectangle(0, 0, 520, 360);
            CWinPos.Read(form);
            Assert.Equal(new Rectangle(30, 40, 300, 200), form.Bounds);
        }
        finally
        {
            Environment.CurrentDirectory = cwd;
        }
    }
}
