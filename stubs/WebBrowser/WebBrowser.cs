// Stand-in for OpenNETCF.Windows.Forms.WebBrowser, only the members JalleDex calls: no renderer,
// it shows the text of the local page that a file: URL names, without the markup.
using System;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace OpenNETCF.Windows.Forms
{
    public class WebBrowser : Control
    {
        readonly RichTextBox page = new RichTextBox { ReadOnly = true, Dock = DockStyle.Fill };

        public WebBrowser() { Controls.Add(page); }

        public bool EnableContextMenu { get; set; }

        public Uri Url
        {
            get => url;
            set { url = value; if (value != null) Show(value); }
        }
        Uri url;

        // frmHelp puts a backslash before the file name.
        public void Navigate(string url) => Url = new Uri(url.Replace('\\', '/'));

        void Show(Uri url)
        {
            try
            {
                page.Text = PlainText(File.ReadAllText(url.LocalPath));
            }
            catch (IOException e)
            {
                // A browser shows an error page rather than failing.
                page.Text = e.Message;
            }
        }

        static string PlainText(string html)
        {
            string s = Regex.Replace(html, @"<(head|script|style)\b.*?</\1\s*>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"\s+", " ");
            s = Regex.Replace(s, @"<(br|/p|/h\d|/li|/tr|/div|/ul)\b[^>]*>\s*", "\n", RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"<li\b[^>]*>", "- ", RegexOptions.IgnoreCase);
            s = WebUtility.HtmlDecode(Regex.Replace(s, "<[^>]*>", ""));
            return Regex.Replace(s, @" *\n *", "\n").Trim();
        }
    }
}
