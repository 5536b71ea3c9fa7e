// Stand-in for the VISA interop library (Ivi.Visa.Interop), which no package registry serves.
// It is no VISA: it plays one simple instrument. Every command written is kept. A setting's query
// ("X?") is answered with the value last written for that setting ("X value"), numbers with a
// unit suffix given in base units ("100MHz" answers 100000000); writing a value for X, where X
// does not itself end in ":AUTO", turns X:AUTO off, and writing X:AUTO ON (or 1) drops the value
// written for X, so that X? answers its power-on value again, as an instrument in auto chooses its
// own. Writing a centre (:FREQ:CENT) or a span (:FREQ:SPAN) sets the start and stop (:FREQ:STAR,
// :FREQ:STOP) that the centre and the span last written give: centre - span/2 and centre + span/2.
// Every other query, and a setting not written yet (its power-on value), is answered from a reply
// table that the user supplies (a text file, one "query=reply" a line, named by the environment
// variable VISA_REPLIES or found as VisaReplies.txt beside the program). Without a reply table
// Open fails as with no instrument connected.
// Only the members that the SA library calls are here.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace Ivi.Visa.Interop
{
    public enum AccessMode { NO_LOCK = 0, EXCLUSIVE_LOCK = 1, SHARED_LOCK = 2 }
    public enum IEEEASCIIType { ASCIIType_I2 = 1, ASCIIType_I4 = 2, ASCIIType_R4 = 3, ASCIIType_R8 = 4, ASCIIType_BSTR = 5, ASCIIType_Any = 6 }
    public enum IEEEBinaryType { BinaryType_UI1 = 1, BinaryType_I2 = 2, BinaryType_I4 = 3, BinaryType_R4 = 4, BinaryType_R8 = 5 }

    public interface IVisaSession
    {
        void Close();
    }

    public interface IMessage : IVisaSession
    {
        int Timeout { get; set; }
        byte TerminationCharacter { get; set; }
        bool TerminationCharacterEnabled { get; set; }
        short ReadSTB();
        object Read(int count);
        void Clear();
    }

    public interface IResourceManager3
    {
        IVisaSession Open(string resourceName, AccessMode mode, int openTimeout, string optionString);
    }

    public interface IFormattedIO488
    {
        void WriteString(string data, bool flushAndEND);
        object ReadNumber(IEEEASCIIType type, bool flushToEND);
        object ReadIEEEBlock(IEEEBinaryType type, bool seekToBlock, bool flushToEND);
    }

    public class ResourceManager : IResourceManager3
    {
        public IVisaSession Open(string resourceName, AccessMode mode, int openTimeout, string optionString)
        {
            var path = Environment.GetEnvironmentVariable("VISA_REPLIES");
            if (string.IsNullOrEmpty(path))
                path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VisaReplies.txt");
            if (!File.Exists(path))
                throw new IOException("VI_ERROR_RSRC_NFOUND: no instrument at " + resourceName);
            return new InstrumentSession(resourceName, File.ReadAllLines(path));
        }
    }

    /// <summary>The one simple instrument behind a resource name.</summary>
    public class InstrumentSession : IMessage
    {
        static readonly Dictionary<string, double> Units = new Dictionary<string, double>
        {
            { "", 1 }, { "HZ", 1 }, { "KHZ", 1e3 }, { "MHZ", 1e6 }, { "GHZ", 1e9 },
            { "S", 1 }, { "MS", 1e-3 }, { "US", 1e-6 }, { "NS", 1e-9 }, { "DB", 1 }, { "DBM", 1 }, { "V", 1 },
        };
        readonly Dictionary<string, string> replies = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        readonly Dictionary<string, string> settings = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        string pending;

        public string ResourceName { get; }
        public List<string> Written { get; } = new List<string>();
        public int Timeout { get; set; } = 2000;
        public byte TerminationCharacter { get; set; } = 10;
        public bool TerminationCharacterEnabled { get; set; }

        public InstrumentSession(string resourceName, IEnumerable<string> replyTable)
        {
            ResourceName = resourceName;
            foreach (var line in replyTable)
            {
                var eq = line.IndexOf('=');
                if (eq > 0) replies[line.Substring(0, eq).Trim()] = line.Substring(eq + 1).Trim();
            }
        }

        public void Write(string text)
        {
            var cmd = text.TrimEnd('\r', '\n').Trim();
            Written.Add(cmd);
            if (cmd.Contains("?"))
            {
                string value;
                if (cmd.EndsWith("?") && settings.TryGetValue(cmd.TrimEnd('?'), out value)) pending = InBaseUnits(value);
                else if (replies.TryGetValue(cmd, out value)) pending = value;
                else pending = null;
            }
            else
            {
                var sp = cmd.IndexOf(' ');
                if (sp <= 0) return;
                var name = cmd.Substring(0, sp);
                var value = cmd.Substring(sp + 1).Trim();
                settings[name] = value;
                if (!name.EndsWith(":AUTO", StringComparison.OrdinalIgnoreCase)) settings[name + ":AUTO"] = "OFF";
                else if (value.Equals("ON", StringComparison.OrdinalIgnoreCase) || value == "1") settings.Remove(name.Substring(0, name.Length - 5));
                string centre, span;
                if (Regex.IsMatch(name, "^:FREQ:(CENT|SPAN)$", RegexOptions.IgnoreCase)
                    && settings.TryGetValue(":FREQ:CENT", out centre) && settings.TryGetValue(":FREQ:SPAN", out span))
                {
                    double c = double.Parse(InBaseUnits(centre), CultureInfo.InvariantCulture), half = double.Parse(InBaseUnits(span), CultureInfo.InvariantCulture) / 2;
                    settings[":FREQ:STAR"] = (c - half).ToString("R", CultureInfo.InvariantCulture);
                    settings[":FREQ:STOP"] = (c + half).ToString("R", CultureInfo.InvariantCulture);
                }
            }
        }

        static string InBaseUnits(string value)
        {
            var m = Regex.Match(value, @"^([-+]?(?:\d+\.?\d*|\.\d+)(?:[eE][-+]?\d+)?)\s*([A-Za-z]*)$");
            double factor;
            if (!m.Success || !Units.TryGetValue(m.Groups[2].Value.ToUpperInvariant(), out factor)) return value;
            return (double.Parse(m.Groups[1].Value, CultureInfo.InvariantCulture) * factor).ToString("R", CultureInfo.InvariantCulture);
        }

        /// <summary>Takes the reply waiting to be read; none waiting is a read timeout.</summary>
        public string TakeReply()
        {
            if (pending == null) throw new TimeoutException("VI_ERROR_TMO: no reply within " + Timeout + " ms");
            var reply = pending;
            pending = null;
            return reply;
        }

        public short ReadSTB()
        {
            string value;
            return replies.TryGetValue("*STB?", out value) ? short.Parse(value, CultureInfo.InvariantCulture) : (short)0;
        }

        public object Read(int count)
        {
            var bytes = Encoding.ASCII.GetBytes(TakeReply());
            return bytes.Take(count).ToArray();
        }

        public void Clear() { pending = null; }
        public void Close() { }
    }

    public class FormattedIO488 : IFormattedIO488
    {
        public IMessage IO { get; set; }
        public bool InstrumentBigEndian { get; set; }

        InstrumentSession Instrument { get { return (InstrumentSession)IO; } }

        public void WriteString(string data, bool flushAndEND) { Instrument.Write(data); }

        public string ReadString() { return Instrument.TakeReply() + "\n"; }

        public object ReadNumber(IEEEASCIIType type, bool flushToEND)
        {
            return double.Parse(Instrument.TakeReply().Split(',')[0], CultureInfo.InvariantCulture);
        }

        /// <summary>The block is the reply's comma-separated numbers in the asked type.</summary>
        public object ReadIEEEBlock(IEEEBinaryType type, bool seekToBlock, bool flushToEND)
        {
            var values = Instrument.TakeReply().Split(',').Select(s => double.Parse(s, CultureInfo.InvariantCulture)).ToArray();
            switch (type)
            {
                case IEEEBinaryType.BinaryType_I4: return values.Select(v => (int)v).ToArray();
                case IEEEBinaryType.BinaryType_R4: return values.Select(v => (float)v).ToArray();
                default: return values;
            }
        }
    }
}
