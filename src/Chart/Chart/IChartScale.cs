/*
 * Value range, colour list and value-to-colour lookup that ColorBar provides and the chart
 * renderers read.
 */
namespace Chart
{
    using System.Drawing;

    public interface IChartScale
    {
        double Minimum { get; set; }
        double Maximum { get; set; }
        byte Alpha { get; set; }
        ushort ColorCount { get; set; }
        Color[] ColorArray { get; set; }
        Color GetColor(double value);
    }
}
