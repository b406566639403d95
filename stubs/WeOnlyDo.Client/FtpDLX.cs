// Stand-in for the WeOnlyDo FtpDLX component (WeOnlyDo.Client.FtpDLX), handing the FTP work on
// to FluentFTP. Each call is queued and run in order in the background; its end is raised as an
// event on the caller's SynchronizationContext (the form's thread) when there is one. A call
// (but Disconnect) made after Connect and before its ConnectedEvent is refused at once: busy.
// After that, whether the connection is up or has failed, calls queue and end in their events
// (failing ones with the error). With Blocking set, a call runs to its end first, raises its event on the caller's
// thread and throws its error. Disconnect always returns after the calls before it and its own
// end are done and its event raised (the callers drop the object and go on to report the
// upload's result). The licence key is only stored: nothing is checked and nothing is granted.
using System;
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using FluentFTP;
using WeOnlyDo.Client.FTP;

namespace WeOnlyDo.Client
{
    public class FtpDLX : IDisposable
    {
        public delegate void ConnectedDelegate(object Sender, FtpConnectedArgs Args);
        public delegate void DoneDelegate(object Sender, FtpDoneArgs Args);
        public delegate void DisconnectedDelegate(object Sender, FtpConnectedArgs Args);

        public event ConnectedDelegate ConnectedEvent;
        public event DoneDelegate DoneEvent;
        public event DisconnectedDelegate DisconnectedEvent;

        public string LicenseKey { get; set; } = "";
        // "host" or "host:port".
        public string Hostname { get; set; } = "";
        public string Login { get; set; } = "";
        public string Password { get; set; } = "";
        public bool Passive { get; set; } = true;
        public bool Blocking { get; set; }
        public bool Resume { get; set; }
        // Seconds.
        public int Timeout { get; set; } = 60;
        public string RemotePath { get; set; } = "";
        public States State { get; private set; }
        public DirItemsCollection DirItems { get; private set; }

        private readonly object sync = new object();
        private Task tail = Task.FromResult(0);
        private int generation;
        private bool connecting;
        private FtpClient client;

        public void Connect()
        {
            if (connecting && !Blocking) throw Busy();
            connecting = true;
            Run(States.Connecting, () =>
            {
                string host = Hostname;
                int port = 0, colon = host.LastIndexOf(':');
                if (colon > 0 && int.TryParse(host.Substring(colon + 1), out port)) host = host.Substring(0, colon);
                var c = new FtpClient(host, Login, Password, port);
                c.Config.DataConnectionType = Passive ? FtpDataConnectionType.AutoPassive : FtpDataConnectionType.AutoActive;
                if (Timeout > 0)
                    c.Config.ConnectTimeout = c.Config.ReadTimeout = c.Config.DataConnectionConnectTimeout =
                        c.Config.DataConnectionReadTimeout = Timeout * 1000;
                try
                {
                    c.Connect();
                    RemotePath = c.GetWorkingDirectory();
                }
                catch
                {
                    c.Dispose();
                    throw;
                }
                client = c;
            }, e =>
            {
                connecting = false;
                ConnectedEvent?.Invoke(this, new FtpConnectedArgs(e));
            });
        }

        public void Disconnect()
        {
            Run(States.Disconnecting, () =>
            {
                var c = client;
                client = null;
                if (c == null) return;
                try { c.Disconnect(); } finally { c.Dispose(); }
            }, e => DisconnectedEvent?.Invoke(this, new FtpConnectedArgs(e)), true);
        }

        // Drops the calls still queued, raises no more events for them and closes the connection.
        public void Abort()
        {
            lock (sync)
            {
                generation++;
                tail = tail.ContinueWith(_ =>
                {
                    var c = client;
                    client = null;
                    c?.Dispose();
                }, TaskScheduler.Default);
            }
            connecting = false;
            State = States.Disconnected;
        }

        public void Dispose()
        {
            Abort();
        }

        // On success DirItems holds the listing and RemotePath the listed folder; on failure
        // DirItems is Nothing.
        public void ListDir(string path)
        {
            DirItems = null;
            Run(States.ListingDir, () =>
            {
                var items = new DirItemsCollection();
                foreach (FtpListItem item in Connected.GetListing(Remote(path)))
                    items.Add(new DirItem(item.Name, item.Type == FtpObjectType.Directory ? DirItemTypes.Directory : DirItemTypes.File));
                DirItems = items;
                RemotePath = path;
            }, Done);
        }

        public void MakeDir(string path)
        {
            Run(States.CREATING_DIRECTORY, () => Command("MKD ", path), Done);
        }

        public void RemoveDir(string path)
        {
            Run(States.DeletingFile, () => Command("RMD ", path), Done);
        }

        // remotePath is the file's name on the server, or a folder to put it in under its own name.
        public void PutFile(string localPath, string remotePath)
        {
            Run(States.UPLOADING_FILE, () =>
            {
                string remote = Remote(remotePath);
                string local = Path.DirectorySeparatorChar == '/' ? localPath.Replace('\\', '/') : localPath;
                if (remote.EndsWith("/") || Connected.DirectoryExists(remote))
                    remote = remote.TrimEnd('/') + "/" + local.Substring(local.LastIndexOfAny(new[] { '/', '\\' }) + 1);
                if (Connected.UploadFile(local, remote, Resume ? FtpRemoteExists.Resume : FtpRemoteExists.Overwrite) == FtpStatus.Failed)
                    throw new IOException("Upload of " + localPath + " to " + remote + " failed.");
            }, Done);
        }

        private static Exception Busy()
        {
            return new InvalidOperationException("Busy: the connection is still being made.");
        }

        private FtpClient Connected
        {
            get { return client ?? throw new InvalidOperationException("Not connected."); }
        }

        private static string Remote(string path)
        {
            return path.Replace('\\', '/');
        }

        private void Command(string verb, string path)
        {
            FtpReply reply = Connected.Execute(verb + Remote(path));
            if (!reply.Success) throw new IOException(reply.Code + " " + reply.Message);
        }

        private void Done(Exception e)
        {
            DoneEvent?.Invoke(this, new FtpDoneArgs(e));
        }

        // Queues work behind the calls before it; raise reports its end with the error, if any.
        // wait: the caller waits for the end and gets the event, as with Blocking, but no error.
        private void Run(States busy, Action work, Action<Exception> raise, bool wait = false)
        {
            if (connecting && busy != States.Connecting && !Blocking && !wait) throw Busy();
            bool blocking = Blocking || wait;
            var context = SynchronizationContext.Current;
            Exception error = null;
            Task<bool> task;
            State = busy;
            lock (sync)
            {
                int gen = generation;
                task = tail.ContinueWith(_ =>
                {
                    if (gen != generation) return false;
                    State = busy;
                    try { work(); } catch (Exception ex) { error = ex; }
                    if (gen != generation) return false;
                    State = client != null && client.IsConnected ? States.Connected : States.Disconnected;
                    if (blocking) return true;
                    if (context != null) context.Post(__ => { if (gen == generation) raise(error); }, null);
                    else raise(error);
                    return true;
                }, TaskScheduler.Default);
                tail = task;
            }
            if (!blocking || !task.Result) return;
            raise(error);
            if (error != null && Blocking) throw error;
        }
    }
}
