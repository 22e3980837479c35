// Stand-in for ADO's Stream (COM, Windows only): a text or binary buffer that is saved to a file.
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace ADODB
{
    public enum StreamTypeEnum { adTypeBinary = 1, adTypeText = 2 }
    public enum SaveOptionsEnum { adSaveCreateNotExist = 1, adSaveCreateOverWrite = 2 }

    [ProgId("ADODB.Stream")]
    public class Stream
    {
        private MemoryStream buffer;
        public StreamTypeEnum Type { get; set; } = StreamTypeEnum.adTypeText;
        public string Charset { get; set; } = "Unicode";

        public void Open() { buffer = new MemoryStream(); }

        private Encoding Enc => Encoding.GetEncoding(Charset == "Unicode" ? "utf-16" : Charset);

        public void WriteText(string data) { var b = Enc.GetBytes(data); buffer.Write(b, 0, b.Length); }
        public void Write(byte[] data) { buffer.Write(data, 0, data.Length); }
        /// <summary>
        /// ReadText returns the whole buffer here, whereas ADO's ReadText reads from the current
        /// Position, which sits at the end after writing.
        /// </summary>
        public string ReadText() => Enc.GetString(buffer.ToArray());

        public void SaveToFile(string fileName, SaveOptionsEnum options = SaveOptionsEnum.adSaveCreateNotExist)
        {
            if (buffer == null) throw new InvalidOperationException("The stream is not open.");
            if (options == SaveOptionsEnum.adSaveCreateNotExist && File.Exists(fileName))
                throw new IOException("File already exists: " + fileName);
            File.WriteAllBytes(fileName, buffer.ToArray());
        }

        public void Close() { buffer = null; }
    }
}
