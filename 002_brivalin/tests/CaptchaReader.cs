using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Linq;

// Reads the code off checkcode.aspx's image as a user does: renders candidate prefixes with the page's font and brush
// and keeps, character by character, the best match (looking one character ahead).
public static class CaptchaReader
{
    const string Chars = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ";

    public static string ReadCaptcha(byte[] gif)
    {
        bool[,] img;
        using (var bmp = new Bitmap(new MemoryStream(gif))) img = Ink(bmp);
        int w = img.GetLength(0), h = img.GetLength(1);
        var cache = new Dictionary<string, bool[,]>();
        Func<string, bool[,]> render = s => cache.ContainsKey(s) ? cache[s] : (cache[s] = Render(s, w, h));
        Func<string, int> score = s =>   // how well the last char of s matches the image, over the columns it changes
        {
            bool[,] ink = render(s), prev = render(s.Substring(0, s.Length - 1));
            int x0 = w, x1 = -1, sc = 0;
            for (int x = 0; x < w; x++) for (int y = 0; y < h; y++)
                if (ink[x, y] != prev[x, y]) { x0 = Math.Min(x0, x); x1 = Math.Max(x1, x); }
            for (int x = x0; x <= x1; x++) for (int y = 0; y < h; y++)
                if (ink[x, y]) sc += img[x, y] ? 1 : -1; else if (img[x, y]) sc--;
            return x1 < 0 ? int.MinValue / 4 : sc;
        };
        string code = "";
        for (int n = 0; n < 6; n++)
            code = Chars.Select(c => code + c).OrderByDescending(score).Take(4)
                .OrderByDescending(s => score(s) + (n < 5 ? Chars.Max(c => score(s + c)) : 0)).First();
        return code;
    }

    static bool[,] Render(string s, int w, int h)
    {
        using (var bmp = new Bitmap(w, h))
        using (var g = Graphics.FromImage(bmp))
        using (var font = new Font("Arial", 12f, FontStyle.Bold))
        using (var brush = new LinearGradientBrush(new Rectangle(0, 0, w, h), Color.Blue, Color.DarkRed, 1.2f, true))
        {
            g.Clear(Color.White);
            g.DrawString(s, font, brush, 2f, 2f);
            return Ink(bmp);
        }
    }

    // Text is blue..dark red (green ~0); white, black lines and the silver border have R≈G≈B. Border pixels are ignored.
    static bool[,] Ink(Bitmap b)
    {
        var ink = new bool[b.Width, b.Height];
        for (int x = 1; x < b.Width - 1; x++) for (int y = 1; y < b.Height - 1; y++)
        {
            Color c = b.GetPixel(x, y);
            ink[x, y] = Math.Max(c.R, c.B) - c.G > 60;
        }
        return ink;
    }
}
