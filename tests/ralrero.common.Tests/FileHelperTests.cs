/*
 * Unit tests for FileHelper's upload checks and name helpers, built on in-memory FormFile objects
 * whose content type is set per case. Upload wraps a small UTF-8 body, and Uploads puts several of
 * them in a form, so both the single-file and the whole-form overloads can be checked. The cases
 * pin the rules the helper keeps. The single-file check ignores case, while the interpellation
 * check is exact. One bad file fails a whole form. The string overload matches by substring and
 * returns false on null. An upper-case type maps to category 0.
 */
using System.Text;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.Logging.Abstractions;
using ralrero.common.Helpers;

namespace ralrero.common.Tests;

public class FileHelperTests
{
    private readonly FileHelper _helper = new(NullLogger<FileHelper>.Instance);

    static FileHelperTests()
    {
        // Jak przy starcie programu: ISO-8859-8 wymaga dostawcy stron kodowych.
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
    }

    private static FormFile Upload(string contentType, string content = "abc")
    {
        var bytes = Encoding.UTF8.GetBytes(content);
        // Headers must be set before ContentType, because FormFile writes the content type into
        // its headers and would have none to write to.
        return new FormFile(new MemoryStream(bytes), 0, bytes.Length, "file", "plik")
        {
            Headers = new HeaderDictionary(),
            ContentType = contentType
        };
    }

    private static FormCollection Uploads(params string[] contentTypes)
    {
        var files = new FormFileCollection();
        files.AddRange(contentTypes.Select(t => Upload(t)));
        // A null value dictionary gives a form that holds only the files.
        return new FormCollection(null, files);
    }

    [Fact]
    public void ChecksUploadsAgainstTheAllowList()
    {
        Assert.True(_helper.checkFileContentType(Upload("IMAGE/PNG")));
        Assert.False(_helper.checkFileContentType(Upload("application/x-msdownload")));
    }

    [Fact]
    public void OneUnsupportedFileRejectsTheWholeRequest()
    {
        Assert.True(_helper.checkFileContentType(Uploads("application/pdf", "text/csv")));
        Assert.False(_helper.checkFileContentType(Uploads("application/pdf", "video/mp4")));
    }

    [Fact]
    public void InterpellationListIsExactAndHasItsOwnTypes()
    {
        Assert.True(_helper.checkFileContentTypeForInterpellation(Uploads("application/vnd.oasis.opendocument.text")));
        Assert.False(_helper.checkFileContentTypeForInterpellation(Uploads("APPLICATION/PDF")));
        Assert.False(_helper.checkFileContentTypeForInterpellation(Uploads("application/zip")));
    }

    [Fact]
    public void ContentTypeStringMatchesBySubstring()
    {
        Assert.True(_helper.checkFileContentType("text/plain; charset=utf-8"));
        // text/csv passes the form check above but fails here, so the string overload works from a
        // different list than the upload checks.
        Assert.False(_helper.checkFileContentType("text/csv"));
        Assert.False(_helper.checkFileContentType((string)null!));
    }

    [Theory]
    [InlineData("application/pdf", 5)]
    [InlineData("image/jpg", 4)]
    [InlineData("application/vnd.ms-excel", 3)]
    [InlineData("text/plain", 2)]
    [InlineData("application/x-zip-compressed", 8)]
    [InlineData("IMAGE/PNG", 0)]
    public void MapsContentTypeToCategory(string contentType, int expected)
    {
        Assert.Equal(expected, _helper.returnFileType(contentType));
    }

    [Fact]
    public void PreparesFileNames()
    {
        // A space becomes a dash in the general form and an underscore for interpellations. The
        // dot is dropped and letters are lower-cased.
        Assert.Equal("plan-apdf", _helper.prepareFileName("Plan A.pdf"));
        Assert.Equal("plan_apdf", _helper.prepareFileNameForInterpellations("Plan A.pdf"));
    }

    [Fact]
    public void PrepareFileNameDropsSignsAndCollapsesDashes()
    {
        // Brackets, the hash sign and the dot are dropped, and the run of dashes left around the
        // removed signs collapses into one. A null name gives an empty string.
        Assert.Equal("raport-2-bpdf", _helper.prepareFileName("Raport (2) - #B.pdf"));
        Assert.Equal(string.Empty, _helper.prepareFileName(null!));
    }

    [Fact]
    public async Task ReadsTheUploadedBytes()
    {
        Assert.Equal("abc"u8.ToArray(), await _helper.GetBytes(Upload("text/plain")));
        await Assert.ThrowsAsync<ArgumentNullException>(() => _helper.GetBytes(null!));
    }

    [Fact]
    public void VersionSuffixForImageUrls()
    {
        // Only the form can be checked, because the digits are random: one or two digits after
        // img.
        Assert.Matches(@"^\?version=img\d{1,2}$", _helper.GetRandomVersionImageForUrlRefresh());
    }
}
