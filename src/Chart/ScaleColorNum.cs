/*
 * Closed set of six values whose Value runs 7, 15 … 255, while ToString shows Value + 1, so they
 * display as 8 to 256. New instances can only be made inside the struct through the private
 * constructor.
 */
using System.Linq;
using System.Reflection;

internal struct ScaleColorNum
{
    public readonly int Value;
    /// <summary>
    /// Collects the public static fields by reflection and sorts them by Value; every such field
    /// must be a ScaleColorNum for the cast to hold. A new array is built on each read.
    /// </summary>
    public static ScaleColorNum[] Items { get { return typeof(ScaleColorNum).GetFields(BindingFlags.Static | BindingFlags.Public).Where(field => field.ReflectedType == typeof(ScaleColorNum)).Select(field => (ScaleColorNum)field.GetValue(null)).OrderBy(item => item.Value).ToArray(); } }
    public static readonly ScaleColorNum N008 = new ScaleColorNum(7);
    public static readonly ScaleColorNum N016 = new ScaleColorNum(15);
    public static readonly ScaleColorNum N032 = new ScaleColorNum(31);
    public static readonly ScaleColorNum N064 = new ScaleColorNum(63);
    public static readonly ScaleColorNum N128 = new ScaleColorNum(127);
    public static readonly ScaleColorNum N256 = new ScaleColorNum(255);

    ScaleColorNum(int value) { Value = value; }
    public override string ToString() { return (this.Value + 1).ToString(); }
    /// <summary>
    /// Equal only to a boxed ScaleColorNum with the same Value; null or any other type gives false.
    /// </summary>
    public override bool Equals(object obj) { return obj is null ? false : obj.GetType() != typeof(ScaleColorNum) ? false : this.Value == ((ScaleColorNum)obj).Value; }
    public override int GetHashCode() { return this.Value.GetHashCode(); }
    public static bool operator ==(ScaleColorNum x, ScaleColorNum y) { return x.Value == y.Value; }
    public static bool operator !=(ScaleColorNum x, ScaleColorNum y) { return x.Value != y.Value; }
}
