using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Linq;

// Reads the code off checkcode.aspx's image as a user does: a beam search over prefixes drawn with the page's font and brush,
// scored by how well their pixels agree with the image.
public static class CaptchaReader
{
    public static string ReadCaptcha(byte[] gif)
    {
        Color[,] img;
        using (var bmp = new Bitmap(new MemoryStream(gif))) img = Pixels(bmp);
        var beam = new[] { "" };
        for (int n = 0; n < 6; n++)
            beam = beam.SelectMany(p => "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ".Select(c => p + c))
                       .OrderBy(s => Cost(Render(s, img.GetLength(0), img.GetLength(1)), img, n == 5)).Take(3).ToArray();
        return beam[0];
    }

    // Over the columns up to the candidate's last ink (all of them for the full code), skipping the 1px silver border:
    // matched ink -1, any colour mismatch +2, so random noise pixels and the black lines cost every candidate alike.
    static int Cost(Color[,] r, Color[,] img, bool whole)
    {
        int w = r.GetLength(0), h = r.GetLength(1), last = whole ? w - 2 : 0, cost = 0;
        for (int x = 1; x < w - 1; x++) for (int y = 1; y < h - 1; y++) if (Diff(r[x, y], Color.White) > 30) last = Math.Max(last, x);
        for (int x = 1; x <= last; x++) for (int y = 1; y < h - 1; y++)
            cost += Diff(r[x, y], img[x, y]) > 30 ? 2 : Diff(r[x, y], Color.White) > 30 ? -1 : 0;
        return cost;
    }

    static int Diff(Color a, Color b) { return Math.Abs(a.R - b.R) + Math.Abs(a.G - b.G) + Math.Abs(a.B - b.B); }

    static Color[,] Render(string s, int w, int h)   // exactly as the site draws the code
    {
        using (var bmp = new Bitmap(w, h))
        using (var g = Graphics.FromImage(bmp))
        using (var font = new Font("Arial", 12f, FontStyle.Bold))
        using (var brush = new LinearGradientBrush(new Rectangle(0, 0, w, h), Color.Blue, Color.DarkRed, 1.2f, true))
        {
            g.Clear(Color.White);
            g.DrawString(s, font, brush, 2f, 2f);
            return Pixels(bmp);
        }
    }

    static Color[,] Pixels(Bitmap b)
    {
        var p = new Color[b.Width, b.Height];
        for (int x = 0; x < b.Width; x++) for (int y = 0; y < b.Height; y++) p[x, y] = b.GetPixel(x, y);
        return p;
    }
}
