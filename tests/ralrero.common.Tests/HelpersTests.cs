/*
 * Pins the output formats of the shared hash, string and URL helpers, using regular expressions
 * wherever the value is random. The public link tests create a code and check it back, once with
 * the same salt and once with another. They show that checkPublicLink returns the original text on
 * a match and an empty string otherwise.
 */
using System.Text;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.Logging.Abstractions;
using ralrero.common.Extensions;
using ralrero.common.Helpers;
using sesja.common.Helpers;

namespace ralrero.common.Tests;

public class HelpersTests
{
    [Fact]
    public void CreatesUpperCaseMd5()
    {
        Assert.Equal("900150983CD24FB0D6963F7D28E17F72", HashExtensions.CreateMD5("abc"));
    }

    [Fact]
    public void GeneratesCodes()
    {
        // The default length gives 32 lowercase hex characters. GenerateCodeWithDash(12) gives 8
        // hex characters, a dash, then 3 more, so the dash counts toward the length.
        Assert.Matches("^[0-9a-f]{32}$", StringExtenstions.GenerateCode());
        Assert.Matches("^[0-9a-f]{10}$", StringExtenstions.GenerateCode(10));
        Assert.Matches("^[0-9a-f]{8}-[0-9a-f]{3}$", StringExtenstions.GenerateCodeWithDash(12));
        Assert.Matches("^[A-Z]{6}$", StringExtenstions.RandomString(6));
    }

    [Fact]
    public void LongCodesSwitchToLowerCaseLetters()
    {
        // At 40 characters the code is no longer hex but lowercase letters only.
        Assert.Matches("^[a-z]{40}$", StringExtenstions.GenerateCode(40));
    }

    [Fact]
    public void FormattedCodeKeepsBraces()
    {
        // With format "B" the leading brace is kept and counts toward the length: 6 gives the
        // brace plus 5 hex characters.
        Assert.Matches("^\\{[0-9a-f]{5}$", StringExtenstions.GenerateCode(6, "B"));
    }

    [Fact]
    public void SessionPointNameLosesVerticalTab()
    {
        Assert.Equal("Punkt 1", StringExtenstions.CheckSessionPointsCharacters("Punkt\v 1"));
        Assert.Equal(string.Empty, StringExtenstions.CheckSessionPointsCharacters(null!));
    }

    [Fact]
    public void BuildsUrlFromTheCurrentRequest()
    {
        var context = new DefaultHttpContext();
        context.Request.Scheme = "https";
        context.Request.Host = new HostString("rada.example", 8443);
        var helper = new UriBuilderHelper(new HttpContextAccessor { HttpContext = context });

        // Scheme, host and port all come from the current request, and the relative path with its
        // query is appended after a slash.
        Assert.Equal("https://rada.example:8443/aktywacja?kod=1", helper.GetUrl("aktywacja?kod=1"));
    }

    [Fact]
    public void PublicLinkRoundTrip()
    {
        var link = new CombinePublicLink(NullLogger<CombinePublicLink>.Instance);
        var code = link.createPublicLink("abcdefghijklmno", "sol", "2024-01-01");

        Assert.Equal("abcdefghijklmno", link.checkPublicLink(code, "2024-01-01", "sol"));
    }

    [Fact]
    public void PublicLinkWithOtherSaltIsRejected()
    {
        var link = new CombinePublicLink(NullLogger<CombinePublicLink>.Instance);
        var code = link.createPublicLink("abcdefghijklmno", "sol", "2024-01-01");

        Assert.Equal(string.Empty, link.checkPublicLink(code, "2024-01-01", "pieprz"));
        // A code that is too short also yields an empty string instead of throwing.
        Assert.Equal(string.Empty, link.checkPublicLink("krotki", "2024-01-01", "sol"));
    }
}
