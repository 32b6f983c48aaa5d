using System;
using System.Security.Cryptography;

namespace CaptchaWeb
{
    /// <summary>
    /// The captcha answer: six characters from a set without look-alikes (no 0/O, 1/I/l), so it
    /// fits the text box's MaxLength of 10 and can be read back from the image.
    /// </summary>
    public static class RandomText
    {
        const string Characters = "ABCDEFGHJKLMNPQRSTUVWXYZ23456789";
        const int Length = 6;

        public static string Generate()
        {
            var bytes = new byte[Length];
            using (var rng = RandomNumberGenerator.Create())
                rng.GetBytes(bytes);
            var text = new char[Length];
            for (int i = 0; i < Length; i++)
                text[i] = Characters[bytes[i] % Characters.Length];
            return new string(text);
        }
    }
}
