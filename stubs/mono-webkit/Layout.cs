// Stand-in for the browser engine's layout and drawing (part of mono-webkit.dll, see WebBrowser.cs).
// A plain flow: block elements stack top to bottom in their parent's box, table cells sit side by
// side in their row, inline content (text, inline elements, images) fills lines of one line height.
// A width comes from the width attribute or style, else from the parent; a height from an explicit
// height, an image's size, or the content. There is no CSS cascade beyond the inline style. Drawing
// shows backgrounds, box outlines and the text in one font, no images.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using A = AngleSharp.Dom;

namespace Mono.WebKit
{
    internal sealed class Layout
    {
        private static readonly Font TextFont = new Font(FontFamily.GenericSansSerif, 9f);
        private static readonly Graphics Measurer = Graphics.FromImage(new Bitmap(1, 1));
        private static readonly Dictionary<string, int> WordWidths = new Dictionary<string, int>();
        private static readonly Dictionary<string, Size> ImageSizes = new Dictionary<string, Size>();
        private static readonly HashSet<string> InlineTags = new HashSet<string>
        {
            "a", "abbr", "b", "big", "br", "button", "cite", "code", "em", "font", "i", "img", "input", "label",
            "s", "select", "small", "span", "strike", "strong", "sub", "sup", "textarea", "u"
        };
        private static readonly HashSet<string> HiddenTags = new HashSet<string> { "head", "script", "style", "title", "meta", "link", "template", "noscript" };

        private readonly Page m_oPage;
        private readonly ConditionalWeakTable<A.IElement, object> m_colBoxes = new ConditionalWeakTable<A.IElement, object>();
        private readonly List<Word> m_colWords = new List<Word>();
        private readonly List<A.IElement> m_colOrder = new List<A.IElement>();
        private readonly List<Decoration> m_colDecorations = new List<Decoration>();
        private Color m_tPageBack;
        private bool m_bValid;
        private Size m_tExtent;

        /// <summary>What Paint draws of an element's box, read from its attributes once a layout.</summary>
        private struct Decoration
        {
            internal Rectangle Box;
            internal Color Back, Border;
            internal bool Outline;
        }

        private struct Word
        {
            internal Rectangle Box;
            internal string Text;
            internal Color Color;
        }

        /// <summary>The line state of a run of inline content.</summary>
        private sealed class Flow
        {
            internal int Left, Right, X, Y, Top, LineHeight, Height;
            internal readonly List<Rectangle> Placed = new List<Rectangle>();

            internal Rectangle Place(int iWidth, int iHeight)
            {
                if (X > Left && X + iWidth > Right) NewLine();
                Rectangle tBox = new Rectangle(X, Y, iWidth, iHeight);
                X += iWidth;
                Height = Math.Max(Height, iHeight);
                Placed.Add(tBox);
                return tBox;
            }

            internal void NewLine()
            {
                Y += Height;
                X = Left;
                Height = LineHeight;
            }

            internal int End() => Placed.Count == 0 ? Top : Y + Height;
        }

        internal Layout(Page oPage) { m_oPage = oPage; }

        internal int LineHeight => (int)Math.Ceiling(TextFont.GetHeight());

        internal void Invalidate() => m_bValid = false;

        internal Size Extent
        {
            get
            {
                Ensure();
                return m_tExtent;
            }
        }

        internal Rectangle Box(A.IElement oElement)
        {
            Ensure();
            return m_colBoxes.TryGetValue(oElement, out object oBox) ? (Rectangle)oBox : Rectangle.Empty;
        }

        /// <summary>The innermost element whose box holds a page point; the body where none does.</summary>
        internal A.IElement ElementAt(Point tPage)
        {
            Ensure();
            for (int i = m_colOrder.Count - 1; i >= 0; i--)
            {
                if (Box(m_colOrder[i]).Contains(tPage)) return m_colOrder[i];
            }
            return m_oPage.Document.SourceNode is A.IDocument oDoc ? oDoc.Body ?? oDoc.DocumentElement : null;
        }

        private void Ensure()
        {
            if (m_bValid) return;
            m_bValid = true;
            m_colWords.Clear();
            m_colOrder.Clear();
            m_colDecorations.Clear();
            A.IDocument oDoc = (A.IDocument)m_oPage.Document.SourceNode;
            if (oDoc.Body == null)
            {
                m_tExtent = Size.Empty;
                m_tPageBack = Color.White;
                return;
            }
            int iWidth = m_oPage.Browser.ViewSize.Width;
            int iHeight = LayoutBox(oDoc.Body, 0, 0, iWidth, Color.Black);
            SetBox(oDoc.DocumentElement, new Rectangle(0, 0, iWidth, iHeight));
            m_colOrder.AddRange(oDoc.Body.GetElementsByTagName("*").Where(e => m_colBoxes.TryGetValue(e, out _)));
            m_tExtent = new Size(Math.Max(iWidth, m_colOrder.Select(e => Box(e).Right).DefaultIfEmpty(0).Max()), iHeight);
            m_tPageBack = BackColorOf(oDoc.Body);
            if (m_tPageBack.IsEmpty) m_tPageBack = Color.White;
            // Tables and images with no border colour get a dotted light-gray outline in Paint,
            // which browsers do not draw.
            m_colDecorations.AddRange(m_colOrder.Select(e => new Decoration { Box = Box(e), Back = BackColorOf(e), Border = BorderColorOf(e), Outline = e.LocalName == "table" || IsImage(e) }));
        }

        private void SetBox(A.IElement oElement, Rectangle tBox)
        {
            m_colBoxes.Remove(oElement);
            m_colBoxes.Add(oElement, tBox);
        }

        #region Layout

        private int LayoutChildren(A.IElement oParent, int x, int y, int iWidth, Color tColor)
        {
            int iY = y;
            Flow oFlow = null;
            foreach (A.INode oNode in oParent.ChildNodes)
            {
                A.IElement oElement = oNode as A.IElement;
                if (oElement != null && IsHidden(oElement)) continue;
                if (oElement != null && !IsInline(oElement))
                {
                    if (oFlow != null) iY = oFlow.End();
                    oFlow = null;
                    iY += oElement.LocalName == "tr" ? LayoutRow(oElement, x, iY, iWidth, tColor) : LayoutElement(oElement, x, iY, iWidth, tColor);
                }
                else if (oElement != null || oNode is A.IText)
                {
                    if (oFlow == null) oFlow = new Flow { Left = x, Right = x + iWidth, X = x, Y = iY, Top = iY, LineHeight = LineHeight, Height = LineHeight };
                    FlowNode(oNode, oFlow, tColor);
                }
            }
            if (oFlow != null) iY = oFlow.End();
            return iY - y;
        }

        /// <summary>A block element in its parent's box: its own width (else the parent's), aligned.</summary>
        private int LayoutElement(A.IElement oElement, int x, int y, int iAvailable, Color tColor)
        {
            int iWidth = Math.Max(0, Length(oElement, "width", iAvailable) ?? (IsImage(oElement) ? ImageSize(oElement).Width : iAvailable));
            string sAlign = Attribute(oElement, "align");
            if (sAlign.Length == 0 && oElement.LocalName == "table" && oElement.ParentElement != null)
            {
                sAlign = oElement.ParentElement.LocalName == "center" ? "center" : Attribute(oElement.ParentElement, "align");
            }
            if (StyleValue(oElement, "margin").EndsWith("auto") || StyleValue(oElement, "margin-left") == "auto") sAlign = "center";
            if (iWidth < iAvailable && sAlign == "center") x += (iAvailable - iWidth) / 2;
            else if (iWidth < iAvailable && sAlign == "right") x += iAvailable - iWidth;
            return LayoutBox(oElement, x, y, iWidth, tColor);
        }

        private int LayoutBox(A.IElement oElement, int x, int y, int iWidth, Color tColor)
        {
            int iHeight = IsImage(oElement) ? ImageSize(oElement).Height : LayoutChildren(oElement, x, y, iWidth, ColorOf(oElement, tColor));
            // A percentage height always comes back null here, because the whole passed is 0, so
            // it is dropped. Browsers resolve it when the parent's height is set.
            int? iExplicit = Length(oElement, "height", 0);
            if (iExplicit.HasValue) iHeight = IsImage(oElement) || oElement.LocalName != "table" && oElement.LocalName != "td" ? iExplicit.Value : Math.Max(iHeight, iExplicit.Value);
            SetBox(oElement, new Rectangle(x, y, iWidth, iHeight));
            return iHeight;
        }

        /// <summary>A table row: its cells side by side, a cell's own width first, the rest shared.</summary>
        private int LayoutRow(A.IElement oRow, int x, int y, int iWidth, Color tColor)
        {
            // Colspan and rowspan are not read, and each row shares out its own width. Columns
            // therefore need not line up from row to row, unlike browser table layout.
            A.IElement[] aoCells = oRow.Children.Where(c => (c.LocalName == "td" || c.LocalName == "th") && !IsHidden(c)).ToArray();
            int?[] aiWidths = aoCells.Select(c => Length(c, "width", iWidth)).ToArray();
            int iFree = aiWidths.Count(w => !w.HasValue);
            int iRest = Math.Max(0, iWidth - aiWidths.Sum(w => w ?? 0));
            int iHeight = 0, iX = x;
            for (int i = 0; i < aoCells.Length; i++)
            {
                int iCell = aiWidths[i] ?? iRest / iFree;
                iHeight = Math.Max(iHeight, LayoutBox(aoCells[i], iX, y, iCell, ColorOf(oRow, tColor)));
                iX += iCell;
            }
            iHeight = Math.Max(iHeight, Length(oRow, "height", 0) ?? 0);
            foreach (A.IElement oCell in aoCells)
            {
                Rectangle tCell = Box(oCell);
                SetBox(oCell, new Rectangle(tCell.X, tCell.Y, tCell.Width, iHeight));
            }
            SetBox(oRow, new Rectangle(x, y, Math.Max(iWidth, iX - x), iHeight));
            return iHeight;
        }

        private void FlowNode(A.INode oNode, Flow oFlow, Color tColor)
        {
            if (oNode is A.IText oText)
            {
                int iSpace = WordWidth("a a") - WordWidth("aa");
                // Text is split on white space and rejoined with single spaces, so a pre element's
                // line breaks and runs of spaces are lost, where browsers keep them.
                foreach (string sWord in oText.Data.Split(new[] { ' ', '\t', '\r', '\n', '\f' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    if (oFlow.X > oFlow.Left) oFlow.X += iSpace;
                    m_colWords.Add(new Word { Box = oFlow.Place(WordWidth(sWord), LineHeight), Text = sWord, Color = tColor });
                }
                return;
            }
            A.IElement oElement = (A.IElement)oNode;
            if (IsHidden(oElement)) return;
            Point tStart = new Point(oFlow.X, oFlow.Y);
            int iFirst = oFlow.Placed.Count;
            if (oElement.LocalName == "br") oFlow.NewLine();
            else if (IsImage(oElement))
            {
                Size tSize = ImageSize(oElement);
                oFlow.Place(Length(oElement, "width", oFlow.Right - oFlow.Left) ?? tSize.Width, tSize.Height);
            }
            else
            {
                Color tInner = ColorOf(oElement, tColor);
                foreach (A.INode oChild in oElement.ChildNodes) FlowNode(oChild, oFlow, tInner);
            }
            Rectangle tBox = new Rectangle(tStart, new Size(0, LineHeight));
            for (int i = iFirst; i < oFlow.Placed.Count; i++) tBox = i == iFirst ? oFlow.Placed[i] : Rectangle.Union(tBox, oFlow.Placed[i]);
            SetBox(oElement, tBox);
        }

        /// <summary>
        /// Only display:none hides. An element with visibility:hidden is still drawn with its text,
        /// where browsers keep its space but draw nothing.
        /// </summary>
        private static bool IsHidden(A.IElement oElement) => HiddenTags.Contains(oElement.LocalName) || StyleValue(oElement, "display") == "none";

        private static bool IsImage(A.IElement oElement) => oElement.LocalName == "img";

        /// <summary>Inline by its tag or its display, and holding no block element.</summary>
        private static bool IsInline(A.IElement oElement)
        {
            string sDisplay = StyleValue(oElement, "display");
            if (sDisplay == "block" || sDisplay == "table") return false;
            if (!sDisplay.StartsWith("inline") && !InlineTags.Contains(oElement.LocalName)) return false;
            return oElement.GetElementsByTagName("*").All(e => InlineTags.Contains(e.LocalName) || IsHidden(e));
        }

        private static int WordWidth(string sWord)
        {
            if (!WordWidths.TryGetValue(sWord, out int iWidth))
            {
                iWidth = (int)Math.Ceiling(Measurer.MeasureString(sWord, TextFont, PointF.Empty, StringFormat.GenericTypographic).Width);
                WordWidths[sWord] = iWidth;
            }
            return iWidth;
        }

        /// <summary>An image's size: its width and height, else its picture's (a local file or data address), scaled to one given side.</summary>
        private static Size ImageSize(A.IElement oImage)
        {
            int? iWidth = Length(oImage, "width", 0), iHeight = Length(oImage, "height", 0);
            if (iWidth.HasValue && iHeight.HasValue) return new Size(iWidth.Value, iHeight.Value);
            Size tNatural = NaturalSize(oImage.GetAttribute("src") ?? string.Empty);
            if (iWidth.HasValue) return new Size(iWidth.Value, tNatural.Width == 0 ? 0 : tNatural.Height * iWidth.Value / tNatural.Width);
            if (iHeight.HasValue) return new Size(tNatural.Height == 0 ? 0 : tNatural.Width * iHeight.Value / tNatural.Height, iHeight.Value);
            return tNatural;
        }

        private static Size NaturalSize(string sSource)
        {
            if (ImageSizes.TryGetValue(sSource, out Size tSize)) return tSize;
            try
            {
                Stream oStream = null;
                if (sSource.StartsWith("data:", StringComparison.OrdinalIgnoreCase) && sSource.Contains(";base64,"))
                {
                    oStream = new MemoryStream(Convert.FromBase64String(sSource.Substring(sSource.IndexOf(";base64,") + 8)));
                }
                else if (Uri.TryCreate(sSource, UriKind.Absolute, out Uri oUri) && oUri.IsFile && File.Exists(oUri.LocalPath))
                {
                    oStream = File.OpenRead(oUri.LocalPath);
                }
                if (oStream != null)
                {
                    using (oStream)
                    using (Image oImage = Image.FromStream(oStream, false, false)) tSize = oImage.Size;
                }
            }
            catch (Exception ex) when (ex is ArgumentException || ex is IOException || ex is FormatException || ex is UnauthorizedAccessException)
            {
                tSize = Size.Empty;
            }
            ImageSizes[sSource] = tSize;
            return tSize;
        }

        #endregion

        #region Attributes and inline style

        private static string Attribute(A.IElement oElement, string sName) => (oElement.GetAttribute(sName) ?? string.Empty).Trim().ToLowerInvariant();

        /// <summary>A property of the element's inline style, lower case.</summary>
        private static string StyleValue(A.IElement oElement, string sName)
        {
            foreach (string sPart in (oElement.GetAttribute("style") ?? string.Empty).Split(';'))
            {
                int i = sPart.IndexOf(':');
                if (i > 0 && sPart.Substring(0, i).Trim().Equals(sName, StringComparison.OrdinalIgnoreCase)) return sPart.Substring(i + 1).Trim().ToLowerInvariant();
            }
            return string.Empty;
        }

        /// <summary>A width or height from the inline style or the attribute: pixels, or a share of iWhole.</summary>
        private static int? Length(A.IElement oElement, string sName, int iWhole)
        {
            string sValue = StyleValue(oElement, sName);
            if (sValue.Length == 0 || sValue == "auto") sValue = Attribute(oElement, sName);
            sValue = sValue.Replace("!important", string.Empty).Trim();
            bool bShare = sValue.EndsWith("%");
            // A unit other than px or % fails to parse, so the length counts as absent. For
            // example, 2em, 12pt and 1rem all give null, where browsers convert these units.
            if (!double.TryParse(sValue.TrimEnd('%').Replace("px", string.Empty), NumberStyles.Float, CultureInfo.InvariantCulture, out double dValue)) return null;
            if (bShare) return iWhole == 0 ? (int?)null : (int)(iWhole * dValue / 100);
            return (int)dValue;
        }

        private static Color ParseColor(string sValue)
        {
            sValue = sValue.Trim();
            if (sValue.Length == 0 || sValue == "transparent" || sValue == "none" || sValue == "inherit") return Color.Empty;
            try
            {
                if (sValue.StartsWith("rgb"))
                {
                    // Only the first three numbers are read, so an rgba alpha is dropped and the
                    // colour is painted opaque, where browsers blend it. Percentage parts throw
                    // and give no colour.
                    int[] aiParts = sValue.Substring(sValue.IndexOf('(') + 1).TrimEnd(')').Split(',').Take(3).Select(p => int.Parse(p.Trim(), CultureInfo.InvariantCulture)).ToArray();
                    return Color.FromArgb(aiParts[0], aiParts[1], aiParts[2]);
                }
                if (!sValue.StartsWith("#") && sValue.All(char.IsLetterOrDigit) && sValue.Length == 6 && sValue.All(Uri.IsHexDigit)) sValue = "#" + sValue;
                Color tColor = ColorTranslator.FromHtml(sValue);
                return tColor.A == 0 && !tColor.IsNamedColor ? Color.Empty : tColor;
            }
            catch (Exception ex) when (ex is FormatException || ex is ArgumentException || ex is IndexOutOfRangeException || ex is OverflowException)
            {
                return Color.Empty;
            }
        }

        /// <summary>The first colour among the words of a shorthand (background, border, outline).</summary>
        private static Color ColorIn(string sValue)
        {
            foreach (string sPart in System.Text.RegularExpressions.Regex.Matches(sValue, @"rgba?\([^)]*\)|[#\w]+").Cast<System.Text.RegularExpressions.Match>().Select(m => m.Value))
            {
                if (sPart == "none" || sPart == "0" || sPart == "0px") return Color.Empty;
                if (char.IsDigit(sPart[0]) && !sPart.All(Uri.IsHexDigit)) continue;
                Color tColor = ParseColor(sPart);
                if (!tColor.IsEmpty) return tColor;
            }
            return Color.Empty;
        }

        private static Color ColorOf(A.IElement oElement, Color tInherited)
        {
            Color tColor = ParseColor(StyleValue(oElement, "color"));
            if (tColor.IsEmpty && oElement.LocalName == "font") tColor = ParseColor(Attribute(oElement, "color"));
            return tColor.IsEmpty ? tInherited : tColor;
        }

        private static Color BackColorOf(A.IElement oElement)
        {
            Color tColor = ParseColor(Attribute(oElement, "bgcolor"));
            if (tColor.IsEmpty) tColor = ParseColor(StyleValue(oElement, "background-color"));
            if (tColor.IsEmpty) tColor = ColorIn(StyleValue(oElement, "background"));
            return tColor;
        }

        private static Color BorderColorOf(A.IElement oElement)
        {
            foreach (string sName in new[] { "outline", "border", "border-color" })
            {
                Color tColor = ColorIn(StyleValue(oElement, sName));
                if (!tColor.IsEmpty) return tColor;
            }
            return Attribute(oElement, "border").Length > 0 && Attribute(oElement, "border") != "0" ? Color.Gray : Color.Empty;
        }

        #endregion

        /// <summary>Draws the visible part of the page: backgrounds, outlines, then the text.</summary>
        internal void Paint(Graphics g, Size tView, int iScrollLeft, int iScrollTop)
        {
            Ensure();
            g.Clear(m_tPageBack);
            GraphicsState oState = g.Save();
            g.TranslateTransform(-iScrollLeft, -iScrollTop);
            Rectangle tVisible = new Rectangle(iScrollLeft, iScrollTop, tView.Width, tView.Height);
            using (Pen oOutline = new Pen(Color.LightGray) { DashStyle = DashStyle.Dot })
            {
                foreach (Decoration oDecoration in m_colDecorations)
                {
                    Rectangle tBox = oDecoration.Box;
                    if (!tBox.IntersectsWith(tVisible)) continue;
                    if (!oDecoration.Back.IsEmpty) using (Brush oBrush = new SolidBrush(oDecoration.Back)) g.FillRectangle(oBrush, tBox);
                    if (!oDecoration.Border.IsEmpty) using (Pen oPen = new Pen(oDecoration.Border)) g.DrawRectangle(oPen, tBox.X, tBox.Y, tBox.Width - 1, tBox.Height - 1);
                    else if (oDecoration.Outline) g.DrawRectangle(oOutline, tBox.X, tBox.Y, tBox.Width - 1, tBox.Height - 1);
                }
            }
            foreach (Word oWord in m_colWords)
            {
                if (!oWord.Box.IntersectsWith(tVisible)) continue;
                using (Brush oBrush = new SolidBrush(oWord.Color)) g.DrawString(oWord.Text, TextFont, oBrush, oWord.Box.Location, StringFormat.GenericTypographic);
            }
            g.Restore(oState);
        }
    }
}
