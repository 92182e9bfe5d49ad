// Stand-in for Syncfusion.Drawing (not served): the colour, point, size, rectangle and font types the report code calls,
// built on System.Drawing's colour tables.
namespace Syncfusion.Drawing
{
    public struct Color
    {
        public byte A, R, G, B;
        public Color(byte a, byte r, byte g, byte b) { A = a; R = r; G = g; B = b; }
        public static Color FromArgb(int a, int r, int g, int b) => new Color((byte)a, (byte)r, (byte)g, (byte)b);
        public static Color FromName(string name) => System.Drawing.Color.FromName((name ?? "").Trim());
        public static Color Transparent => System.Drawing.Color.Transparent;
        public static Color Black => System.Drawing.Color.Black;
        public static Color White => System.Drawing.Color.White;
        public static Color LightGray => System.Drawing.Color.LightGray;
        public static Color Red => System.Drawing.Color.Red;
        public static implicit operator Color(System.Drawing.Color c) => new Color(c.A, c.R, c.G, c.B);
        public static implicit operator System.Drawing.Color(Color c) => System.Drawing.Color.FromArgb(c.A, c.R, c.G, c.B);
    }
    public static class ColorTranslator
    {
        public static Color FromHtml(string html) => System.Drawing.ColorTranslator.FromHtml(html);
    }
    public struct PointF
    {
        public float X { get; set; }
        public float Y { get; set; }
        public PointF(float x, float y) { X = x; Y = y; }
        public static readonly PointF Empty = new PointF(0, 0);
    }
    public struct SizeF
    {
        public float Width { get; set; }
        public float Height { get; set; }
        public SizeF(float w, float h) { Width = w; Height = h; }
    }
    public struct RectangleF
    {
        public float X { get; set; }
        public float Y { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }
        public RectangleF(float x, float y, float w, float h) { X = x; Y = y; Width = w; Height = h; }
        public RectangleF(PointF p, SizeF s) : this(p.X, p.Y, s.Width, s.Height) { }
        public float Left => X;
        public float Top => Y;
        public float Right => X + Width;
        public float Bottom => Y + Height;
    }
    public class Font
    {
        public Font(string familyName, float size, bool bold = false) { FontFamilyName = familyName; Size = size; Bold = bold; }
        public string FontFamilyName { get; }
        public string Name => FontFamilyName;
        public float Size { get; }
        public bool Bold { get; }
    }
}
