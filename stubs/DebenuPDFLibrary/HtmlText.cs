// Part of the stand-in for the commercial PDF library (see PDFLibrary.cs): lays out the small HTML
// subset the reports use (p align, font size/color, b, i, u, sub, sup, br, &nbsp; &lt; &gt; &amp;)
// as styled, word-wrapped lines drawn with PDFsharp.
using System.Globalization;
using System.Net;
using System.Text.RegularExpressions;
using PdfSharp.Drawing;

namespace DebenuPDFLibraryDLL0914;

internal sealed record TextStyle(string Family, double Size, bool Bold, bool Italic, bool Underline, int Shift, XColor Color);

internal sealed class Segment
{
    public required string Text;
    public required TextStyle Style;
    public required XFont Font;
    public double Width;
}

internal sealed class Line
{
    public readonly List<Segment> Segments = new();
    public int Align;
    public double Height;
    public double Ascent;
    public double Width => Segments.Sum(s => s.Width);
}

internal static partial class HtmlText
{
    [GeneratedRegex("<[^>]*>|[^<]+")]
    private static partial Regex Tokens();

    [GeneratedRegex("(\\w+)\\s*=\\s*(?:\"([^\"]*)\"|'([^']*)'|([^\\s>]+))")]
    private static partial Regex Attributes();

    /// <summary>Splits HTML into runs: (text or "\n" for a line break, style, paragraph alignment).</summary>
    public static List<(string Text, TextStyle Style, int Align)> Parse(string html, TextStyle baseStyle, Func<bool, bool, string> family)
    {
        var runs = new List<(string, TextStyle, int)>();
        var fonts = new Stack<TextStyle>();
        var style = baseStyle;
        int bold = 0, italic = 0, underline = 0, shift = 0, align = 0;
        bool lineHasContent = false;
        TextStyle Current() => style with { Family = family(bold > 0, italic > 0), Bold = bold > 0, Italic = italic > 0, Underline = underline > 0, Shift = shift };
        foreach (Match m in Tokens().Matches(html))
        {
            var token = m.Value;
            if (!token.StartsWith('<'))
            {
                var text = WebUtility.HtmlDecode(token.Replace("\r", "").Replace("\n", " "));
                if (text.Length > 0) { runs.Add((text, Current(), align)); lineHasContent = true; }
                continue;
            }
            var body = token.Trim('<', '>', '/', ' ');
            var name = body.Split(' ', 2)[0].ToLowerInvariant();
            var closing = token.StartsWith("</");
            switch (name)
            {
                case "b": case "strong": bold += closing ? -1 : 1; break;
                case "i": case "em": italic += closing ? -1 : 1; break;
                case "u": underline += closing ? -1 : 1; break;
                case "sub": shift += closing ? 1 : -1; break;
                case "sup": shift += closing ? -1 : 1; break;
                case "br": runs.Add(("\n", Current(), align)); lineHasContent = false; break;
                case "p":
                    if (lineHasContent) { runs.Add(("\n", Current(), align)); lineHasContent = false; }
                    if (!closing)
                    {
                        var a = Attribute(body, "align");
                        align = a == "center" ? 1 : a == "right" ? 2 : a == "justify" || a == "justified" ? 3 : 0;
                    }
                    break;
                case "font":
                    if (closing) { if (fonts.Count > 0) style = fonts.Pop(); break; }
                    fonts.Push(style);
                    var size = Attribute(body, "size");
                    if (size != null && double.TryParse(Regex.Replace(size, "[^0-9.]", ""), NumberStyles.Float, CultureInfo.InvariantCulture, out var s) && s > 0)
                        style = style with { Size = s };
                    var color = Attribute(body, "color");
                    if (color != null && color.StartsWith('#') && color.Length >= 7)
                        style = style with { Color = XColor.FromArgb((int)Math.Round(style.Color.A * 255), Convert.ToInt32(color.Substring(1, 2), 16), Convert.ToInt32(color.Substring(3, 2), 16), Convert.ToInt32(color.Substring(5, 2), 16)) };
                    break;
            }
        }
        return runs;
    }

    private static string? Attribute(string tagBody, string name)
    {
        foreach (Match m in Attributes().Matches(tagBody))
            if (m.Groups[1].Value.Equals(name, StringComparison.OrdinalIgnoreCase))
                return (m.Groups[2].Success ? m.Groups[2].Value : m.Groups[3].Success ? m.Groups[3].Value : m.Groups[4].Value).ToLowerInvariant();
        return null;
    }

    public static XFont FontOf(TextStyle style)
    {
        var fs = (style.Bold ? XFontStyleEx.Bold : 0) | (style.Italic ? XFontStyleEx.Italic : 0) | (style.Underline ? XFontStyleEx.Underline : 0);
        return new XFont(style.Family, style.Shift != 0 ? style.Size * 0.65 : style.Size, fs);
    }

    /// <summary>Word-wraps the runs to the width; a word wider than the width keeps a line of its own.</summary>
    public static List<Line> Layout(XGraphics gfx, List<(string Text, TextStyle Style, int Align)> runs, double width)
    {
        var lines = new List<Line>();
        var line = new Line();
        var lastStyle = runs.Count > 0 ? runs[0].Style : null;
        void Close(TextStyle? s)
        {
            while (line.Segments.Count > 0 && string.IsNullOrWhiteSpace(line.Segments[^1].Text.Replace('\u00A0', 'x'))) line.Segments.RemoveAt(line.Segments.Count - 1);
            if (line.Segments.Count == 0 && s != null)
            {
                var f = FontOf(s with { Shift = 0 });
                line.Height = f.GetHeight();
                line.Ascent = Ascent(f);
            }
            lines.Add(line);
            line = new Line();
        }
        foreach (var (text, style, align) in runs)
        {
            lastStyle = style;
            line.Align = align;
            if (text == "\n") { Close(style); continue; }
            var font = FontOf(style);
            foreach (Match w in Regex.Matches(text, "[ ]+|[^ ]+"))
            {
                var size = gfx.MeasureString(w.Value, font);
                var isSpace = w.Value[0] == ' ';
                if (!isSpace && line.Segments.Count > 0 && line.Width + size.Width > width) Close(style);
                if (isSpace && line.Segments.Count == 0 && lines.Count > 0 && lines[^1].Segments.Count > 0) continue;
                line.Segments.Add(new Segment { Text = w.Value, Style = style, Font = font, Width = size.Width });
                var full = FontOf(style with { Shift = 0 });
                line.Height = Math.Max(line.Height, full.GetHeight());
                line.Ascent = Math.Max(line.Ascent, Ascent(full));
            }
        }
        if (line.Segments.Count > 0) Close(lastStyle);
        return lines;
    }

    public static double Ascent(XFont font) => font.Size * font.Metrics.Ascent / font.Metrics.UnitsPerEm;

    public static double Height(List<Line> lines) => lines.Sum(l => l.Height);

    /// <summary>Draws the lines from the top left corner; align -1 takes each line's own alignment.</summary>
    public static void Draw(XGraphics gfx, List<Line> lines, double left, double top, double width, int align = -1)
    {
        var y = top;
        foreach (var line in lines)
        {
            var a = align >= 0 ? align : line.Align;
            var x = left + (a == 1 ? (width - line.Width) / 2 : a == 2 ? width - line.Width : 0);
            foreach (var s in line.Segments)
            {
                var baseline = y + line.Ascent - s.Style.Shift * s.Style.Size * 0.33;
                gfx.DrawString(s.Text, s.Font, new XSolidBrush(s.Style.Color), x, baseline, XStringFormats.BaseLineLeft);
                x += s.Width;
            }
            y += line.Height;
        }
    }
}
