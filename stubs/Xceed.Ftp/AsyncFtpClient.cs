// Stand-in for the FTP component (see the README): an FTP client on the framework's TcpClient,
// port 21, passive transfers. Each Begin* call runs its step on a pool thread and returns the
// Task as the IAsyncResult; the step's error is thrown again by the matching End* call. Commands,
// replies, upload progress and the disconnect are raised through SynchronizingObject.
using System;
using System.ComponentModel;
using System.IO;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading.Tasks;

namespace Xceed.Ftp
{
    public class AsyncFtpClient
    {
        private TcpClient control;
        private StreamReader reader;
        private Task<object> lastOperation;

        public ISynchronizeInvoke SynchronizingObject { get; set; }

        public bool Connected => control != null && control.Connected;

        public event EventHandler<CommandSentEventArgs> CommandSent;
        public event EventHandler<ReplyReceivedEventArgs> ReplyReceived;
        public event EventHandler<FileTransferStatusEventArgs> FileTransferStatus;
        public event EventHandler Disconnected;

        public IAsyncResult BeginConnect(string hostName, AsyncCallback callback, object state)
        {
            return Begin(() =>
            {
                control = new TcpClient(hostName, 21);
                reader = new StreamReader(control.GetStream(), Encoding.Default);
                ReadReply();
            }, state);
        }

        public void EndConnect(IAsyncResult asyncResult) => End(asyncResult);

        public IAsyncResult BeginLogin(string userName, string password, AsyncCallback callback, object state)
        {
            return Begin(() =>
            {
                if (Command("USER " + userName).StartsWith("331"))
                    Command("PASS " + password);
            }, state);
        }

        public void EndLogin(IAsyncResult asyncResult) => End(asyncResult);

        /// <summary>
        /// Reads the current folder's LIST in the Unix "ls -l" form: the ninth field on is the name.
        /// </summary>
        public IAsyncResult BeginGetFolderContents(AsyncCallback callback, object state)
        {
            var items = new FtpItemInfoList();
            return Begin(() =>
            {
                Command("TYPE A");
                using (TcpClient data = OpenPassive())
                {
                    Command("LIST");
                    var listing = new StreamReader(data.GetStream(), reader.CurrentEncoding);
                    for (string line; (line = listing.ReadLine()) != null;)
                    {
                        string[] fields = line.Split(new[] { ' ' }, 9, StringSplitOptions.RemoveEmptyEntries);
                        if (fields.Length == 9)
                            items.Add(new FtpItemInfo(fields[8], line[0] == 'd' ? FtpItemType.Folder : FtpItemType.File));
                    }
                }
                ReadReply();
            }, state, items);
        }

        public FtpItemInfoList EndGetFolderContents(IAsyncResult asyncResult) => (FtpItemInfoList)End(asyncResult);

        public IAsyncResult BeginCreateFolder(string folderName, AsyncCallback callback, object state)
        {
            return Begin(() => Command("MKD " + folderName), state);
        }

        public void EndCreateFolder(IAsyncResult asyncResult) => End(asyncResult);

        public void ChangeCurrentFolder(string folderName) => Command("CWD " + folderName);

        public IAsyncResult BeginSendFile(string localFileName, string remoteFileName, AsyncCallback callback, object state)
        {
            return Begin(() =>
            {
                Command("TYPE I");
                using (FileStream file = File.OpenRead(localFileName))
                using (TcpClient data = OpenPassive())
                {
                    Command("STOR " + remoteFileName);
                    var buffer = new byte[8192];
                    for (int count; (count = file.Read(buffer, 0, buffer.Length)) > 0;)
                    {
                        data.GetStream().Write(buffer, 0, count);
                        Raise(FileTransferStatus, new FileTransferStatusEventArgs((int)(file.Position * 100 / file.Length)));
                    }
                }
                ReadReply();
            }, state);
        }

        public void EndSendFile(IAsyncResult asyncResult) => End(asyncResult);

        /// <summary>
        /// A step still pending was abandoned by the caller: its connection is closed without QUIT,
        /// which ends that step with an error nobody reads.
        /// </summary>
        public IAsyncResult BeginDisconnect(AsyncCallback callback, object state)
        {
            bool busy = lastOperation != null && !lastOperation.IsCompleted;
            return Begin(() =>
            {
                try
                {
                    if (!busy)
                        Command("QUIT");
                }
                finally
                {
                    control.Close();
                    Raise(Disconnected, EventArgs.Empty);
                }
            }, state);
        }

        public void EndDisconnect(IAsyncResult asyncResult) => End(asyncResult);

        // The program passes no callback: it polls IsCompleted.
        private IAsyncResult Begin(Action operation, object state, object result = null)
        {
            lastOperation = Task.Factory.StartNew(s => { operation(); return result; }, state);
            return lastOperation;
        }

        private static object End(IAsyncResult asyncResult) => ((Task<object>)asyncResult).GetAwaiter().GetResult();

        private string Command(string command)
        {
            Raise(CommandSent, new CommandSentEventArgs(command));
            byte[] bytes = reader.CurrentEncoding.GetBytes(command + "\r\n");
            control.GetStream().Write(bytes, 0, bytes.Length);
            return ReadReply();
        }

        /// <summary>
        /// Reads one reply, all lines of a multi-line one; a 4xx or 5xx reply throws.
        /// </summary>
        private string ReadReply()
        {
            string reply = ReadLine();
            if (reply.Length > 3 && reply[3] == '-')
                for (string line = reply; !line.StartsWith(reply.Substring(0, 3) + " ");)
                    reply += Environment.NewLine + (line = ReadLine());
            Raise(ReplyReceived, new ReplyReceivedEventArgs(reply));
            if (reply[0] == '4' || reply[0] == '5')
                throw new IOException(reply);
            return reply;
        }

        private string ReadLine() => reader.ReadLine() ?? throw new IOException("The server closed the connection");

        private TcpClient OpenPassive()
        {
            GroupCollection address = Regex.Match(Command("PASV"), @"(\d+),(\d+),(\d+),(\d+),(\d+),(\d+)").Groups;
            return new TcpClient(string.Join(".", address[1], address[2], address[3], address[4]),
                int.Parse(address[5].Value) * 256 + int.Parse(address[6].Value));
        }

        private void Raise(Delegate handler, EventArgs e)
        {
            if (handler == null)
                return;
            if (SynchronizingObject != null && SynchronizingObject.InvokeRequired)
                SynchronizingObject.Invoke(handler, new object[] { this, e });
            else
                handler.DynamicInvoke(this, e);
        }
    }

    public class CommandSentEventArgs : EventArgs
    {
        public CommandSentEventArgs(string command) => Command = command;

        public string Command { get; }
    }

    public class ReplyReceivedEventArgs : EventArgs
    {
        public ReplyReceivedEventArgs(string reply) => Reply = reply;

        public string Reply { get; }
    }

    public class FileTransferStatusEventArgs : EventArgs
    {
        public FileTransferStatusEventArgs(int allBytesPercent) => AllBytesPercent = allBytesPercent;

        /// <summary>
        /// The part of the file sent so far, 0 to 100.
        /// </summary>
        public int AllBytesPercent { get; }
    }
}
