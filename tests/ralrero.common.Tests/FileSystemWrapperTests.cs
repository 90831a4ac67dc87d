/*
 * Checks FileSystemWrapper against the real disk, under a temporary folder that is unique to each
 * test instance. Dispose deletes that folder recursively. The first test walks one file through
 * create, write, read, copy, move and delete. The second shows that move and copy refuse to
 * overwrite an existing target.
 */
using ralrero.common.Helpers;

namespace ralrero.common.Tests;

public class FileSystemWrapperTests : IDisposable
{
    private readonly FileSystemWrapper _fs = new();
    private readonly string _root = Path.Combine(Path.GetTempPath(), "ralrero-fs-" + Guid.NewGuid().ToString("N"));

    /// <summary>
    /// Every test creates the root folder first, so the recursive Delete finds it.
    /// </summary>
    public void Dispose() => Directory.Delete(_root, true);

    [Fact]
    public async Task WorksOnTheFileSystem()
    {
        var dir = _fs.PathCombine(_root, "a", "b");
        _fs.CreateDirectory(dir);
        var file = _fs.PathCombine(dir, "plik.txt");
        await _fs.FileWriteAllBytesAsync(file, "treść"u8.ToArray());

        Assert.True(_fs.DirectoryExists(dir));
        Assert.Equal("treść", _fs.FileReadAllText(file));
        Assert.Equal(".txt", _fs.PathGetExtension(file));
        Assert.Equal("plik", _fs.FileNameWithoutExtensions(file));

        var copy = _fs.PathCombine(dir, "kopia.txt");
        _fs.FileCopy(file, copy);
        _fs.FileMove(copy, _fs.PathCombine(_root, "przeniesiony.txt"));
        // Only the original is left in the folder, because the copy was moved out to the root.
        Assert.Equal([file], _fs.DirectoryGetFiles(dir, "*.txt"));
        using (var stream = _fs.FileOpen(file))
            Assert.Equal(7, stream.Length);

        _fs.FileDelete(file);
        Assert.False(_fs.FileExists(file));
        // A second delete of a file that no longer exists must not throw.
        _fs.FileDelete(file);
    }

    [Fact]
    public void MoveAndCopyNeverOverwrite()
    {
        _fs.CreateDirectory(_root);
        var a = _fs.PathCombine(_root, "a.txt");
        var b = _fs.PathCombine(_root, "b.txt");
        File.WriteAllText(a, "a");
        File.WriteAllText(b, "b");

        Assert.Throws<IOException>(() => _fs.FileMove(a, b));
        Assert.Throws<IOException>(() => _fs.FileCopy(a, b));
    }
}
