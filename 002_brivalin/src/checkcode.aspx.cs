using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Security.Cryptography;
using System.Web;
using System.Web.Profile;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

public class CheckCode : Page, IRequiresSessionState
{
    protected HtmlForm form1;

    protected DefaultProfile Profile
    {
        get
        {
            return (DefaultProfile)HttpContext.Current.Profile;
            }
    }

    protected HttpApplication ApplicationInstance
    {
        get
        {
            return base.Context.ApplicationInstance;
        }
    }

    private void CreateCheckCodeImage(string checkCode)
    {
        if ((checkCode != null) && (checkCode.Trim() != string.Empty))
        {
            Bitmap image = new Bitmap((int) Math.Ceiling(checkCode.Length * 12.5), 22);
            Graphics graphics = Graphics.FromImage(image);
            try
            {
                Random random = new Random();
                graphics.Clear(Color.White);
                for (int i = 0; i < 2; i++)
                {
                    int x = random.Next(image.Width);
                    int num3 = random.Next(image.Width);
                    int y = random.Next(image.Height);
                    int num5 = random.Next(image.Height);
                    graphics.DrawLine(new Pen(Color.Black), x, y, num3, num5);
                }
                Font font = new Font("Arial", 12f, FontStyle.Bold);
                LinearGradientBrush brush = new LinearGradientBrush(new Rectangle(0, 0, image.Width, image.Height), Color.Blue, Color.DarkRed, 1.2f, true);
                graphics.DrawString(checkCode, font, brush, 2f, 2f);
                for (int j = 0; j < 100; j++)
                {
                    int num6 = random.Next(image.Width);
                    int num7 = random.Next(image.Height);
                    image.SetPixel(num6, num7, Color.FromArgb(random.Next()));
                }
                graphics.DrawRectangle(new Pen(Color.Silver), 0, 0, image.Width - 1, image.Height - 1);
                MemoryStream stream = new MemoryStream();
                image.Save(stream, ImageFormat.Gif);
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
                int num2 = BitConverter.ToInt32(buffer, 0) & int.MaxValue;
                char ch = (num2 % 2) == 0 ? ((char) ('0' + (num2 % 10))) : ((char) ('A' + (num2 % 26)));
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
