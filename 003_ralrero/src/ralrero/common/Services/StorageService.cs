using ralrero.common.Services.Interface;
using Microsoft.AspNetCore.Http;

namespace ralrero.common.Services
{
    /// <summary>
    /// Files on the local disk, under the folders the callers pass (the configured media paths).
    /// A saved file takes the given name plus the extension of the uploaded file.
    /// </summary>
    public class StorageService : IStorageService
    {
        public async Task SaveFileAsync(IFormFile file, string filename, string path)
        {
            var destination = Path.Combine(path, filename + Path.GetExtension(file.FileName));
            using var stream = new FileStream(destination, FileMode.Create, FileAccess.Write);
            await file.CopyToAsync(stream);
        }

        public void CopyFile(string sourcePath, string sourceFilename, string destinationPath, string destinationFilename)
        {
            CreateDirectoryIfNotExist(destinationPath);
            File.Copy(Path.Combine(sourcePath, sourceFilename), Path.Combine(destinationPath, destinationFilename), true);
        }

        public bool CreateDirectoryIfNotExist(string path)
        {
            try
            {
                Directory.CreateDirectory(path);
                return true;
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException || ex is ArgumentException)
            {
                return false;
            }
        }
    }
}
