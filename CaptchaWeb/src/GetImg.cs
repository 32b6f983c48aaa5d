/*
 * Decrypts the text passed in and draws it on a bitmap of the given pixel size over twelve random
 * semi-transparent lines, then returns the JPEG bytes in a MemoryStream. Each letter gets its own
 * small random vertical shift and rotation.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using CaptchaDotNet2.Security.Cryptography;

namespace CaptchaWeb
{
    /// <summary>
    /// Draws the captcha image: the text decrypted from what CaptchaWeb hands over, slightly
    /// rotated letter by letter over a noisy background, as a JPEG of the requested size.
    /// </summary>
    public class GetImg
    {
        public MemoryStream GetImage(string width, string height, string encryptedText, string color)
        {
            // The same password and salt that CaptchaWeb.SetCaptcha encrypts with.
            string text = Encryptor.Decrypt(encryptedText, "CAPTCHA_PASSWORD_PLACEHOLDER", Convert.FromBase64String("U0FMVF8x"));
            // Width and height arrive as strings and are parsed here, so non-numeric text throws a
            // FormatException.
            int w = int.Parse(width), h = int.Parse(height);
            var random = new Random();
            using (var bitmap = new Bitmap(w, h))
            using (var g = Graphics.FromImage(bitmap))
            {
                g.SmoothingMode = SmoothingMode.AntiAlias;
                g.Clear(ColorTranslator.FromHtml(color));
                using (var noise = new Pen(Color.FromArgb(120, Color.SteelBlue), 1))
                    for (int i = 0; i < 12; i++)
                        g.DrawLine(noise, random.Next(w), random.Next(h), random.Next(w), random.Next(h));
                // Letters are spaced evenly with one spare slot. For 305 px and six letters, step
                // = 305 / 7 ≈ 43.6, so the first letter starts near x = 26 and the last near x =
                // 244.
                float step = (float)w / (text.Length + 1);
                // The font height follows the image height. For 92 px it is 92 × 0.45 = 41.4 px.
                using (var font = new Font(FontFamily.GenericSansSerif, h * 0.45f, FontStyle.Bold, GraphicsUnit.Pixel))
                using (var brush = new SolidBrush(Color.FromArgb(40, 40, 90)))
                {
                    for (int i = 0; i < text.Length; i++)
                    {
                        // Save and Restore undo each letter's shift and rotation, so the next
                        // letter is placed from the untransformed origin.
                        var state = g.Save();
                        g.TranslateTransform(step * (i + 0.6f), h * 0.25f + random.Next(-5, 6));
                        g.RotateTransform(random.Next(-15, 16));
                        g.DrawString(text[i].ToString(), font, brush, 0, 0);
                        g.Restore(state);
                    }
                }
                var image = new MemoryStream();
                bitmap.Save(image, ImageFormat.Jpeg);
                return image;
            }
        }
    }
}
