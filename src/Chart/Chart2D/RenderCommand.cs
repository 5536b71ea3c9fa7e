/*
 * Renders a two-dimensional grid of nullable numbers, indexed [x, y], into a 32-bit ARGB bitmap
 * whose colours come from an IChartScale. Create checks the arguments and picks one of two
 * renderers. The block renderer maps each pixel to its nearest cell, so cells appear as flat
 * rectangles and missing cells are transparent. The contour renderer resamples the grid with a
 * separable cubic kernel. A parallel horizontal pass over the source rows fills value and coverage
 * buffers, then a parallel vertical pass over the output rows colours each pixel and leaves poorly
 * covered pixels transparent.
 */
using System;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Diagnostics;
using System.Threading.Tasks;

namespace Chart2D
{
    public enum ChartType
    {
        Contour,
        Block
    }

    public static class Chart2DCreator
    {
        public static Image Create<T>(Chart.IChartScale scale, ChartType type, int width, int height, T?[,] values, bool gline, int xline, int yline)
        where T : struct, IConvertible
        {
            // Only Create checks arguments; calling CreateBlock or CreateContour directly skips
            // these checks. Width may be 1 to 1920 and height 1 to 1080 pixels.
            if (scale == null)
            {
                throw new System.ArgumentNullException(nameof(scale));
            }
            if (width <= 0 || 1920 < width)
            {
                throw new System.ArgumentOutOfRangeException(nameof(width));
            }
            if (height <= 0 || 1080 < height)
            {
                throw new System.ArgumentOutOfRangeException(nameof(height));
            }
            if (values == null)
            {
                throw new System.ArgumentNullException(nameof(values));
            }
            if (type == ChartType.Contour)
            {
                return CreateContour(scale, width, height, values, gline, xline, yline);
            }
            else
            {
                return CreateBlock(scale, width, height, values);
            }
        }

        public static Image CreateBlock<T>(Chart.IChartScale scale, int width, int height, T?[,] values)
          where T : struct, IConvertible
        {
            var stopWatch = System.Diagnostics.Stopwatch.StartNew();

            var mX = values?.GetLength(0) ?? 0;
            var mY = values?.GetLength(1) ?? 0;

            // Maps the first and last pixel onto the first and last cell; a width or height of 1
            // takes the first cell.
            var unitX = ((double)mX - 1) / Math.Max((double)width - 1, 1);
            var unitY = ((double)mY - 1) / Math.Max((double)height - 1, 1);

            // Null cells are painted as fully transparent white; other cells take the scale's
            // snapped colour, including its Alpha.
            var backColor = Color.FromArgb(0, 255, 255, 255);

            var img = new Bitmap(width, height);
            try
            {
                var imgData = img.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
                try
                {
                    var bytes = new byte[imgData.Stride * height];
                    Marshal.Copy(imgData.Scan0, bytes, 0, bytes.Length);

                    Color[] colorTmp = new Color[width];

                    // lastRow remembers the last source row so a repeated row reuses colorTmp without
                    // recomputing colours.
                    for (int iy = 0, lastRow = -1; iy < height; iy++)
                    {
                        // With 10 source rows and 100 pixels, unitY is 9/99, so Math.Round (ties
                        // to even) puts pixels 0–5 on row 0, 6–16 on row 1, and the last pixel on
                        // row 9.
                        var imgOY = (int)Math.Round(iy * unitY);
                        if (lastRow != imgOY)
                        {
                            for (int ix = 0, lastColumn = -1; ix < width; ix++)
                            {
                                var imgOX = (int)Math.Round(ix * unitX);
                                // Neighbouring pixels on the same source cell copy the previous
                                // pixel's colour; ix is never 0 here because lastColumn starts at -1.
                                if (lastColumn != imgOX)
                                {
                                    var tmpValue = values[imgOX, imgOY];
                                    if (tmpValue.HasValue)
                                    {
                                        colorTmp[ix] = scale.GetColor(tmpValue.Value.ToDouble(null));
                                    }
                                    else
                                    {
                                        colorTmp[ix] = backColor;
                                    }
                                }
                                else
                                {
                                    colorTmp[ix] = colorTmp[ix - 1];
                                }
                                // 直近の値を保存
                                lastColumn = imgOX;
                            }
                        }

                        for (int ix = 0; ix < width; ix++)
                        {
                            // Format32bppArgb stores each pixel as B, G, R, A bytes, and each row
                            // starts Stride bytes after the previous one.
                            var index = (iy * imgData.Stride) + (ix * 4);
                            var c = colorTmp[ix];
                            bytes[index + 0] = c.B;
                            bytes[index + 1] = c.G;
                            bytes[index + 2] = c.R;
                            bytes[index + 3] = c.A;
                        }
                        // 直近の値を保存
                        lastRow = imgOY;
                    }

                    // The whole buffer is written back before UnlockBits so the bitmap receives
                    // the pixels.
                    Marshal.Copy(bytes, 0, imgData.Scan0, bytes.Length);
                }
                finally
                {
                    img.UnlockBits(imgData);
                }
            }
            catch (System.Exception)
            {
                // On any failure the half-built bitmap is disposed and the exception rethrown, so
                // the caller never receives it.
                img.Dispose();
                throw;
            }

            System.Diagnostics.Debug.WriteLine($"{nameof(Chart2DCreator)}.{nameof(CreateBlock)} id:{System.Threading.Thread.CurrentThread.ManagedThreadId}, {stopWatch.ElapsedMilliseconds} ms");

            return img;
        }

        public static Image CreateContour<T>(Chart.IChartScale scale, int width, int height, T?[,] values, bool gline, int xline, int yline)
            where T : struct, IConvertible
        {
            var watch = System.Diagnostics.Stopwatch.StartNew();

            // Converts the input to doubles once so both passes work on one numeric type; null
            // cells stay null.
            double?[,] dblmap = new double?[values.GetLength(0), values.GetLength(1)];
            for (int x = 0; x < values.GetLength(0); x++)
            {
                for (int y = 0; y < values.GetLength(1); y++)
                {
                    dblmap[x, y] = values[x, y]?.ToDouble(null);
                }
            }

            double lowerLimit = scale.Minimum;

            int sw = dblmap.GetLength(0);
            int sh = dblmap.GetLength(1);

            // Same end-to-end mapping as the block renderer: the last pixel samples exactly the
            // last cell.
            var wf = (double)(sw - 1) / Math.Max(width - 1, 1);
            var hf = (double)(sh - 1) / Math.Max(height - 1, 1);

            // Cubic convolution kernel with a = -0.5: it is 1 at distance 0, 0 at distances 1 and
            // 2, and zero beyond. The four taps always sum to 1; at a half-cell offset they are
            // -0.0625, 0.5625, 0.5625 and -0.0625.
            System.Func<double, double> weightFunc = (d) =>
            {
                if (d <= 1)
                {
                    return 3d / 2d * d * d * d - 5d / 2d * d * d + 1;
                }
                else if (d <= 2)
                {
                    return -1d / 2d * d * d * d + 5d / 2d * d * d - 4 * d + 2;
                }
                else
                {
                    return 0;
                }
            };


            #region 横方向に加重平均(X,Ave,HasNull)

            // Horizontal-pass results at index sourceRow·width + column: xBufZ holds the
            // interpolated value (null when all four taps are null) and xBufA the coverage.
            double?[] xBufZ = new double?[sh * width];
            double[] xBufA = new double[sh * width];

            void internalFuncX(int iy)
            {
                for (int ix = 0; ix < width; ix++)
                {
                    var xx = wf * ix;
                    var sx = (int)xx;

                    var param = new System.Collections.Generic.List<(double Weight, double? Value)>(4);
                    var denominator = 0d;
                    // Takes the four cells sx−1 … sx+2 around the sample point; a tap outside the
                    // grid reads the base cell sx instead.
                    for (int x = sx - 1; x <= sx + 2; x++)
                    {
                        var weight = weightFunc(Math.Abs(xx - x));
                        var column = x < 0 || sw <= x ? sx : x; // 端の値を採用
                        // Coverage adds 255 times the weight of each tap that has a value, so four
                        // present taps give 255. At a half-cell offset, a null inner tap leaves
                        // 255·0.4375 ≈ 112, while a null outer tap raises it to about 271.
                        denominator += weight * (dblmap[column, iy].HasValue ? 255 : 0);
                        param.Add((weight, dblmap[column, iy]));
                    }

                    xBufZ[iy * width + ix] = WeightedAverage<T>(param);
                    xBufA[iy * width + ix] = denominator;
                }
            };
            // Each iteration writes only its own source row of the two buffers.
            Parallel.For(0, sh, internalFuncX);
            #endregion

            var img = new Bitmap(width, height, PixelFormat.Format32bppArgb);

            var dstData = img.LockBits(new Rectangle(Point.Empty, img.Size), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
            var dbuf = new byte[dstData.Stride * img.Height];
            Marshal.Copy(dstData.Scan0, dbuf, 0, dbuf.Length);
            for (int i = 0; i < dbuf.Length; i += 4)
            {
                // b, g, r, a
                dbuf[i + 0] = 0;
                dbuf[i + 1] = 0;
                dbuf[i + 2] = 0;
                dbuf[i + 3] = 0;
            }

            {
                #region 縦方向に加重平均
                void internalFuncY(int iy)
                {
                    for (int ix = 0; ix < width; ix++)
                    {
                        // Repeats the horizontal step down the buffered columns, weighting the
                        // horizontal coverages the same way, so a fully present 4×4 neighbourhood
                        // still gives 255.
                        var yy = hf * iy;
                        var sy = (int)yy;

                        var param = new System.Collections.Generic.List<(double Weight, double? Value)>(4);
                        var denominator = 0d;
                        for (int y = sy - 1; y <= sy + 2; y++)
                        {
                            var weight = weightFunc(Math.Abs(yy - y));
                            var row = y < 0 || sh <= y ? sy : y; // 端の値を採用

                            denominator += weight * xBufA[row * width + ix];
                            param.Add((weight, xBufZ[row * width + ix]));
                        }
                        // When no tap has a value the pixel falls back to the scale's Minimum; its
                        // coverage is then 0, so it is drawn transparent.
                        var value = WeightedAverage<T>(param) ?? lowerLimit;

                        // Values below -98 get zero coverage and are therefore drawn transparent.
                        if (value < -98)
                        {
                            denominator = 0;
                        }

                        Color clr;
                        // Pixels with less than 128 of the 255 coverage, about half, stay
                        // transparent; the others take the scale colour with its Alpha.
                        if (denominator < 128)
                        {
                            clr = Color.FromArgb(0, 0, 0, 0);
                        }
                        else
                        {
                            clr = scale.GetColor(value);
                        }

                        var barindex = 4 * ix + dstData.Stride * iy;

                        dbuf[barindex + 0] = clr.B;
                        dbuf[barindex + 1] = clr.G;
                        dbuf[barindex + 2] = clr.R;
                        dbuf[barindex + 3] = clr.A;
                    }
                };
                // Parallel over output rows; each iteration writes only its own row of dbuf.
                Parallel.For(0, height, internalFuncY);
                #endregion
            }

            Marshal.Copy(dbuf, 0, dstData.Scan0, dbuf.Length);
            img.UnlockBits(dstData);
            if (gline)
            {
                DrawGrid(img, Color.Gray, xline, yline);
            }

            System.Diagnostics.Debug.WriteLine($"{nameof(Chart2DCreator)}.{nameof(CreateContour)} {watch.ElapsedMilliseconds}ms");
            return img;
        }

        /// <summary>
        /// Sums weight × value over the taps without renormalising, relying on the kernel weights
        /// summing to 1. Null taps take the smallest present value, so gaps pull the result down
        /// rather than up; if every tap is null the result is null.
        /// </summary>
        internal static double? WeightedAverage<T>(System.Collections.Generic.List<(double Weight, double? Value)> parameters)
        where T : struct, IConvertible
        {
            double? tmp = null;
            var minimum = double.MaxValue;
            // Stays true only while no tap has a value.
            var hasNull = true;
            for (int i = 0; i < parameters.Count; i++)
            {
                var z = parameters[i].Value;
                if (z.HasValue)
                {
                    hasNull = false;
                    if (z.Value < minimum)
                    {
                        minimum = z.Value;
                    }
                }
            }
            if (!hasNull)
            {
                tmp = 0;
                for (int i = 0; i < parameters.Count; i++)
                {
                    var (Weight, Value) = parameters[i];
                    if (Value == null)
                    {
                        Value = minimum;
                    }
                    tmp = tmp + (Weight * Value);
                }
            }
            return tmp;
        }

        /// <summary>
        /// Draws yn evenly spaced horizontal and xn vertical dotted lines from edge to edge
        /// inclusive, using integer division; with height 100 and yn = 5 the rows are 0, 24, 49, 74
        /// and 99. A count of 0 draws no lines in that direction.
        /// </summary>
        public static void DrawGrid(System.Drawing.Image img, Color clr, int xn, int yn)
        {
            var g = Graphics.FromImage(img);
            var pen = new Pen(clr, 1);
            pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;
            var w = img.Width - 1;
            var h = img.Height - 1;
            for (int i = 0; i < yn; i++)
            {
                var yy = (i * h / (yn - 1));
                g.DrawLine(pen, new Point(0, yy), new Point(w, yy));
            }
            for (int i = 0; i < xn; i++)
            {
                var xx = (i * w / (xn - 1));
                g.DrawLine(pen, new Point(xx, 0), new Point(xx, h));
            }
            g.Dispose();
        }
    }
}
