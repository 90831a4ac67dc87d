using System.Net;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;

namespace ralrero.data.Helpers;

/// <summary>
/// Builds the HTML of the Word exports piece by piece: each method returns the given HTML with
/// one element appended. Paragraph texts may carry inline markup; other texts are HTML-encoded.
/// </summary>
public static class HtmlWrapper
{
    public static string AddParagraph(string html, string? text, bool bold, bool alignRight, bool underline, int fontSize, string fontFamily)
    {
        // Callers pass markup in the text (the coloured presence state of ExportPresenceListTimeToWord).
        var content = Format(text ?? string.Empty, bold, underline, false);
        var align = alignRight ? "text-align:right;" : string.Empty;
        return $"{html}<p style=\"{align}{Font(fontSize, fontFamily)}\">{content}</p>{Environment.NewLine}";
    }

    /// <summary>
    /// One agenda point: its own number if it has one, else the counter in the given numbering
    /// style; a hidden point gets no number, a point taken off is struck through. Level 0, 1, 2
    /// indents the point.
    /// </summary>
    public static string CustomNumbering(string html, string text, int counter, AgendaPointNumbering numbering, int level, string? number, bool? isTakenOff, bool? isHidden)
    {
        var label = !string.IsNullOrEmpty(number) ? number : isHidden == true ? string.Empty : NumberLabel(counter, numbering);
        var content = WebUtility.HtmlEncode(string.IsNullOrEmpty(label) ? text : $"{label} {text}");
        content = Format(content, level == 0, false, isTakenOff == true);
        return $"{html}<p style=\"margin-left:{level * 20}pt;{Font(12, "Arial")}\">{content}</p>{Environment.NewLine}";
    }

    /// <summary>
    /// The session number in the session numbering style, after the given prefix.
    /// </summary>
    public static string CustomNumberingSession(string number, int sessionNumber, AgendaPointNumbering numbering)
    {
        return $"{number}{NumberLabel(sessionNumber, numbering).TrimEnd('.')}";
    }

    public static string GetNumberListStart(string html) => $"{html}<ol>{Environment.NewLine}";

    public static string GetNumberListEnd(string html) => $"{html}</ol>{Environment.NewLine}";

    public static string GetDottedListStart(string html) => $"{html}<ul>{Environment.NewLine}";

    public static string GetDottedListEnd(string html) => $"{html}</ul>{Environment.NewLine}";

    public static string GetListItem(string html, string? text, int fontSize, string fontFamily, bool isClosed = false)
    {
        var item = $"{html}<li style=\"{Font(fontSize, fontFamily)}\">{WebUtility.HtmlEncode(text ?? string.Empty)}";
        return isClosed ? $"{item}</li>{Environment.NewLine}" : item;
    }

    /// <summary>
    /// The present members as a dotted list, surname first.
    /// </summary>
    public static string AddUserPresence(string html, List<PresenceItemDTO> presenceItems, int fontSize, string fontFamily)
    {
        var result = GetDottedListStart(html);
        foreach (var item in presenceItems.Where(item => item.IsPresence))
        {
            result = GetListItem(result, $"{item.Surname} {item.Name}", fontSize, fontFamily, isClosed: true);
        }
        return GetDottedListEnd(result);
    }

    private static string Font(int fontSize, string fontFamily) => $"font-size:{fontSize}pt;font-family:{fontFamily};";

    private static string Format(string content, bool bold, bool underline, bool strike)
    {
        if (bold) content = $"<b>{content}</b>";
        if (underline) content = $"<u>{content}</u>";
        if (strike) content = $"<s>{content}</s>";
        return content;
    }

    private static string NumberLabel(int counter, AgendaPointNumbering numbering)
    {
        return numbering switch
        {
            AgendaPointNumbering.RomanNumerals => $"{ToRoman(counter)}.",
            AgendaPointNumbering.LettersWithBrackets => $"{ToLetters(counter)})",
            AgendaPointNumbering.NumberWithBrackets => $"{counter})",
            _ => $"{counter}."
        };
    }

    private static string ToRoman(int number)
    {
        if (number <= 0) return number.ToString();
        var values = new[] { 1000, 900, 500, 400, 100, 90, 50, 40, 10, 9, 5, 4, 1 };
        var symbols = new[] { "M", "CM", "D", "CD", "C", "XC", "L", "XL", "X", "IX", "V", "IV", "I" };
        var result = string.Empty;
        for (var i = 0; i < values.Length; i++)
        {
            while (number >= values[i])
            {
                result += symbols[i];
                number -= values[i];
            }
        }
        return result;
    }

    private static string ToLetters(int number)
    {
        if (number <= 0) return number.ToString();
        var result = string.Empty;
        while (number > 0)
        {
            number--;
            result = (char)('a' + number % 26) + result;
            number /= 26;
        }
        return result;
    }
}
