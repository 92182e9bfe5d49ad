/*
 * Turns a comma-separated font description into a black, antialiased LiveCharts paint whose Skia
 * typeface uses the named family and any style words; only the first and third entries are read.
 */
using LiveChartsCore.SkiaSharpView.Painting;
using SkiaSharp;

namespace DalviTor
{
    public static class ChartPaintHelper
    {
        public static SolidColorPaint CreatePaint(string fontString)
        {
            // Example: "Arial, 9.75, style=Normal"
            // Default fallback font in case the string is invalid
            if (string.IsNullOrWhiteSpace(fontString))
                fontString = "Arial, 9.75, style=Normal";

            // A string without commas gives a single part, so the whole trimmed string becomes the
            // family and the style stays normal.
            var parts = fontString.Split(',');
            var fontName = parts[0].Trim();

            // Parse style info
            var weight = SKFontStyleWeight.Normal;
            var slant = SKFontStyleSlant.Upright;
            var width = SKFontStyleWidth.Normal;

            if (parts.Length > 2)
            {
                // Style words are matched as substrings of the lowercased third entry, so
                // "style=Bold Italic" gives bold weight and italic slant; if both "condensed" and
                // "expanded" appear, expanded wins because it is checked last.
                var styleString = parts[2].Trim().ToLower();
                if (styleString.Contains("bold")) weight = SKFontStyleWeight.Bold;
                if (styleString.Contains("italic")) slant = SKFontStyleSlant.Italic;
                if (styleString.Contains("condensed")) width = SKFontStyleWidth.Condensed;
                if (styleString.Contains("expanded")) width = SKFontStyleWidth.Expanded;
            }

            var typeface = SKTypeface.FromFamilyName(fontName, weight, width, slant);

            return new SolidColorPaint
            {
                SKTypeface = typeface,
                Color = SKColors.Black,
                IsAntialias = true
            };
        }
    }
}
