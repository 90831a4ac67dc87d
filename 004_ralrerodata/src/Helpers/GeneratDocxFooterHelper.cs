/*
 * Builds the header and footer parts of a Word package, each holding either fixed content or one
 * centred PNG picture. Each Create method adds its part to the main part under the fixed id the
 * section properties expect, sets the root element and saves it. The picture variants go through
 * ImageParagraph, which embeds the bytes and sizes the drawing with PngSizeEmu. Both methods of a
 * pair use the same id, so call at most one header method and one footer method for a document.
 */
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using A = DocumentFormat.OpenXml.Drawing;
using DW = DocumentFormat.OpenXml.Drawing.Wordprocessing;
using PIC = DocumentFormat.OpenXml.Drawing.Pictures;

namespace ralrero.data.Helpers;

/// <summary>
/// Header and footer parts of the Word exports. The section properties refer to them by the ids
/// rId6 (header) and rId7 (footer), so the parts are added under these ids. The image variants
/// take a PNG picture in base64 (the client's logo).
/// </summary>
public class GeneratDocxFooterHelper
{
    public const string HeaderId = "rId6";
    public const string FooterId = "rId7";

    // Widest picture that fits between the margins of an A4 page, in EMU (16 cm).
    private const long MaxWidthEmu = 5760000L;

    public void CreateHeaderPart(MainDocumentPart mainPart, string base64Png)
    {
        var headerPart = mainPart.AddNewPart<HeaderPart>(HeaderId);
        // The header drawing gets picture id 1 and the footer drawing gets 2, so the two drawings
        // do not share a DocProperties id in one document.
        headerPart.Header = new Header(ImageParagraph(headerPart, base64Png, 1));
        headerPart.Header.Save();
    }

    public void CreateSimpleHeaderPart(MainDocumentPart mainPart)
    {
        var headerPart = mainPart.AddNewPart<HeaderPart>(HeaderId);
        // One empty paragraph is the header's whole content, so the part exists under HeaderId but
        // prints nothing.
        headerPart.Header = new Header(new Paragraph());
        headerPart.Header.Save();
    }

    public void CreateFooterPart(MainDocumentPart mainPart, string base64Png)
    {
        var footerPart = mainPart.AddNewPart<FooterPart>(FooterId);
        footerPart.Footer = new Footer(ImageParagraph(footerPart, base64Png, 2));
        footerPart.Footer.Save();
    }

    public void CreateSimpleFooterPart(MainDocumentPart mainPart)
    {
        var footerPart = mainPart.AddNewPart<FooterPart>(FooterId);
        footerPart.Footer = new Footer(new Paragraph(new Run(new Text("Przygotowano przy pomocy programu ralreRo.pl"))));
        footerPart.Footer.Save();
    }

    /// <summary>
    /// The image part must belong to the header or footer that shows it, because Embed resolves its
    /// relationship id within that part. Any part other than a HeaderPart is cast to FooterPart.
    /// </summary>
    private static Paragraph ImageParagraph(OpenXmlPart part, string base64Png, uint pictureId)
    {
        // Invalid base64 throws FormatException here, after the caller has already added the
        // header or footer part to the document.
        var bytes = Convert.FromBase64String(base64Png);
        string relationshipId;
        if (part is HeaderPart header)
        {
            var imagePart = header.AddImagePart(ImagePartType.Png);
            using (var stream = new MemoryStream(bytes)) imagePart.FeedData(stream);
            relationshipId = header.GetIdOfPart(imagePart);
        }
        else
        {
            var footer = (FooterPart)part;
            var imagePart = footer.AddImagePart(ImagePartType.Png);
            using (var stream = new MemoryStream(bytes)) imagePart.FeedData(stream);
            relationshipId = footer.GetIdOfPart(imagePart);
        }

        var (width, height) = PngSizeEmu(bytes);
        var name = $"logo{pictureId}.png";
        var drawing = new Drawing(
            new DW.Inline(
                new DW.Extent { Cx = width, Cy = height },
                new DW.EffectExtent { LeftEdge = 0L, TopEdge = 0L, RightEdge = 0L, BottomEdge = 0L },
                new DW.DocProperties { Id = pictureId, Name = name },
                new DW.NonVisualGraphicFrameDrawingProperties(new A.GraphicFrameLocks { NoChangeAspect = true }),
                new A.Graphic(
                    new A.GraphicData(
                        new PIC.Picture(
                            new PIC.NonVisualPictureProperties(
                                new PIC.NonVisualDrawingProperties { Id = 0U, Name = name },
                                new PIC.NonVisualPictureDrawingProperties()),
                            new PIC.BlipFill(
                                new A.Blip { Embed = relationshipId },
                                new A.Stretch(new A.FillRectangle())),
                            new PIC.ShapeProperties(
                                new A.Transform2D(
                                    new A.Offset { X = 0L, Y = 0L },
                                    new A.Extents { Cx = width, Cy = height }),
                                new A.PresetGeometry(new A.AdjustValueList()) { Preset = A.ShapeTypeValues.Rectangle })))
                    { Uri = "http://schemas.openxmlformats.org/drawingml/2006/picture" }))
            {
                DistanceFromTop = 0U,
                DistanceFromBottom = 0U,
                DistanceFromLeft = 0U,
                DistanceFromRight = 0U
            });

        return new Paragraph(
            new ParagraphProperties(new Justification { Val = JustificationValues.Center }),
            new Run(drawing));
    }

    /// <summary>
    /// Size of a PNG picture (read from its IHDR chunk) at 96 dpi, in EMU, scaled down to the
    /// page width.
    /// </summary>
    private static (long width, long height) PngSizeEmu(byte[] png)
    {
        // 24 bytes is the shortest input that holds the 8-byte signature plus the IHDR width and
        // height. The signature itself is not checked.
        if (png.Length < 24)
        {
            throw new InvalidDataException("Logo nie jest obrazem PNG");
        }
        // IHDR stores the width at bytes 16 to 19 and the height at bytes 20 to 23, big-endian,
        // after the signature and the chunk's length and type.
        long widthPx = (png[16] << 24) | (png[17] << 16) | (png[18] << 8) | png[19];
        long heightPx = (png[20] << 24) | (png[21] << 16) | (png[22] << 8) | png[23];
        // At 96 dpi one pixel is 914400 / 96 = 9525 EMU. An 800 by 200 px logo gives 7,620,000 by
        // 1,905,000 EMU. That is wider than 5,760,000, so the height becomes 1,905,000 × 5,760,000
        // / 7,620,000 = 1,440,000 and the width 5,760,000.
        long width = widthPx * 9525L, height = heightPx * 9525L;
        if (width > MaxWidthEmu)
        {
            // Multiplying before dividing keeps the aspect ratio to within one EMU, and long holds
            // the product without overflow.
            height = height * MaxWidthEmu / width;
            width = MaxWidthEmu;
        }
        return (width, height);
    }
}
