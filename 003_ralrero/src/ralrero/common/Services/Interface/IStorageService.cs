/*
 * Declares saving an upload to a path, copying a file between path-and-name pairs, and creating a
 * directory if it is missing.
 */
using Microsoft.AspNetCore.Http;

namespace ralrero.common.Services.Interface
{
    public interface IStorageService
    {
        Task SaveFileAsync(IFormFile file, string filename, string path);
        void CopyFile(string sourcePath, string sourceFilename, string destinationPath, string destinationFilename);
        bool CreateDirectoryIfNotExist(string path);
    }
}
