/*
 * Declares the file helper contract: content-type checks for a form collection, a single file or a
 * raw type string, mapping a type to a numeric category, name preparation, reading an upload into
 * bytes and an image version suffix.
 */
using Microsoft.AspNetCore.Http;

namespace ralrero.common.Helpers.Interface
{
    public interface IFileHelper
    {
        bool checkFileContentType(IFormCollection files);
        bool checkFileContentType(IFormFile file);
        int returnFileType(string contentType);
        string prepareFileName(string fileName);
        bool checkFileContentTypeForInterpellation(IFormCollection files);
        string prepareFileNameForInterpellations(string fileName);
        Task<byte[]> GetBytes(IFormFile file);
        bool checkFileContentType(string contentType);
        string GetRandomVersionImageForUrlRefresh();
    }
}
