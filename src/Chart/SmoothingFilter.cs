/*
 * Returns a smoothed grayscale copy of a bitmap. Each pixel becomes the average of its R, G and B,
 * a 3×3 mean filter is applied, and the result is written into a new opaque gray bitmap. Each
 * helper returns null on any exception, and the next one then fails and returns null too, so
 * Execute yields null rather than throwing when a step fails.
 */
using System.Drawing;

class SmoothingFilter
{
    const int maskSize = 3;
    public static Bitmap Execute(Bitmap bitmap)
    {
        byte[,] bData = ToBytesOfGrayscale(bitmap);
        double[,] mask = new double[,]
        {
            { 1.0 / 9.0, 1.0 / 9.0, 1.0 / 9.0 },
            { 1.0 / 9.0, 1.0 / 9.0, 1.0 / 9.0 },
            { 1.0 / 9.0, 1.0 / 9.0, 1.0 / 9.0 },
        };

        return BytesToBitmap(ImageProcessingForMask(bData, mask));
    }
    static byte[,] ImageProcessingForMask(byte[,] inputdata, double[,] mask)
    {
        try
        {
            int length_0 = inputdata.GetLength(0);
            int length_1 = inputdata.GetLength(1);

            byte[,] result = new byte[length_0, length_1];

            for (int i = 0; i < length_1; i++)
            {
                for (int j = 0; j < length_0; j++)
                {
                    double maskValue = 0;

                    for (int k = -1; k <= 1; k++)
                    {
                        for (int l = -1; l <= 1; l++)
                        {
                            // Neighbours outside the image are skipped but the other weights stay
                            // 1/9, so borders darken: in a uniform image of 90 a corner gets 4·10
                            // = 40 and an edge pixel 60.
                            if (j + l >= 0 && j + l < length_0 && i + k >= 0 && i + k < length_1)
                            {
                                maskValue += inputdata[j + l, i + k] * mask[l + 1, k + 1];
                            }
                        }
                    }

                    result[j, i] = DblToByte(maskValue);
                }
            }

            return result;
        }
        catch
        {
            return null;
        }
    }

    static byte DblToByte(double num)
    {
        if (num > 255)
        {
            return 255;
        }
        else if (num < 0)
        {
            return 0;
        }
        else
        {
            // Truncates rather than rounds, so 254.9 gives 254.
            return (byte)num;
        }
    }

    static byte[,] ToBytesOfGrayscale(Bitmap bitmap)
    {
        try
        {
            byte[,] array = new byte[bitmap.Width, bitmap.Height];

            for (int i = 0; i < bitmap.Height; i++)
            {
                for (int j = 0; j < bitmap.Width; j++)
                {
                    // Integer average of the three channels with alpha ignored, stored as [x, y];
                    // (255 + 0 + 0) / 3 gives 85.
                    array[j, i] = (byte)((bitmap.GetPixel(j, i).R + bitmap.GetPixel(j, i).B + bitmap.GetPixel(j, i).G) / 3);
                }
            }
            return array;
        }
        catch
        {
            return null;
        }
    }
    static Bitmap BytesToBitmap(byte[,] data)
    {
        try
        {
            int length_0 = data.GetLength(0);
            int length_1 = data.GetLength(1);

            Bitmap map = new Bitmap(length_0, length_1);

            for (int i = 0; i < length_1; i++)
            {
                for (int j = 0; j < length_0; j++)
                {
                    // Writes each gray level into R, G and B with alpha 255.
                    map.SetPixel(j, i, Color.FromArgb(data[j, i], data[j, i], data[j, i]));
                }
            }
            return map;
        }
        catch
        {
            return null;
        }
    }
}
