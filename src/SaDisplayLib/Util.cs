/*
 * Formats measurement values as text with unit suffixes; dividing by decimal scale factors keeps
 * fractions in the larger units.
 */
namespace SaDisplayLib
{
    static class Util
    {
        internal static class Freq
        {
            private const string FormatHz = "{0} Hz";
            private const string FormatkHz = "{0} kHz";
            private const string FormatMHz = "{0} MHz";
            private const string FormatGHz = "{0} GHz";

            private readonly static decimal Kilo = 1000M;
            private readonly static decimal Mega = 1000M * 1000M;
            private readonly static decimal Giga = 1000M * 1000M * 1000M;

            /// <summary>
            /// Picks the largest unit not above the value, and decimal division keeps the fraction,
            /// so 1,500,000 gives 1.5 MHz. Values under 1000, including negatives, print in Hz.
            /// </summary>
            internal static string GetText(long value)
            {
                string text;
                if (Giga <= value)
                {
                    text = string.Format(FormatGHz, value / Giga);
                }
                else if (Mega <= value)
                {
                    text = string.Format(FormatMHz, value / Mega);
                }
                else if (Kilo <= value)
                {
                    text = string.Format(FormatkHz, value / Kilo);
                }
                else
                {
                    text = string.Format(FormatHz, value);
                }
                return text;
            }
        }
        internal static class Time
        {
            private const string FormatSec = "{0} s";
            private const string FormatMilliSec = "{0} ms";

            private readonly static decimal thousand = 1000;

            /// <summary>
            /// Values are milliseconds; 1000 or more print in seconds, so 2500 gives 2.5 s.
            /// </summary>
            internal static string GetText(int value)
            {
                string text;
                if (thousand <= value)
                {
                    text = string.Format(FormatSec, value / thousand);
                }
                else
                {
                    text = string.Format(FormatMilliSec, value);
                }
                return text;
            }
        }
        internal static class Pts
        {
            private const string FormatPts = "{0} pts";
            internal static string GetText(int value)
            {
                return string.Format(FormatPts, value);
            }
        }
        internal static class Att
        {
            private const string FormatAtt = "{0} dB";
            internal static string GetText(int value)
            {
                return string.Format(FormatAtt, value);
            }
        }
        internal static class Level
        {
            private const string space = " ";
            /// <summary>
            /// Adds the unit's offset and appends the enum name, so -50 in dBuV gives 57 dBuV. The
            /// double overload prints two decimals and the decimal overload at most one.
            /// </summary>
            internal static string GetText(int value, LevelUnitType unit)
            {
                return (value + (int)unit) + space + unit;
            }
            internal static string GetText(double value, LevelUnitType unit)
            {
                return (value + (int)unit).ToString("0.00") + space + unit;
            }
            internal static string GetText(decimal value, LevelUnitType unit)
            {
                return (value + (int)unit).ToString("0.#") + space + unit;
            }
        }
    }
}
