// Stand-in for the maker's download manager, under the namespaces that 021 and 003 use:
// downloads go to WebtelDownload.Services.HttpTransfer.
using System;
using System.Net;
using BrasatiaDownload.Core;
using WebtelDownload.Models;
using WebtelDownload.Services;

namespace BrasatiaDownload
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
                return transfer.Error == null ? DownloaderState.Finished : DownloaderState.Error;
            }
        }

        public RemoteFileInfo RemoteFileInfo { get { return transfer.RemoteFileInfo; } }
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

namespace BrasatiaDownload.Core
{
    public enum DownloaderState
    {
        Working,
        Finished,
        Error
    }
}

namespace BrasatiaDownload.Core.Extensions
{
    public interface IExtension
    {
    }
}

namespace BrasatiaDownload.Extension.Protocols
{
    /// <summary>The HTTP (and FTP) protocol of the download manager.</summary>
    public class HttpFtpProtocolExtension : BrasatiaDownload.Core.Extensions.IExtension
    {
    }
}

namespace BrasatiaDownload.Ext.Protocols
{
    /// <summary>The LAN proxy that the downloads go through.</summary>
    public class ProxyLAN
    {
        public void setProxy(string name, int port, string username, string password)
        {
            WebProxy proxy = new WebProxy(name, port);
            if (!string.IsNullOrEmpty(username))
                proxy.Credentials = new NetworkCredential(username, password);
            WebRequest.DefaultWebProxy = proxy;
        }

        public void ResetProxy()
        {
            WebRequest.DefaultWebProxy = WebRequest.GetSystemWebProxy();
        }
    }
}
