// Stand-in for HiQPdf (the HTML to PDF converter the editor's report uses; not served). Not a
// browser engine: it lays out the page's text (headings bold and larger) and its local or inline
// images top to bottom, wrapped to the page, and writes a real PDF with PDFsharp, with the page
// size, orientation, password and permissions the report asks for. Only the members that
// GarroVo's PdfExportForm calls are here.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using HtmlAgilityPack;
using PdfSharp.Drawing;
using PdfSharp.Fonts;
using PdfSharp.Pdf;

namespace HiQPdf
{
    /// <summary>
    /// Walks the HTML tree and lays its words and images out in one column, with every font family
    /// drawn as DejaVu Sans. HiQPdf renders the page with a browser engine, so unlike it, this stub
    /// draws no style sheets, italics, colours or table grids, and only an inline display:none
    /// hides an element.
    /// </summary>
    public enum PdfPageOrientation
    {
        Portrait,
        Landscape
    }

    /// <summary>A page size in points (1/72 inch).</summary>
    public class PdfPageSize
    {
        public static readonly PdfPageSize A3 = new PdfPageSize(842, 1191);
        public static readonly PdfPageSize A4 = new PdfPageSize(595, 842);
        public static readonly PdfPageSize A5 = new PdfPageSize(420, 595);
        public static readonly PdfPageSize Letter = new PdfPageSize(612, 792);
        public static readonly PdfPageSize Legal = new PdfPageSize(612, 1008);

        public PdfPageSize(float width, float height)
        {
            Width = width;
            Height = height;
        }

        public float Width { get; }
        public float Height { get; }
    }

    public class PdfSecurityOptions
    {
        public string OpenPassword { get; set; } = string.Empty;
        public bool AllowPrinting { get; set; } = true;
        public bool AllowCopyContent { get; set; } = true;
        public bool AllowEditContent { get; set; } = true;
    }

    public class PdfDocumentOptions
    {
        public PdfPageSize PageSize { get; set; } = PdfPageSize.A4;
        public PdfPageOrientation PageOrientation { get; set; } = PdfPageOrientation.Portrait;
        public bool FontEmbedding { get; set; } = true;
        public PdfSecurityOptions Security { get; } = new PdfSecurityOptions();
    }

    public class HtmlToPdf
    {
        private const double MARGIN = 36;
        /// <summary>
        /// Each of these tags starts and ends a paragraph, so table rows and cells stack one under
        /// another and list items get no bullet or number, where HiQPdf's browser layout would lay
        /// them out as a grid or list.
        /// </summary>
        private static readonly string[] BLOCKS = { "p", "div", "h1", "h2", "h3", "h4", "h5", "h6", "li", "tr", "br", "table", "td", "blockquote" };

        public PdfDocumentOptions Document { get; } = new PdfDocumentOptions();

        /// <summary>Converts the html to a PDF file; relative image addresses are taken from baseUrl.</summary>
        public void ConvertHtmlToFile(string html, string baseUrl, string pdfFile)
        {
            if (GlobalFontSettings.FontResolver == null) GlobalFontSettings.FontResolver = new SystemFontResolver();
            var oHtml = new HtmlDocument();
            oHtml.LoadHtml(html ?? string.Empty);
            var oRoot = oHtml.DocumentNode.SelectSingleNode("//body") ?? oHtml.DocumentNode;

            using (var oPdf = new PdfDocument())
            {
                oPdf.Info.Title = HtmlEntity.DeEntitize(oHtml.DocumentNode.SelectSingleNode("//title")?.InnerText ?? string.Empty);
                var oWriter = new PageWriter(oPdf, Document, baseUrl);
                Walk(oRoot, oWriter);
                oWriter.Flush();
                oWriter.Close();
                var oSecurity = Document.Security;
                if (!string.IsNullOrEmpty(oSecurity.OpenPassword))
                {
                    oPdf.SecuritySettings.UserPassword = oSecurity.OpenPassword;
                    oPdf.SecuritySettings.OwnerPassword = Guid.NewGuid().ToString("N");
                    oPdf.SecuritySettings.PermitPrint = oSecurity.AllowPrinting;
                    oPdf.SecuritySettings.PermitExtractContent = oSecurity.AllowCopyContent;
                    oPdf.SecuritySettings.PermitModifyDocument = oSecurity.AllowEditContent;
                }
                oPdf.Save(pdfFile);
            }
        }

        private static void Walk(HtmlNode oNode, PageWriter oWriter)
        {
            foreach (var oChild in oNode.ChildNodes)
            {
                string sName = oChild.Name.ToLowerInvariant();
                if (oChild.NodeType == HtmlNodeType.Text)
                {
                    oWriter.AddText(HtmlEntity.DeEntitize(oChild.InnerText));
                    continue;
                }
                if (oChild.NodeType != HtmlNodeType.Element || sName == "script" || sName == "style" || sName == "title") continue;
                string sStyle = oChild.GetAttributeValue("style", string.Empty).Replace(" ", string.Empty).ToLowerInvariant();
                if (sStyle.Contains("display:none")) continue;
                if (sName == "img")
                {
                    oWriter.Flush();
                    // Only the width attribute sizes an image, and the height always follows the
                    // image's aspect ratio; the height attribute and CSS sizes are ignored, though
                    // a browser-based converter such as HiQPdf would honour them.
                    oWriter.AddImage(HtmlEntity.DeEntitize(oChild.GetAttributeValue("src", string.Empty)), oChild.GetAttributeValue("width", 0));
                    continue;
                }
                bool bBlock = BLOCKS.Contains(sName);
                if (bBlock) oWriter.Flush();
                int iHeading = sName.Length == 2 && sName[0] == 'h' && char.IsDigit(sName[1]) ? sName[1] - '0' : 0;
                bool bBold = iHeading > 0 || sName == "b" || sName == "strong";
                if (bBold) oWriter.BoldLevel++;
                if (iHeading > 0) oWriter.Heading = iHeading;
                Walk(oChild, oWriter);
                if (bBlock) oWriter.Flush();
                if (iHeading > 0) oWriter.Heading = 0;
                if (bBold) oWriter.BoldLevel--;
            }
        }

        /// <summary>Puts words and images on pages, top to bottom.</summary>
        private class PageWriter
        {
            private readonly PdfDocument m_oPdf;
            private readonly PdfDocumentOptions m_oOptions;
            private readonly string m_sBaseUrl;
            private readonly List<Tuple<string, bool, int>> m_lstWords = new List<Tuple<string, bool, int>>();
            private PdfPage m_oPage;
            private XGraphics m_oGfx;
            private double m_dY;

            public int BoldLevel;
            public int Heading;

            public PageWriter(PdfDocument oPdf, PdfDocumentOptions oOptions, string sBaseUrl)
            {
                m_oPdf = oPdf;
                m_oOptions = oOptions;
                m_sBaseUrl = sBaseUrl;
                NewPage();
            }

            private double Width => m_oPage.Width.Point - 2 * MARGIN;

            private void NewPage()
            {
                m_oGfx?.Dispose();
                m_oPage = m_oPdf.AddPage();
                bool bLandscape = m_oOptions.PageOrientation == PdfPageOrientation.Landscape;
                m_oPage.Width = XUnit.FromPoint(bLandscape ? m_oOptions.PageSize.Height : m_oOptions.PageSize.Width);
                m_oPage.Height = XUnit.FromPoint(bLandscape ? m_oOptions.PageSize.Width : m_oOptions.PageSize.Height);
                m_oGfx = XGraphics.FromPdfPage(m_oPage);
                m_dY = MARGIN;
            }

            private void Reserve(double dHeight)
            {
                if (m_dY + dHeight > m_oPage.Height.Point - MARGIN && m_dY > MARGIN) NewPage();
            }

            public void AddText(string sText)
            {
                foreach (string sWord in sText.Split(new[] { ' ', '\t', '\r', '\n', '\u00a0' }, StringSplitOptions.RemoveEmptyEntries))
                    m_lstWords.Add(Tuple.Create(sWord, BoldLevel > 0, Heading));
            }

            private XFont FontOf(Tuple<string, bool, int> oWord)
            {
                // Sizes are fixed in points rather than taken from CSS. For example, h1 gives 22 -
                // 2 = 20 and h3 gives 16, h6 would give 10 but is raised to 11, and body text is
                // 10.
                double dSize = oWord.Item3 > 0 ? Math.Max(11, 22 - 2 * oWord.Item3) : 10;
                var oOptions = new XPdfFontOptions(m_oOptions.FontEmbedding ? PdfFontEmbedding.EmbedCompleteFontFile : PdfFontEmbedding.TryComputeSubset);
                return new XFont("DejaVu Sans", dSize, oWord.Item2 ? XFontStyleEx.Bold : XFontStyleEx.Regular, oOptions);
            }

            /// <summary>Writes the words gathered so far as one wrapped paragraph.</summary>
            public void Flush()
            {
                var lstLine = new List<Tuple<string, bool, int>>();
                double dLine = 0;
                foreach (var oWord in m_lstWords)
                {
                    double dWidth = m_oGfx.MeasureString(oWord.Item1 + " ", FontOf(oWord)).Width;
                    if (dLine + dWidth > Width && lstLine.Count > 0)
                    {
                        WriteLine(lstLine);
                        lstLine.Clear();
                        dLine = 0;
                    }
                    lstLine.Add(oWord);
                    dLine += dWidth;
                }
                if (lstLine.Count > 0) WriteLine(lstLine);
                if (m_lstWords.Count > 0) m_dY += 4;
                m_lstWords.Clear();
            }

            private void WriteLine(List<Tuple<string, bool, int>> lstLine)
            {
                double dHeight = lstLine.Max(w => FontOf(w).GetHeight());
                Reserve(dHeight);
                double dX = MARGIN;
                foreach (var oWord in lstLine)
                {
                    XFont oFont = FontOf(oWord);
                    m_oGfx.DrawString(oWord.Item1, oFont, XBrushes.Black, new XPoint(dX, m_dY + oFont.GetHeight() * 0.8));
                    dX += m_oGfx.MeasureString(oWord.Item1 + " ", oFont).Width;
                }
                m_dY += dHeight;
            }

            /// <summary>Draws a local file, a file: address or a data: image; other addresses are left out.</summary>
            public void AddImage(string sSource, int iWidth)
            {
                Stream oStream = null;
                if (sSource.StartsWith("data:", StringComparison.OrdinalIgnoreCase))
                    oStream = new MemoryStream(Convert.FromBase64String(sSource.Substring(sSource.IndexOf(',') + 1)));
                else
                {
                    Uri oUri;
                    if (!Uri.TryCreate(sSource, UriKind.Absolute, out oUri) && !string.IsNullOrEmpty(m_sBaseUrl) && Uri.TryCreate(new Uri(m_sBaseUrl), sSource, out oUri)) { }
                    string sFile = oUri != null && oUri.IsFile ? oUri.LocalPath : sSource;
                    if (File.Exists(sFile)) oStream = File.OpenRead(sFile);
                }
                if (oStream == null) return;
                using (oStream)
                using (XImage oImage = XImage.FromStream(oStream))
                {
                    double dWidth = Math.Min(iWidth > 0 ? iWidth * 0.75 : oImage.PointWidth, Width);
                    double dHeight = oImage.PointHeight * dWidth / oImage.PointWidth;
                    Reserve(dHeight);
                    m_oGfx.DrawImage(oImage, MARGIN, m_dY, dWidth, dHeight);
                    m_dY += dHeight + 4;
                }
            }

            public void Close()
            {
                m_oGfx.Dispose();
            }
        }

        /// <summary>Every family is drawn with the system's DejaVu Sans (bold where asked).</summary>
        private class SystemFontResolver : IFontResolver
        {
            public FontResolverInfo ResolveTypeface(string familyName, bool bold, bool italic)
            {
                return new FontResolverInfo(bold ? "DejaVuSans-Bold" : "DejaVuSans");
            }

            public byte[] GetFont(string faceName)
            {
                string sFile = (Directory.Exists("/usr/share/fonts") ? Directory.EnumerateFiles("/usr/share/fonts", faceName + ".ttf", SearchOption.AllDirectories).FirstOrDefault() : null)
                    ?? Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Fonts), faceName.StartsWith("DejaVuSans-Bold") ? "arialbd.ttf" : "arial.ttf");
                return File.ReadAllBytes(sFile);
            }
        }
    }
}
