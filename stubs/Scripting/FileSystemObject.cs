// Stand-in for the Windows Scripting Runtime's FileSystemObject and TextStream (COM, Windows only):
// the members that 007_DALC and 019_GalroDor call, done with System.IO.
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

    [ProgId("Scripting.FileSystemObject")]
    public class FileSystemObject
    {
        public bool FileExists(string fileSpec)
        {
            return File.Exists(fileSpec);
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
            Directory.CreateDirectory(path);
        }

        /// <summary>Deletes the file; with force, a read-only file too.</summary>
        public void DeleteFile(string fileSpec, bool force = false)
        {
            if (force && File.Exists(fileSpec))
            {
                File.SetAttributes(fileSpec, FileAttributes.Normal);
            }
            File.Delete(fileSpec);
        }

        public TextStream CreateTextFile(string fileName, bool overwrite = true, bool unicode = false)
        {
            if (!overwrite && File.Exists(fileName))
            {
                throw new IOException("File already exists: " + fileName);
            }
            return new TextStream(new StreamWriter(fileName, false, Encoding(unicode ? Tristate.TristateTrue : Tristate.TristateFalse)));
        }

        public TextStream OpenTextFile(string fileName, IOMode ioMode = IOMode.ForReading, bool create = false, Tristate format = Tristate.TristateFalse)
        {
            if (!create && !File.Exists(fileName))
            {
                throw new FileNotFoundException("File not found", fileName);
            }
            if (ioMode == IOMode.ForReading)
            {
                throw new System.NotSupportedException("No caller reads through a TextStream.");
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
                return System.Text.Encoding.ASCII;
            }
            return System.Text.Encoding.Default;
        }
    }

    public class TextStream
    {
        private readonly StreamWriter writer;

        internal TextStream(StreamWriter writer)
        {
            this.writer = writer;
        }

        public void WriteLine(string text = "")
        {
            writer.Write(text + "\r\n");
        }

        public void Close()
        {
            writer.Close();
        }
    }
}
