// Stand-in for the FTP component's folder listing (see the README): the name and kind of each
// item that AsyncFtpClient.EndGetFolderContents returns.
using System.Collections.Generic;

namespace Xceed.Ftp
{
    public enum FtpItemType
    {
        File,
        Folder,
    }

    public class FtpItemInfo
    {
        public FtpItemInfo(string name, FtpItemType type)
        {
            Name = name;
            Type = type;
        }

        public string Name { get; }

        public FtpItemType Type { get; }
    }

    public class FtpItemInfoList : List<FtpItemInfo>
    {
    }
}
