// Stand-in for the maker's download manager, under the namespaces that 008, 020 and 003 use:
// downloads go to WebtelDownload.Services.HttpTransfer.
using System;
using WebtelDownload.Core;
using WebtelDownload.Models;
using WebtelDownload.Services;

namespace WebtelDownload
{
    public class ResourceLocation
    {
        public string URL;
    }

    public class Downloader
    {
        private readonly HttpTransfer transfer;

        internal Downloader(HttpTransfer transfer)
        {
            this.transfer = transfer;
        }

        public DownloaderState State
        {
            get
            {
                if (!transfer.Ended) return DownloaderState.Working;
                return transfer.Error == null ? DownloaderState.Ended : DownloaderState.EndedWithError;
            }
        }

        public RemoteFileInfo RemoteFileInfo { get { return transfer.RemoteFileInfo; } }

        public long Transfered { get { return transfer.Transfered; } }
    }

    public class DownloadManager
    {
        public static readonly DownloadManager Instance = new DownloadManager();

        public Downloader Add_BackGround(ResourceLocation rl, ResourceLocation[] mirrors, string localFile, int segments, bool autoStart)
        {
            HttpTransfer transfer = new HttpTransfer(rl.URL, localFile, segments);
            if (autoStart) transfer.Start();
            return new Downloader(transfer);
        }
    }
}

namespace WebtelDownload.Core
{
    public enum DownloaderState
    {
        Working,
        Ended,
        EndedWithError
    }

    public static class Constants
    {
        /// <summary>True once the last PAD download has run to its end.</summary>
        public static bool BatchCompleted;
    }

    /// <summary>A download of one URL into a folder that carries on from what an earlier,
    /// interrupted run left in the file.</summary>
    public class PAD
    {
        private readonly string url;
        private readonly string folder;

        public PAD(string url, string folder)
        {
            this.url = url;
            this.folder = folder;
        }

        /// <summary>Downloads (or resumes) into folder + fileName and waits for the end.</summary>
        public void Abort(string fileName)
        {
            System.IO.Directory.CreateDirectory(folder);
            HttpTransfer transfer = new HttpTransfer(url, folder + fileName, 1);
            transfer.Run(true);
            Constants.BatchCompleted = transfer.Error == null;
        }
    }
}

namespace WebtelDownload.Core.Extensions
{
    public interface IExtension
    {
    }
}

namespace WebtelDownload.Extension.Protocols
{
    /// <summary>The HTTP (and FTP) protocol of the download manager.</summary>
    public class HttpFtpProtocolExtension : WebtelDownload.Core.Extensions.IExtension
    {
    }
}
