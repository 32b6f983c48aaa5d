/*
 * Drives the running example page over HTTP as a browser would. Each Browser keeps one HttpClient,
 * which holds one session cookie, keeps the last HTML it received, and posts forms back with that
 * page's hidden fields. The tests check the JPEG data URI and the embedded resources, the failure
 * and refresh paths, and the five-failure robot panel together with the line written to the
 * attempts log.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

// Through the example page that webhost.sh serves on 127.0.0.1:8082, as a browser would use it.
public class CaptchaWebTests
{
    const string Page = "http://127.0.0.1:8082/Default.aspx";
    /// <summary>
    /// This is the log file read by the five-failure test, five folders up from the test binaries.
    /// It holds one tab-separated line per logged attempt.
    /// </summary>
    static readonly string Attempts = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
        "..", "..", "..", "..", "..", "stubs", "sw_Tbl_CodigoCaptcha", "App_Data", "intentos.txt"));

    /// <summary>One browser session: keeps the cookie and posts back the page's hidden fields.</summary>
    class Browser : IDisposable
    {
        readonly HttpClient client = new HttpClient();
        public string Html;

        public Browser() { Html = client.GetStringAsync(Page).Result; }

        /// <summary>
        /// Rendered IDs carry the Captcha_ prefix of the control on the page. When the image is not
        /// rendered, the match fails and an empty string is returned.
        /// </summary>
        public string Image => Regex.Match(Html, "id=\"Captcha_imgCaptchaId\" src=\"data:image/jpg;base64,([^\"]+)\"").Groups[1].Value;
        /// <summary>
        /// A hidden panel is not rendered at all, so finding its id is how the tests read
        /// visibility.
        /// </summary>
        public bool Shows(string id) => Html.Contains("id=\"Captcha_" + id + "\"");
        public string Text(string id) => Regex.Match(Html, "<span id=\"Captcha_" + id + "\"[^>]*>([^<]*)</span>").Groups[1].Value;
        public string Get(string url) => client.GetStringAsync(url).Result;

        public void PostBack(string target, params string[] fields)
        {
            // Collects the hidden inputs, such as the view state and event validation, and decodes
            // their entities so the server accepts the postback.
            var form = Regex.Matches(Html, "<input type=\"hidden\" name=\"(\\w+)\" id=\"\\w+\" value=\"([^\"]*)\"")
                .Cast<Match>().ToDictionary(m => m.Groups[1].Value, m => System.Net.WebUtility.HtmlDecode(m.Groups[2].Value));
            // Setting __EVENTTARGET to a LinkButton's name makes the server raise that button's
            // Click.
            form["__EVENTTARGET"] = target;
            // The fields come in name and value pairs, so an odd count would throw.
            for (int i = 0; i < fields.Length; i += 2) form[fields[i]] = fields[i + 1];
            Html = client.PostAsync(Page, new FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result;
        }

        public void Validate(string answer) => PostBack("Captcha$ValidarCaptchaId", "Captcha$txtCaptchaId", answer);

        public void Dispose() => client.Dispose();
    }

    [Fact]
    public void ShowsAJpegCaptchaAndItsResourcesLoad()
    {
        using (var b = new Browser())
        {
            var jpeg = Convert.FromBase64String(b.Image);
            // 0xFF 0xD8 is the JPEG start-of-image marker.
            Assert.Equal(new byte[] { 0xFF, 0xD8 }, jpeg.Take(2));
            Assert.Contains("maxlength=\"10\"", b.Html);
            var resources = Regex.Matches(b.Html, "(?:src|href)=\"(/WebResource\\.axd\\?[^\"]+)\"").Cast<Match>()
                .Select(m => System.Net.WebUtility.HtmlDecode(m.Groups[1].Value)).Distinct().ToList();
            // Distinct leaves four: the help image, the refresh image, the stylesheet and the
            // script.
            Assert.Equal(4, resources.Count);
            var bodies = resources.Select(r => b.Get("http://127.0.0.1:8082" + r)).ToList();
            Assert.Contains(bodies, x => x.Contains(".modalDialog:target"));
            Assert.Equal(2, bodies.Count(x => x.StartsWith("\u0089PNG") || x.Contains("PNG")));
        }
    }

    [Fact]
    public void WrongAnswerRaisesFailureAndDrawsANewImage_RefreshToo()
    {
        using (var b = new Browser())
        {
            var first = b.Image;
            b.Validate("NOPE");
            Assert.Equal("El texto no coincide, intente con la nueva imagen.", b.Text("lblCMessageId"));
            Assert.False(b.Shows("PnlCapchaValidadaId"));
            Assert.NotEqual(first, b.Image);
            var second = b.Image;
            b.PostBack("Captcha$RefreshId");
            Assert.True(b.Shows("pnpCapchaId"));
            Assert.NotEqual(second, b.Image);
        }
    }

    [Fact]
    public void FiveFailuresBringTheRobotPanelAndLogOneAttempt_EnviarNeedsTheTick()
    {
        // The count is taken first because the file may already hold lines from earlier runs.
        int before = File.Exists(Attempts) ? File.ReadAllLines(Attempts).Length : 0;
        using (var b = new Browser())
        {
            // The first four failures only raise the stored count, so the captcha panel stays.
            for (int i = 1; i <= 4; i++)
            {
                b.Validate("MAL" + i);
                Assert.True(b.Shows("pnpCapchaId"));
            }
            // The fifth failure crosses the threshold, and the empty answer is logged as "--".
            b.Validate("");
            Assert.True(b.Shows("PnlNoSoyRobotId"));
            Assert.False(b.Shows("pnpCapchaId"));
            var lines = File.ReadAllLines(Attempts);
            Assert.Equal(before + 1, lines.Length);
            var fields = lines.Last().Split('\t');
            // Field 2 is the previous answer, which differs on each run, so it is only matched by
            // shape.
            Assert.Equal(new[] { "1", "1", "--", "USER_WEB", "DBDATPERSIT" }, new[] { fields[0], fields[1], fields[3], fields[4], fields[5] });
            Assert.Matches("^[A-Z0-9]{6}$", fields[2]);

            // Posting Enviar without the checkbox field counts as unticked, so the warning shows
            // and the robot panel stays.
            b.PostBack("Captcha$btnEnviarId");
            Assert.Equal("Por favor seleccione la casilla, para comprobar que no es un robot.", b.Text("lblMsjNosoyRobotId"));
            Assert.True(b.Shows("PnlNoSoyRobotId"));
            b.PostBack("Captcha$btnEnviarId", "Captcha$chkNoSoyRobotId", "on");
            Assert.True(b.Shows("pnpCapchaId"));
            Assert.False(b.Shows("PnlNoSoyRobotId"));
        }
    }
}
