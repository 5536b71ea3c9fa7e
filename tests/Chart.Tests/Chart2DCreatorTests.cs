using System.Drawing;
using System.Linq;
using Chart;
using Chart2D;
using Xunit;

public class Chart2DCreatorTests
{
    [Fact]
    public void CreateContourPaintsEachCellInItsColorBarBandAndLeavesLowCellsTransparent()
    {
        var bar = new ColorBar { Minimum = -80, Maximum = -20, ColorCount = 7 };
        // A 3 by 3 grid drawn at 3 by 3 pixels puts each pixel exactly on one cell.
        var values = new double?[,] { { -20, -35, -50 }, { -61, -80, -99 }, { -44, -99.5, -27 } };
        using (var img = (Bitmap)Chart2DCreator.CreateContour(bar, 3, 3, values, false, 0, 0))
        {
            for (int x = 0; x < 3; x++)
                for (int y = 0; y < 3; y++)
                {
                    var px = img.GetPixel(x, y);
                    if (values[x, y] < -98)
                        Assert.Equal(0, px.A);
                    else
                        Assert.Equal(bar.GetColor(values[x, y].Value).ToArgb(), px.ToArgb());
                }
        }
        // Band snapping: -35 lies between the bands of -30 and -40 and takes the one above it.
        Assert.Equal(bar.GetColor(-30), bar.GetColor(-35));
        Assert.NotEqual(bar.GetColor(-40), bar.GetColor(-35));
    }

    [Fact]
    public void ContourDrawsItsGridLinesOnlyWhenAsked()
    {
        var bar = new ColorBar { Minimum = -80, Maximum = -20, ColorCount = 7 };
        // Every cell is below the cutoff, so only grid lines can show; two lines a side lie on the edges.
        var values = new double?[,] { { -99, -99 }, { -99, -99 } };
        using (var plain = (Bitmap)Chart2DCreator.CreateContour(bar, 9, 9, values, false, 2, 2))
        using (var grid = (Bitmap)Chart2DCreator.CreateContour(bar, 9, 9, values, true, 2, 2))
        {
            for (int i = 0; i < 9; i++)
                Assert.Equal(0, plain.GetPixel(i, 0).A + plain.GetPixel(0, i).A);
            Assert.Contains(Enumerable.Range(0, 9), i => grid.GetPixel(i, 0).A > 0);
            Assert.Contains(Enumerable.Range(0, 9), i => grid.GetPixel(0, i).A > 0);
            Assert.Equal(0, grid.GetPixel(4, 4).A);
        }
    }

    [Fact]
    public void EachValueTakesTheColourOfTheLegendBlockItLiesIn()
    {
        // Three blocks of 20 pixels over -20..-80: -20..-40, -40..-60 and -60..-80.
        using (var bar = new ColorBar { Minimum = -80, Maximum = -20, ColorCount = 3, Size = new Size(10, 60) })
        using (var legend = new Bitmap(10, 60))
        {
            bar.DrawToBitmap(legend, new Rectangle(0, 0, 10, 60));
            foreach (var value in new[] { -25.0, -45, -75 })
                Assert.Equal(legend.GetPixel(5, (int)(-20 - value)).ToArgb(), bar.GetColor(value).ToArgb());
        }
    }
}
