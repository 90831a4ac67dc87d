/*
 * Checks the MIME types of uploads against allow-lists, maps a MIME type to a numeric category,
 * cleans file names into lowercase dash- or underscore-joined text, reads an upload into bytes and
 * builds a random image version query suffix. Every method except GetBytes wraps its work in a try
 * block. On an exception it logs a warning and returns a fallback (false, 0, an empty string or
 * the bare suffix), so callers get a failure value instead of an exception. The two
 * name-preparation methods share the private replacement table and differ only in what spaces
 * become.
 */
using ralrero.common.Helpers.Interface;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.Logging;
using System.Text;
using System.Text.RegularExpressions;

namespace ralrero.common.Helpers
{
    public class FileHelper : IFileHelper
    {
        private readonly ILogger<FileHelper> _logger;

        /// <summary>
        /// The general allow-list is compared case-insensitively, so "IMAGE/PNG" matches. Unlike
        /// the interpellation lists below, it accepts CSV, octet-stream, XML and zip types, and it
        /// has no OpenDocument or RTF entries.
        /// </summary>
        private readonly HashSet<string> supportContentType = new(StringComparer.OrdinalIgnoreCase)
        {
                "application/pdf",  // PDF files
                "image/jpeg",       // JPEG images
                "image/jpg",        // JPG images
                "image/png",        // PNG images
                "application/vnd.openxmlformats-officedocument.wordprocessingml.document", // Word DOCX files
                "application/msword",  // Word DOC files
                "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet",  // Excel XLSX files
                "application/vnd.ms-excel", //Excel XLS files
                "text/plain",  //TXT files
                "text/csv", // CSV files
                "application/octet-stream", //akceptacja dla plikow srt.
                "text/xml", // Plik z opuszczonym pobieraniem na vmix
                "application/zip",  //Skladanie backupow
                "application/x-zip-compressed"
        };

        public FileHelper(ILogger<FileHelper> logger)
        {
            _logger = logger;
        }

        // Function to check if a list of files are supported
        public bool checkFileContentType(IFormCollection files)
        {
            try
            {
                // An empty Files collection passes. The first file whose type is not in the set
                // fails the whole batch.
                foreach (var file in files.Files)
                    if (!supportContentType.Contains(file.ContentType))
                        return false;
                return true;
            }
            catch (Exception ex)
            {
                _logger.LogWarning("Blad podczas sprawdzania rodzaju pliku: " + ex.Message);
                return false;
            }
        }

        // Function to check if a file is supported
        public bool checkFileContentType(IFormFile item)
        {
            // A null item throws inside the try, so after logging it is reported as unsupported.
            try
            {
                if (!supportContentType.Contains(item.ContentType))
                {
                    return false;
                }
                return true;
            }
            catch (Exception ex)
            {
                _logger.LogWarning("Blad podczas sprawdzania rodzaju pliku: " + ex.Message);
                return false;
            }
        }

        public bool checkFileContentTypeForInterpellation(IFormCollection files)
        {
            try
            {
                // Matching here is exact and case-sensitive, unlike the set lookup. This list adds
                // OpenDocument text, OpenDocument spreadsheet and RTF, and leaves out CSV,
                // octet-stream, XML and zip.
                foreach (var file in files.Files)
                    if (file.ContentType != "application/pdf"
                            && file.ContentType != "image/jpeg"
                            && file.ContentType != "image/jpg"
                            && file.ContentType != "image/png"
                            && file.ContentType != "application/vnd.openxmlformats-officedocument.wordprocessingml.document"
                            && file.ContentType != "text/plain"
                            && file.ContentType != "application/vnd.oasis.opendocument.text"
                            && file.ContentType != "application/vnd.oasis.opendocument.spreadsheet"
                            && file.ContentType != "application/vnd.ms-excel"
                            && file.ContentType != "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet"
                            && file.ContentType != "application/rtf"
                            && file.ContentType != "application/msword"
                            )
                        return false;
                return true;
            }           
            catch (Exception ex)
            {
                _logger.LogWarning("Blad podczas sprawdzania rodzaju pliku: " + ex.Message);
                return false;
            }
        }

        // Function to check if the file type is supported
        public bool checkFileContentType(string contentType)
        {
            try
            {

                // Unlike the other checks, this one asks whether contentType contains any listed
                // type as a substring, so "text/plain; charset=utf-8" passes. A null contentType
                // throws in Contains and is caught, returning false.
                if (new List<string>
                {         // Specify the MIME types to check against
                    "application/pdf",  // PDF files
                    "image/jpeg",       // JPEG images
                    "image/jpg",        // JPG images
                    "image/png",        // PNG images
                    "application/vnd.openxmlformats-officedocument.wordprocessingml.document", // Word DOCX files
                    "text/plain",
                    "application/vnd.oasis.opendocument.text",
                    "application/vnd.oasis.opendocument.spreadsheet",
                    "application/rtf",
                    "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet",  // Excel XLSX files
                    "application/vnd.ms-excel", //Excel XLS files
                    "application/vnd.oasis.opendocument.text",
                    "application/msword"


                }.Any(s => contentType.Contains(s)))
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                _logger.LogWarning("Blad podczas sprawdzania rodzaju pliku: " + ex.Message);
                return false;
            }
        }

        public int returnFileType(string contentType)
        {
            try
            {
                int fileType = 0;
                // Matching is exact and case-sensitive, so "IMAGE/PNG" falls to 0. Types that the
                // checks accept, such as CSV or ODT, also map to 0, while text/plain is grouped
                // with Word documents as 2.
                switch (contentType)
                {
                    case "application/pdf":
                        fileType = 5; // PDFs
                        break;
                    case "image/jpeg":
                    case "image/jpg":
                    case "image/png":
                        fileType = 4; // Images
                        break;
                    case "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet":
                    case "application/vnd.ms-excel":
                        fileType = 3; // Excel Documents
                        break;
                    case "text/plain":
                    case "application/vnd.openxmlformats-officedocument.wordprocessingml.document":
                    case "application/msword":
                        fileType = 2; // Word Documents
                        break;
                    case "application/zip":
                    case "application/x-zip-compressed":
                        fileType = 8; // Zip archives
                        break;
                    default:
                        fileType = 0; // Other
                        break;
                }
                return fileType;
            }
            catch (Exception ex)
            {
                _logger.LogWarning("Blad podczas tworzenia nazwy pliku: " + ex.Message);
                return 0;
            }
        }

        // Prepare file name
        public string prepareFileName(string fileName)
        {
            try
            {
                string text = string.Empty;
                // The name is encoded with the ISO-8859-8 single-byte code page and the bytes are
                // read back as UTF-8. Characters that code page cannot hold become '?', and lone
                // high bytes that are not valid UTF-8 decode to U+FFFD. The table later removes
                // both markers. If GetEncoding throws, the catch returns an empty string.
                byte[] asciiBytes = Encoding.GetEncoding("ISO-8859-8").GetBytes(fileName);
                string utf8Name = Encoding.UTF8.GetString(asciiBytes);
                string result = Regex.Replace(utf8Name, "[^a-zA-Z0-9]", "-", RegexOptions.Compiled);

                // Spaces become hyphens and the text is lowercased before the replacements run.
                // For example, "My File.PDF" becomes "my-file.pdf" here, and then "my-filepdf"
                // once the table removes '.'.
                text = utf8Name.Replace(" ", "-").ToLower();

                // Each entry is applied as a full Replace over the current text, including
                // multi-character keys such as "---" and "==".
                foreach (var item in NormalizeLetters())
                {
                    var (key, value) = item;
                    text = text.Replace(key, value);
                }

                return text;
            }
            catch (Exception ex)
            {
                _logger.LogWarning("Blad podczas tworzenia nazwy pliku: " + ex.Message);
                return string.Empty;
            }
        }

        // Prepare file name
        public string prepareFileNameForInterpellations(string fileName)
        {
            try
            {
                string text = string.Empty;
                byte[] asciiBytes = Encoding.GetEncoding("ISO-8859-8").GetBytes(fileName);
                string utf8Name = Encoding.UTF8.GetString(asciiBytes);
                string result = Regex.Replace(utf8Name, "[^a-zA-Z0-9]", "-", RegexOptions.Compiled);

                // This works like prepareFileName except that spaces become underscores, which the
                // table leaves untouched. For example, "My File.PDF" ends as "my_filepdf".
                text = utf8Name.Replace(" ", "_").ToLower();

                foreach (var item in NormalizeLetters())
                {
                    var (key, value) = item;
                    text = text.Replace(key, value);
                }

                return text;
            }
            catch (Exception ex)
            {
                _logger.LogWarning("Blad podczas tworzenia nazwy pliku: " + ex.Message);
                return string.Empty;
            }
        }

        public async Task<byte[]> GetBytes(IFormFile file)
        {
            if (file == null)
            {
                throw new ArgumentNullException("Cannot convert null IFormFile to bytes");
            }
            // The whole upload is buffered in memory before it is copied to the returned array, so
            // memory use grows with file size.
            using var ms = new MemoryStream();
            await file.CopyToAsync(ms);
            return ms.ToArray();
        }
        public string GetRandomVersionImageForUrlRefresh()
        {
            // The suffix always begins "?version=img" and gets a number from 0 to 99 appended, for
            // example "?version=img42". If anything fails, the catch returns the prefix alone.
            string result = $"?version=img";
            try
            {
                Random rnd = new();
                int versionNumber = rnd.Next(0, 100);

                result += versionNumber.ToString();

                return result;
            }
            catch (Exception ex)
            {
                _logger.LogWarning("Blad podczas tworzenia wersji zdjecia: " + ex.Message);
                return result;
            }
        }

        /// <summary>
        /// A fresh dictionary is built on every call. It deletes quotes, brackets and punctuation,
        /// maps Polish letters to ASCII, and drops several multi-character sequences and the U+FFFD
        /// character. It also rewrites en dashes, spaces and runs of hyphens as single hyphens.
        /// </summary>
        private static Dictionary<string, string> NormalizeLetters() =>
                    new()
                    {
                        {"\"", "" }, {"Ä…", "a" }, {"Ä", "a" },{"Ä™\uFE0F", "e" },{"Ä‡", "c" },{"Ĺ‚", "l" },
                        {"Ăł", "o" },{"Ă", "a" },{"Ĺ„", "n" },{"Ĺ›", "s" },{"Ĺş", "z" },{"ą", "a" },
                        {"ć", "c" },{"ę", "e" },{"ł", "l" },{"ó", "o" },{"ż", "z" },{"ź", "z" },
                        {"ś", "s" },{"ń", "n" },{"Ą", "A" },{"Ę", "E" },{"Ć", "C" },{"Ó", "O" },
                        {"Ł", "L" },{"Ń", "N" },{"Ż", "Z" },{"Ź", "Z" },{"#", "" },{"=", "" },
                        {"==", "" },{"(", "" },{")", "" },{"[", "" },{"]", "" },{"!", "" },{"+", "" },
                        {".", "" },{",", "" },{"%", "" },{"@", "" },{"&", "" },{"?", "" },{"�", "" },
                        {":", "" },{"'", "" },{"<", "" },{">", "" },{"/", "" },{"|", "" },{"–", "-" },
                        {" ", "-" },{"„", "" },{"“", "" },{"”", "" },{"---", "-" },{"--", "-" }
                    };
    }
}
