// Stand-in for the Windows Scripting Runtime's FileSystemObject and TextStream (COM, Windows only):
// the members that 007_DALC, 013_Ret15GH, 019_GalroDor and 023_RemoteClass call, done with System.IO.
using System.IO;
using System.Runtime.InteropServices;

namespace Scripting
{
    public enum IOMode
    {
        ForReading = 1,
        ForWriting = 2,
        ForAppending = 8
    }

    public enum Tristate
    {
        TristateUseDefault = -2,
        TristateTrue = -1,
        TristateFalse = 0
    }

    public enum SpecialFolderConst
    {
        WindowsFolder = 0,
        SystemFolder = 1,
        TemporaryFolder = 2
    }

    public interface IFileSystem3
    {
        bool FileExists(string fileSpec);
        bool FolderExists(string folderSpec);
        TextStream CreateTextFile(string fileName, bool overwrite = true, bool unicode = false);
        TextStream OpenTextFile(string fileName, IOMode ioMode = IOMode.ForReading, bool create = false, Tristate format = Tristate.TristateFalse);
    }

    [ProgId("Scripting.FileSystemObject")]
    public class FileSystemObject : IFileSystem3
    {
        public bool FileExists(string fileSpec)
        {
            return System.IO.File.Exists(fileSpec);
        }

        public bool FolderExists(string folderSpec)
        {
            return Directory.Exists(folderSpec);
        }

        public void CreateFolder(string path)
        {
            if (Directory.Exists(path))
            {
                throw new IOException("Folder already exists: " + path);
            }
            // Directory.CreateDirectory also creates any missing parent folders, where the Windows
            // class raises a path-not-found error when the parent does not exist.
            Directory.CreateDirectory(path);
        }

        /// <summary>Deletes the file; with force, a read-only file too.</summary>
        public void DeleteFile(string fileSpec, bool force = false)
        {
            if (force && System.IO.File.Exists(fileSpec))
            {
                System.IO.File.SetAttributes(fileSpec, FileAttributes.Normal);
            }
            // File.Delete returns quietly when the file is missing and takes no wildcards, where
            // the Windows class raises a file-not-found error and deletes every match of a
            // wildcard.
            System.IO.File.Delete(fileSpec);
        }

        /// <summary>Copies a file; a destination ending in a separator is a folder that keeps the name.</summary>
        public void CopyFile(string source, string destination, bool overWriteFiles = true)
        {
            if (destination.EndsWith("\\") || destination.EndsWith("/"))
            {
                destination = Path.Combine(destination, Path.GetFileName(source));
            }
            System.IO.File.Copy(source, destination, overWriteFiles);
        }

        public IFile GetFile(string filePath)
        {
            if (!System.IO.File.Exists(filePath))
            {
                throw new FileNotFoundException("File not found", filePath);
            }
            return new FileItem(Path.GetFullPath(filePath));
        }

        public IFolder GetFolder(string folderPath)
        {
            if (!Directory.Exists(folderPath))
            {
                throw new DirectoryNotFoundException("Path not found: " + folderPath);
            }
            return new FolderItem(Path.GetFullPath(folderPath));
        }

        /// <summary>The Windows, system or temporary folder as this machine has it.</summary>
        public IFolder GetSpecialFolder(SpecialFolderConst specialFolder)
        {
            switch (specialFolder)
            {
                case SpecialFolderConst.WindowsFolder:
                    return new FolderItem(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Windows));
                case SpecialFolderConst.SystemFolder:
                    return new FolderItem(System.Environment.GetFolderPath(System.Environment.SpecialFolder.System));
                default:
                    return new FolderItem(Path.GetTempPath());
            }
        }

        public TextStream CreateTextFile(string fileName, bool overwrite = true, bool unicode = false)
        {
            if (!overwrite && System.IO.File.Exists(fileName))
            {
                throw new IOException("File already exists: " + fileName);
            }
            return new TextStream(new StreamWriter(fileName, false, Encoding(unicode ? Tristate.TristateTrue : Tristate.TristateFalse)));
        }

        public TextStream OpenTextFile(string fileName, IOMode ioMode = IOMode.ForReading, bool create = false, Tristate format = Tristate.TristateFalse)
        {
            if (!create && !System.IO.File.Exists(fileName))
            {
                throw new FileNotFoundException("File not found", fileName);
            }
            if (ioMode == IOMode.ForReading)
            {
                if (!System.IO.File.Exists(fileName))
                {
                    System.IO.File.WriteAllText(fileName, string.Empty);
                }
                // This StreamReader overload still detects a byte-order mark and reads UTF-8 or
                // UTF-16 on it, where the Windows class reads the bytes in the format asked.
                return new TextStream(new StreamReader(fileName, Encoding(format)));
            }
            return new TextStream(new StreamWriter(fileName, ioMode == IOMode.ForAppending, Encoding(format)));
        }

        private static System.Text.Encoding Encoding(Tristate format)
        {
            // TristateFalse is ASCII text, TristateTrue Unicode (UTF-16), the default the system's.
            if (format == Tristate.TristateTrue)
            {
                return new System.Text.UnicodeEncoding();
            }
            if (format == Tristate.TristateFalse)
            {
                // Encoding.ASCII turns every character above 127 into '?', where the Windows class
                // reads and writes such text in the system's ANSI code page.
                return System.Text.Encoding.ASCII;
            }
            return System.Text.Encoding.Default;
        }
    }

    /// <summary>The class name that code which news up the COM class directly uses.</summary>
    public class FileSystemObjectClass : FileSystemObject
    {
    }

    public interface IFile
    {
        string Path { get; }
        string ShortPath { get; }
        TextStream OpenAsTextStream(IOMode ioMode = IOMode.ForReading, Tristate format = Tristate.TristateFalse);
    }

    /// <summary>A file; there are no 8.3 names here, so the short path is the full path.</summary>
    internal class FileItem : IFile
    {
        internal FileItem(string path)
        {
            Path = path;
        }

        public string Path { get; }

        public string ShortPath
        {
            get { return Path; }
        }

        public TextStream OpenAsTextStream(IOMode ioMode = IOMode.ForReading, Tristate format = Tristate.TristateFalse)
        {
            return new FileSystemObject().OpenTextFile(Path, ioMode, false, format);
        }
    }

    public interface IFolder
    {
        string Path { get; }
        string ShortPath { get; }
        Drive Drive { get; }
    }

    /// <summary>The folder type name that COM callers declare (an interface there too).</summary>
    public interface Folder : IFolder
    {
    }

    internal class FolderItem : Folder
    {
        internal FolderItem(string path)
        {
            Path = path;
        }

        public string Path { get; }

        public string ShortPath
        {
            get { return Path; }
        }

        public Drive Drive
        {
            get { return new Drive(System.IO.Path.GetPathRoot(Path).TrimEnd('\\', '/')); }
        }
    }

    public class Drive
    {
        internal Drive(string path)
        {
            Path = path;
        }

        /// <summary>The drive's root without a trailing separator ("C:" on Windows, "" here).</summary>
        public string Path { get; }
    }

    public class TextStream
    {
        private readonly StreamWriter writer;
        private readonly StreamReader reader;

        internal TextStream(StreamWriter writer)
        {
            this.writer = writer;
        }

        internal TextStream(StreamReader reader)
        {
            this.reader = reader;
        }

        /// <summary>True at the end of a line or of the file.</summary>
        public bool AtEndOfLine
        {
            // On a stream opened for writing, reader is null, so reading throws
            // NullReferenceException, where the Windows class raises a bad-file-mode error; Write
            // on a reading stream fails the same way.
            get { int next = reader.Peek(); return next == -1 || next == '\r' || next == '\n'; }
        }

        /// <summary>The next line; past the end, as the COM class does, it throws.</summary>
        public string ReadLine()
        {
            string line = reader.ReadLine();
            if (line == null)
            {
                throw new EndOfStreamException("Input past end of file");
            }
            return line;
        }

        public void Write(string text)
        {
            writer.Write(text);
        }

        public void WriteLine(string text = "")
        {
            writer.Write(text + "\r\n");
        }

        public void Close()
        {
            if (writer != null)
            {
                writer.Close();
            }
            else
            {
                reader.Close();
            }
        }
    }
}
