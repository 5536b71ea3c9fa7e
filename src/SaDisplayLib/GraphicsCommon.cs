/*
 * Draws a two-row block of analyzer settings and returns its height so the caller can place
 * content below it. The first row shows attenuation and RBW. The second shows the reference level,
 * sweep time and VBW. Each group is a column of bold labels followed by a column of values. An
 * asterisk before a label marks a setting that is not automatic, or a reference level that differs
 * from `param.Ref`. With a null `param`, values are formatted from zero and no asterisks appear.
 */
using System.Drawing;
using System.Windows;
using System;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Linq;

namespace SaDisplayLib
{
    using Swt = Util.Time;
    using Frq = Util.Freq;
    using Lvl = Util.Level;

    internal static class GraphicsCommon
    {
        private const string Ast = "*";
        private const string Att = "Att";
        private const string Ref = "Ref";
        private const string SWT = "SWT";
        private const string RBW = "RBW";
        private const string VBW = "VBW";

        internal static float Draw(Graphics g, Font font, Brush brush, PointF point,
           ICommonSaParam param, decimal reference, LevelUnitType unit)
        {
            var attV = Util.Att.GetText(param == null ? 0 : param.Att);
            var refV = Lvl.GetText(reference, unit);
            var swtV = Swt.GetText(param == null ? 0 : param.SWT);
            var rbwV = Frq.GetText(param == null ? 0 : param.RBW);
            var vbwV = Frq.GetText(param == null ? 0 : param.VBW);
            var fontB = new Font(font, FontStyle.Bold);
            // The row height is the taller of the two fonts, so both rows use one spacing.
            var height = Math.Max(g.MeasureString(Ast, font).Height, g.MeasureString(Ast, fontB).Height);
            var width = g.MeasureString(Ast, fontB).Width;
            var x = point.X; var y = point.Y;

            if (param != null && !param.AutoAtt)
                g.DrawString(Ast, fontB, brush, x, y);
            if (param != null && (decimal)param.Ref != reference)
                g.DrawString(Ast, fontB, brush, x, y + height);

            // Each group starts one asterisk width to the right, whether or not an asterisk was
            // drawn. For example, with a 6-unit asterisk and labels 20 and 22 wide, values start
            // at `point.X` + 6 + 6 + 22 = `point.X` + 34.
            x += width;
            g.DrawString(Att, fontB, brush, x, y);
            g.DrawString(Ref, fontB, brush, x, y + height);
            // The label column width is the wider of its two labels, so both values line up.
            x += width + Math.Max(g.MeasureString(Att, fontB).Width, g.MeasureString(Ref, fontB).Width);
            g.DrawString(attV, font, brush, x, y);
            g.DrawString(refV, font, brush, x, y + height);
            x += width + Math.Max(g.MeasureString(attV, font).Width, g.MeasureString(refV, font).Width);

            // The sweep-time group has only a second-row entry, and the first row stays blank
            // there.
            if (param != null && !param.AutoSWT)
                g.DrawString(Ast, fontB, brush, x, y + height);
            x += width;
            g.DrawString(SWT, fontB, brush, x, y + height);
            x += width + g.MeasureString(SWT, fontB).Width;
            g.DrawString(swtV, font, brush, x, y + height);
            x += width + g.MeasureString(swtV, font).Width;

            if (param != null && !param.AutoRBW)
                g.DrawString(Ast, fontB, brush, x, y);
            if (param != null && !param.AutoVBW)
                g.DrawString(Ast, fontB, brush, x, y + height);
            x += width;
            g.DrawString(RBW, fontB, brush, x, y);
            g.DrawString(VBW, fontB, brush, x, y + height);
            x += width + Math.Max(g.MeasureString(RBW, fontB).Width, g.MeasureString(VBW, fontB).Width);
            g.DrawString(rbwV, font, brush, x, y);
            g.DrawString(vbwV, font, brush, x, y + height);
            // The bold font is created here per call and released before returning.
            fontB.Dispose();

            return (height * 2);
        }
    }
}
