/*
 * Serves a check-code image. Page_Load first generates a six-character code and saves it in
 * Session["CheckCode"], then draws it as a GIF and writes the bytes as the whole response.
 * Generating before drawing matters because the login page compares its input against that session
 * value. Each later image request replaces the stored code.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Security.Cryptography;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

public class CheckCode : Page, IRequiresSessionState
{
    protected HtmlForm form1;

    private void CreateCheckCodeImage(string checkCode)
    {
        // A null or blank code writes no image at all.
        if ((checkCode != null) && (checkCode.Trim() != string.Empty))
        {
            // Width grows by 12.5 pixels per character, rounded up, so six characters give a 75 by
            // 22 image.
            Bitmap image = new Bitmap((int) Math.Ceiling(checkCode.Length * 12.5), 22);
            Graphics graphics = Graphics.FromImage(image);
            try
            {
                Random random = new Random();
                graphics.Clear(Color.White);
                // Two random black lines before the text and 100 random-coloured pixels after it
                // add noise over the drawn code.
                for (int i = 0; i < 2; i++)
                {
                    int x1 = random.Next(image.Width);
                    int x2 = random.Next(image.Width);
                    int y1 = random.Next(image.Height);
                    int y2 = random.Next(image.Height);
                    graphics.DrawLine(new Pen(Color.Black), x1, y1, x2, y2);
                }
                Font font = new Font("Arial", 12f, FontStyle.Bold);
                LinearGradientBrush brush = new LinearGradientBrush(new Rectangle(0, 0, image.Width, image.Height), Color.Blue, Color.DarkRed, 1.2f, true);
                graphics.DrawString(checkCode, font, brush, 2f, 2f);
                for (int j = 0; j < 100; j++)
                {
                    int x = random.Next(image.Width);
                    int y = random.Next(image.Height);
                    image.SetPixel(x, y, Color.FromArgb(random.Next()));
                }
                // The border is drawn at Width-1 and Height-1 so it stays inside the bitmap.
                graphics.DrawRectangle(new Pen(Color.Silver), 0, 0, image.Width - 1, image.Height - 1);
                MemoryStream stream = new MemoryStream();
                image.Save(stream, ImageFormat.Gif);
                // Clearing the content first removes any markup already buffered, so only the GIF
                // bytes are sent.
                base.Response.ClearContent();
                base.Response.ContentType = "image/Gif";
                base.Response.BinaryWrite(stream.ToArray());
            }
            finally
            {
                graphics.Dispose();
                image.Dispose();
            }
        }
    }

    private string GenerateCheckCode()
    {
        string str = string.Empty;
        byte[] buffer = new byte[4];
        using (RandomNumberGenerator random = RandomNumberGenerator.Create())
        {
            for (int i = 0; i < 6; i++)
            {
                random.GetBytes(buffer);
                // Masking with int.MaxValue clears the sign bit, so the modulo results below are
                // never negative.
                int number = BitConverter.ToInt32(buffer, 0) & int.MaxValue;
                // An even number gives a digit and an odd one gives a letter: 14 gives '4', and 27
                // gives 'B' (27 % 26 = 1). Because of the parity, digits are always even and
                // letters always sit at odd offsets from 'A'.
                char ch = (number % 2) == 0 ? ((char) ('0' + (number % 10))) : ((char) ('A' + (number % 26)));
                str = str + ch.ToString();
            }
        }
        base.Session["CheckCode"] = str;
        return str;
    }

    protected void Page_Load(object sender, EventArgs e)
    {
        this.CreateCheckCodeImage(this.GenerateCheckCode());
    }
}
