// Stand-in for the WeOnlyDo FtpDLX component (WeOnlyDo.Client): the event args, listing and
// enums the add-in reads. The work is handed on to FluentFTP in FtpDLX.cs.
using System;
using System.Collections.Generic;
using WeOnlyDo.Client.FTP;

namespace WeOnlyDo.Client
{
    // Disconnected is 0: the callers test "State <> 0" and "State = None" before connecting.
    public enum States
    {
        None = 0, Disconnected = 0, Connecting, Connected, IDLE = Connected, ListingDir, CREATING_DIRECTORY,
        UPLOADING_FILE, DOWNLOADING_FILE, DeletingFile, Disconnecting, Closing = Disconnecting,
        ConnectFailed, PortOpenFailed, ListFailed
    }

    // Directory is 0: one caller tests "Type = 0".
    public enum DirItemTypes { Directory = 0, Dir = 0, File }

    public enum ErrorCodes { Ok = 0, Failed }

    public class FtpConnectedArgs : EventArgs
    {
        internal FtpConnectedArgs(Exception error) { Error = error; }
        public Exception Error { get; }
    }

    public class FtpDoneArgs : EventArgs
    {
        internal FtpDoneArgs(Exception error)
        {
            Error = error == null ? ErrorCodes.Ok : ErrorCodes.Failed;
            Description = error == null ? "" : error.Message;
        }
        public ErrorCodes Error { get; }
        public string Description { get; }
    }

    // The add-in only names these two in handlers it never attaches; nothing raises them.
    public class FtpProgressArgs : EventArgs
    {
        public long Position { get; }
        public long Total { get; }
    }

    public class FtpReplyArgs : EventArgs
    {
        public string Command { get; }
        public int ReplyCode { get; }
        public string ReplyText { get; }
    }

    public class DirItemsCollection
    {
        private readonly List<DirItem> items = new List<DirItem>();
        internal void Add(DirItem item) { items.Add(item); }
        public int Count { get { return items.Count; } }
        public DirItem this[int index] { get { return items[index]; } }
    }
}

// The add-in imports WeOnlyDo.Client.FTP; the listing's items live there.
namespace WeOnlyDo.Client.FTP
{
    public class DirItem
    {
        internal DirItem(string name, DirItemTypes type) { Name = name; Type = type; }
        public string Name { get; }
        public DirItemTypes Type { get; }
    }
}
