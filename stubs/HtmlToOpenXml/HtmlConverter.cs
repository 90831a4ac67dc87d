// Stand-in for the HtmlToOpenXml package (not served by any package source): turns the HTML that
// HtmlWrapper writes (p, b, u, s, ol, ul, li, hr and plain text lines in lists) into Word
// paragraphs, with HtmlAgilityPack and DocumentFormat.OpenXml.
using System.Net;
using System.Text.RegularExpressions;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using HtmlAgilityPack;

namespace HtmlToOpenXml
{
    /// <summary>
    /// The HtmlToOpenXml library also builds tables, images, hyperlinks, heading styles and italic
    /// runs; this stub handles only the tags named above it and just walks any other element for
    /// its text.
    /// </summary>
    public class HtmlConverter
    {
        private readonly MainDocumentPart _mainPart;

        public HtmlConverter(MainDocumentPart mainPart)
        {
            // The main part is stored but never written to, whereas the library adds its list
            // numbering definitions to it.
            _mainPart = mainPart;
        }

        public IList<OpenXmlCompositeElement> Parse(string html)
        {
            var document = new HtmlDocument();
            document.LoadHtml(html ?? string.Empty);
            var result = new List<OpenXmlCompositeElement>();
            ParseBlock(document.DocumentNode, result, new List<ListLevel>());
            return result;
        }

        private sealed class ListLevel
        {
            public bool Numbered;
            public int Counter;
        }

        private sealed class RunStyle
        {
            public bool Bold;
            public bool Underline;
            public bool Strike;
            public int? FontSize;
            public string? FontFamily;

            public RunStyle With(Action<RunStyle> change)
            {
                var copy = (RunStyle)MemberwiseClone();
                change(copy);
                return copy;
            }
        }

        private void ParseBlock(HtmlNode node, List<OpenXmlCompositeElement> result, List<ListLevel> lists, bool nestedOnly = false)
        {
            foreach (var child in node.ChildNodes)
            {
                // An unclosed li holds the items after it: its own text is its paragraph, the
                // nested items and lists follow as paragraphs of their own.
                if (nestedOnly && child.Name != "li" && child.Name != "ol" && child.Name != "ul") continue;
                switch (child.Name)
                {
                    case "p":
                        result.Add(MakeParagraph(child, lists.Count, null, null));
                        break;
                    case "ol":
                    case "ul":
                        lists.Add(new ListLevel { Numbered = child.Name == "ol" });
                        ParseBlock(child, result, lists);
                        lists.RemoveAt(lists.Count - 1);
                        break;
                    case "li":
                        result.Add(MakeParagraph(child, lists.Count, lists.Count > 0 ? NextLabel(lists) : null, null));
                        ParseBlock(child, result, lists, nestedOnly: true);
                        break;
                    case "hr":
                        result.Add(new Paragraph(new ParagraphProperties(new ParagraphBorders(
                            new BottomBorder { Val = BorderValues.Single, Size = 6, Space = 1, Color = "auto" }))));
                        break;
                    case "#text":
                        // Plain text lines inside a list are list items; outside a list, paragraphs.
                        foreach (var line in WebUtility.HtmlDecode(child.InnerText).Split('\n', '\r'))
                        {
                            if (string.IsNullOrWhiteSpace(line)) continue;
                            var label = lists.Count > 0 ? NextLabel(lists) : null;
                            result.Add(MakeParagraph(null, lists.Count, label, line.Trim()));
                        }
                        break;
                    default:
                        if (child.NodeType == HtmlNodeType.Element)
                        {
                            ParseBlock(child, result, lists);
                        }
                        break;
                }
            }
        }

        private static string NextLabel(List<ListLevel> lists)
        {
            var level = lists[lists.Count - 1];
            level.Counter++;
            // List labels are written as literal text runs such as "1. " or "• ", not as Word list
            // numbering as the library does, so Word will not renumber them when items are edited.
            return level.Numbered ? $"{level.Counter}. " : "• ";
        }

        private Paragraph MakeParagraph(HtmlNode? node, int indentLevel, string? label, string? text)
        {
            var style = ReadStyle(node, new RunStyle());
            var properties = new ParagraphProperties();
            var css = node?.GetAttributeValue("style", string.Empty) ?? string.Empty;
            var margin = Regex.Match(css, @"margin-left:(\d+)pt");
            // Indentation in twentieths of a point: 360 for each list level plus the margin.
            var indent = indentLevel * 360 + (margin.Success ? int.Parse(margin.Groups[1].Value) * 20 : 0);
            if (indent > 0)
            {
                properties.Append(new Indentation { Left = indent.ToString() });
            }
            // Only right alignment is read, while the library also maps center and justified
            // alignment.
            if (css.Contains("text-align:right"))
            {
                properties.Append(new Justification { Val = JustificationValues.Right });
            }

            var paragraph = new Paragraph(properties);
            if (!string.IsNullOrEmpty(label))
            {
                paragraph.Append(MakeRun(label, style));
            }
            if (text != null)
            {
                paragraph.Append(MakeRun(text, style));
            }
            else if (node != null)
            {
                AppendRuns(node, paragraph, style);
            }
            return paragraph;
        }

        private void AppendRuns(HtmlNode node, Paragraph paragraph, RunStyle style)
        {
            foreach (var child in node.ChildNodes)
            {
                if (child.NodeType == HtmlNodeType.Text)
                {
                    var text = WebUtility.HtmlDecode(child.InnerText).Replace("\r", string.Empty).Replace("\n", string.Empty);
                    if (text.Length > 0)
                    {
                        paragraph.Append(MakeRun(text, style));
                    }
                    continue;
                }
                switch (child.Name)
                {
                    case "b":
                    case "strong":
                        AppendRuns(child, paragraph, ReadStyle(child, style.With(s => s.Bold = true)));
                        break;
                    case "u":
                        AppendRuns(child, paragraph, ReadStyle(child, style.With(s => s.Underline = true)));
                        break;
                    case "s":
                    case "strike":
                        AppendRuns(child, paragraph, ReadStyle(child, style.With(s => s.Strike = true)));
                        break;
                    case "li":
                    case "ol":
                    case "ul":
                        break;
                    case "br":
                        paragraph.Append(new Run(new Break()));
                        break;
                    // i and em end up here and get no italics, unlike in the library.
                    default:
                        AppendRuns(child, paragraph, ReadStyle(child, style));
                        break;
                }
            }
        }

        private static RunStyle ReadStyle(HtmlNode? node, RunStyle style)
        {
            var css = node?.GetAttributeValue("style", string.Empty) ?? string.Empty;
            var size = Regex.Match(css, @"font-size:(\d+)pt");
            var family = Regex.Match(css, @"font-family:([^;""]+)");
            if (!size.Success && !family.Success) return style;
            return style.With(s =>
            {
                if (size.Success) s.FontSize = int.Parse(size.Groups[1].Value);
                if (family.Success) s.FontFamily = family.Groups[1].Value.Trim();
            });
        }

        private static Run MakeRun(string text, RunStyle style)
        {
            var properties = new RunProperties();
            if (style.FontFamily != null)
            {
                properties.Append(new RunFonts { Ascii = style.FontFamily, HighAnsi = style.FontFamily, ComplexScript = style.FontFamily });
            }
            if (style.Bold) properties.Append(new Bold());
            if (style.Strike) properties.Append(new Strike());
            if (style.FontSize.HasValue)
            {
                // Word sizes are in half-points.
                properties.Append(new FontSize { Val = (style.FontSize.Value * 2).ToString() });
            }
            if (style.Underline) properties.Append(new Underline { Val = UnderlineValues.Single });
            return new Run(properties, new Text(text) { Space = SpaceProcessingModeValues.Preserve });
        }
    }
}
