/*
 * Declares the directory, file and path operations that callers use instead of static System.IO
 * calls: existence checks, creating and listing directories, and reading, writing, opening,
 * moving, copying and deleting files.
 */
namespace ralrero.common.Helpers.Interface
{
    public interface IFileSystemWrapper
    {
        DirectoryInfo CreateDirectory(string directoryPath);
        bool DirectoryExists(string directoryPath);
        string[] DirectoryGetFiles(string directory, string pattern);
        void FileDelete(string filePath);
        bool FileExists(string filePath);
        Task<byte[]> FileReadAllBytesAsync(string filePath);
        /// <summary>
        /// In FileSystemWrapper, the one-argument FileOpen opens read-only, while the FileMode
        /// overload below opens for read and write.
        /// </summary>
        FileStream FileOpen(string filePath);
        string FileReadAllText(string filePath);
        Task<string> FileReadAllTextAsync(string filePath);
        Task FileWriteAllBytesAsync(string filePath, byte[] bytes);
        string PathCombine(params string[] path);
        string PathGetExtension(string fileName);
        string FileNameWithoutExtensions(string fileName);
        void FileMove(string source, string destination);
        void FileCopy(string source, string destination);
        FileStream FileOpen(string filePath, FileMode mode);
    }
}
