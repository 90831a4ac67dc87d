/*
 * Exposes static System.IO File, Directory and Path calls as instance methods of
 * IFileSystemWrapper, so code that takes the interface can be given another implementation. Each
 * method passes its arguments straight through and returns, or lets propagate, whatever the
 * framework call returns or throws; nothing is cached or checked here.
 */
using ralrero.common.Helpers.Interface;

namespace ralrero.common.Helpers
{
    public class FileSystemWrapper : IFileSystemWrapper
    {
        public bool DirectoryExists(string directoryPath)
        {
            return Directory.Exists(directoryPath);
        }

        public DirectoryInfo CreateDirectory(string directoryPath)
        {
            // Directory.CreateDirectory also creates any missing parent folders and simply returns
            // the existing directory when it is already there.
            return Directory.CreateDirectory(directoryPath);
        }

        public string PathGetExtension(string fileName)
        {
            return Path.GetExtension(fileName);
        }

        public string PathCombine(params string[] path)
        {
            return Path.Combine(path);
        }

        public string[] DirectoryGetFiles(string directory, string pattern)
        {
            return Directory.GetFiles(directory, pattern);
        }

        public async Task<byte[]> FileReadAllBytesAsync(string file)
        {
            return await File.ReadAllBytesAsync(file);
        }

        public async Task FileWriteAllBytesAsync(string path, byte[] bytes)
        {
            await File.WriteAllBytesAsync(path, bytes);
        }

        public void FileDelete(string filePath)
        {
            // File.Delete does not throw when the file does not exist.
            File.Delete(filePath);
        }

        public async Task<string> FileReadAllTextAsync(string path)
        {
            return await File.ReadAllTextAsync(path);
        }

        public string FileReadAllText(string path)
        {
            return File.ReadAllText(path);
        }

        public bool FileExists(string path)
        {
            return File.Exists(path);
        }

        /// <summary>
        /// File.Open with only a mode grants read and write access, or write-only for
        /// FileMode.Append. The caller owns and must dispose the returned stream.
        /// </summary>
        public FileStream FileOpen(string path, FileMode mode)
        {
            return File.Open(path, mode);
        }

        public string FileNameWithoutExtensions(string fileName)
        {
            return Path.GetFileNameWithoutExtension(fileName);
        }

        public void FileMove(string source, string destination)
        {
            File.Move(source, destination);
        }

        /// <summary>
        /// This overload opens the file read-only. The caller must dispose the stream.
        /// </summary>
        public FileStream FileOpen(string @file)
        {
            return File.OpenRead(@file);
        }

        public void FileCopy(string source, string destination)
        {
            // File.Copy without an overwrite flag throws if the destination exists, and FileMove
            // above behaves the same way.
            File.Copy(source, destination);
        }
    }
}
