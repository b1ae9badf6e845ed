/*
 * Drives the P2PDownload engine end to end against a local HTTP server process, which serves
 * random files at a fixed byte rate from a temp folder, then compares the saved copies byte for
 * byte. Each test gets its own folder and an engine initialized in the constructor under a Windows
 * Forms synchronization context. When Serve is called, it also gets a server on a free loopback
 * port. Dispose tears down the engine, the server and the folder in that order. Task builds
 * matching URL and save paths for a file index. Tests poll task states through P2pList, whose keys
 * are the ids DownFile returns, the first being 1.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using P2PDownload;
using Xunit;

namespace CSharpTests
{
    /// <summary>Downloads through the engine's stand-in from the download server's stand-in on 127.0.0.1.</summary>
    public class P2PDownloadTests : IDisposable
    {
        /// <summary>
        /// xUnit makes a new instance for each test, so every test gets a fresh, uniquely named
        /// folder.
        /// </summary>
        private readonly string folder = Path.Combine(Path.GetTempPath(), "p2ptest_" + Guid.NewGuid().ToString("N"));
        private readonly P2PDownload.P2PDownload p2p = new P2PDownload.P2PDownload();
        /// <summary>
        /// Set only by Serve; it stays null in tests that never call it, which Dispose checks
        /// before killing.
        /// </summary>
        private Process server;
        private string baseUrl;

        public P2PDownloadTests()
        {
            // "served" holds the originals the server reads and "saved" receives the engine's
            // output; SameFile compares the two by file name.
            Directory.CreateDirectory(Path.Combine(folder, "served"));
            Directory.CreateDirectory(Path.Combine(folder, "saved"));
            // Completions come back on the thread that started them, as on the program's UI thread.
            SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            Assert.True(p2p.InitP2p());
        }

        public void Dispose()
        {
            // The engine is shut down before the server is killed and the folder deleted, so no
            // download is left running against either.
            p2p.DisposeP2p();
            if (server != null) server.Kill();
            // The condition is never true, so this always waits the full 300 ms before
            // Directory.Delete, which throws on a file still held open.
            Forms.WaitFor(() => false, 300);
            Directory.Delete(folder, true);
        }

        /// <summary>Serves files of the given sizes at the given rate (bytes a second).</summary>
        private void Serve(int rate, params int[] sizes)
        {
            // The fixed seed gives the same bytes on every run; random content means a misplaced
            // or repeated chunk fails SameFile.
            Random random = new Random(1);
            for (int i = 0; i < sizes.Length; i++)
            {
                byte[] data = new byte[sizes[i]];
                random.NextBytes(data);
                File.WriteAllBytes(Path.Combine(folder, "served", "f" + i + ".bin"), data);
            }
            int port = FreePort();
            string script = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/DownloadServer/serve.py");
            // The server process gets the script path, the port, the served folder and the rate as
            // arguments; stdout is redirected so the next line can read from it.
            server = Process.Start(new ProcessStartInfo("python3", string.Format("\"{0}\" {1} \"{2}\" {3}", script, port, Path.Combine(folder, "served"), rate)) { UseShellExecute = false, RedirectStandardOutput = true });
            // Blocks until the server writes its first line, taken as the sign that it is up
            // before any URL reaches the engine.
            server.StandardOutput.ReadLine();
            baseUrl = "http://127.0.0.1:" + port + "/";
        }

        private static int FreePort()
        {
            // Port 0 lets the system pick a free loopback port; the listener is stopped at once so
            // the server process can bind that port.
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }

        private P2pTaskInfo Task(int file, List<string> events = null)
        {
            // File index i maps to fi.bin under both the URL and the saved folder; for example,
            // Task(3) downloads baseUrl + "f3.bin" to saved\f3.bin.
            P2pTaskInfo info = new P2pTaskInfo(baseUrl + "f" + file + ".bin", Path.Combine(folder, "saved", "f" + file + ".bin"));
            // Each progress event is logged as "file:State:Per", for example "3:Finished:100", and
            // the tests search for these strings.
            if (events != null) info.OnDownloadProgress += (sender, e) => events.Add(file + ":" + e.Info.State + ":" + e.Per);
            return info;
        }

        private bool SameFile(int file)
        {
            string saved = Path.Combine(folder, "saved", "f" + file + ".bin");
            return File.Exists(saved) && File.ReadAllBytes(saved).SequenceEqual(File.ReadAllBytes(Path.Combine(folder, "served", "f" + file + ".bin")));
        }

        private DownloaderState[] States()
        {
            // Sorted by task id, so index 0 is the first task DownFile accepted.
            return p2p.P2pList.OrderBy(kv => kv.Key).Select(kv => kv.Value.State).ToArray();
        }

        [Fact]
        public void InitFindsListeningPortsThroughTheTcpTable()
        {
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            // The open listener must show up both through CheckTcpInfo and as a row of the TCP
            // table with this port and the loopback address.
            Assert.True(TcpHelper.CheckTcpInfo(port, TcpHelper.MIB_TCP_STATE_LISTEN));
            Assert.Contains(TcpHelper.GetTcpTableInfo().TcpTables, row => row.dwLocalPort == port && TcpHelper.GetIpAddress((uint)row.dwLocalAddr) == "127.0.0.1");
            listener.Stop();
            // Once stopped, the port no longer reports a listening state.
            Assert.False(TcpHelper.CheckTcpInfo(port, TcpHelper.MIB_TCP_STATE_LISTEN));
        }

        [Fact]
        public void DownFileRunsThreeAtATimeStartsTheMostUrgentNextAndTheFilesArriveWhole()
        {
            // The urgent file is the largest, so it is still coming in when the test looks.
            Serve(200000, 150000, 150000, 150000, 150000, 600000);
            List<string> events = new List<string>();
            // Files 0 to 3 get ids 1 to 4, and the urgent file 4 gets id 5.
            for (int i = 0; i < 4; i++) p2p.DownFile(Task(i, events));
            P2pTaskInfo urgent = Task(4, events);
            urgent.Priority = Priority.Highest;
            p2p.DownFile(urgent);
            // Only three run at once: ids 1 to 3 start straight away, while ids 4 and 5 wait in
            // NeedToPrepare.
            Assert.Equal(new[] { DownloaderState.Downloading, DownloaderState.Downloading, DownloaderState.Downloading, DownloaderState.NeedToPrepare, DownloaderState.NeedToPrepare }, States());
            Assert.True(Forms.WaitFor(() => p2p.P2pList[1].State == DownloaderState.Finished));
            // Waits for whichever queued task starts first once id 1 frees a slot; the next line
            // requires it to be id 5, the Highest-priority one, not id 4, which was queued
            // earlier.
            Forms.WaitFor(() => p2p.P2pList[4].State == DownloaderState.Downloading || p2p.P2pList[5].State == DownloaderState.Downloading);
            Assert.Equal(DownloaderState.Downloading, p2p.P2pList[5].State);
            Assert.True(Forms.WaitFor(() => States().All(s => s == DownloaderState.Finished)));
            // An extra 1.5 s so that a task falling back out of Finished would be caught by the
            // next check.
            Forms.WaitFor(() => false, 1500);
            Assert.All(States(), s => Assert.Equal(DownloaderState.Finished, s));
            Assert.All(Enumerable.Range(0, 5), i => Assert.True(SameFile(i)));
            Assert.Contains(events, e => e.Contains(":Downloading:") && !e.EndsWith(":0"));
            // File 3 (id 4) reported its queued state at 0 percent before it started, and later
            // reached 100.
            Assert.Contains("3:NeedToPrepare:0", events);
            Assert.Contains("3:Finished:100", events);
        }

        [Fact]
        public void StopPausesATaskAndDownFileResumesIt()
        {
            Serve(100000, 300000);
            // A single 300000-byte file at 100000 bytes a second lasts about three seconds,
            // leaving time to pause it midway.
            int id = p2p.DownFile(Task(0));
            // The .tq.dat file beside the target shows the engine has begun writing; the further
            // 500 ms lets some data arrive before the pause.
            Assert.True(Forms.WaitFor(() => File.Exists(Path.Combine(folder, "saved", "f0.bin.tq.dat"))));
            Forms.WaitFor(() => false, 500);
            Assert.True(p2p.Stop(id));
            Assert.Equal(DownloaderState.Paused, p2p.P2pList[id].State);
            // Still Paused a second later, so nothing restarts the task by itself.
            Forms.WaitFor(() => false, 1000);
            Assert.Equal(DownloaderState.Paused, p2p.P2pList[id].State);
            // DownFile with an existing id resumes that task and returns the same id; the file
            // must still arrive whole after the resume.
            Assert.Equal(id, p2p.DownFile(id));
            Assert.True(Forms.WaitFor(() => p2p.P2pList[id].State == DownloaderState.Finished));
            Assert.True(SameFile(0));
            // An unknown id gives -1.
            Assert.Equal(-1, p2p.DownFile(99));
        }

        [Fact]
        public void DeleteRemovesATaskAndItsFileAndDisposeStartsNoQueuedTask()
        {
            Serve(100000, 300000, 300000, 300000, 300000, 300000, 300000);
            // Ids 1 to 5: ids 1 to 3 run and ids 4 and 5 wait.
            for (int i = 0; i < 5; i++) p2p.DownFile(Task(i));
            Assert.True(Forms.WaitFor(() => File.Exists(Path.Combine(folder, "saved", "f0.bin.tq.dat"))));
            Forms.WaitFor(() => false, 500);
            // Deletes the queued id 5, then the running id 1; deleting id 1 again returns false.
            Assert.True(p2p.Delete(5));
            Assert.True(p2p.Delete(1));
            Assert.False(p2p.Delete(1));
            // Deleting the running task also removes its partial file.
            Assert.True(Forms.WaitFor(() => !File.Exists(Path.Combine(folder, "saved", "f0.bin.tq.dat"))));
            Assert.Equal(new[] { 2, 3, 4 }, p2p.P2pList.Keys.OrderBy(id => id));
            // With ids 2, 3 and 4 now holding the three slots, the new task (id 6, file 5) has to
            // wait.
            int queued = p2p.DownFile(Task(5));
            Assert.Equal(DownloaderState.NeedToPrepare, p2p.P2pList[queued].State);
            p2p.DisposeP2p();
            // After DisposeP2p, the 1.5 s gives the engine time to start the queued task if it
            // were going to; it must stay queued and nothing may still be downloading. Dispose
            // later calls DisposeP2p a second time.
            Forms.WaitFor(() => false, 1500);
            Assert.DoesNotContain(DownloaderState.Downloading, States());
            Assert.Equal(DownloaderState.NeedToPrepare, p2p.P2pList[queued].State);
            // Neither the never-started file 5 nor the deleted file 4 may leave a partial file.
            Assert.False(File.Exists(Path.Combine(folder, "saved", "f5.bin.tq.dat")) || File.Exists(Path.Combine(folder, "saved", "f4.bin.tq.dat")));
        }

        [Fact]
        public void ProgressReachesASecondInstanceAndAnInstanceInitializedAgain()
        {
            Serve(100000, 250000, 250000);
            List<string> events = new List<string>();
            // A second engine instance, initialized alongside the one from the constructor.
            P2PDownload.P2PDownload second = new P2PDownload.P2PDownload();
            Assert.True(second.InitP2p());
            second.DownFile(Task(0, events));
            Assert.True(Forms.WaitFor(() => second.P2pList[1].State == DownloaderState.Finished));
            second.DisposeP2p();
            Assert.Contains(events, e => e.StartsWith("0:Downloading:") && !e.EndsWith(":0"));
            // Disposing and initializing the same instance again must restore progress reporting;
            // ids restart, so its first task is again P2pList[1].
            p2p.DisposeP2p();
            Assert.True(p2p.InitP2p());
            p2p.DownFile(Task(1, events));
            Assert.True(Forms.WaitFor(() => p2p.P2pList[1].State == DownloaderState.Finished));
            Assert.Contains(events, e => e.StartsWith("1:Downloading:") && !e.EndsWith(":0"));
        }

        private class MessageWindow : DownloadMsg
        {
            public void Receive(int id)
            {
                // Copies a DownloadInfo that carries only nID into unmanaged memory, passed as
                // wParam with DOWN_FLAG as lParam.
                IntPtr info = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(DownloadInfo)));
                Marshal.StructureToPtr(new DownloadInfo { nID = id }, info, false);
                Message m = Message.Create(Handle, P2PInvoker.WM_DOWNMESSAGE, info, new IntPtr(P2PInvoker.DOWN_FLAG));
                // WndProc is called directly and synchronously, so the memory is freed only after
                // it returns.
                WndProc(ref m);
                Marshal.FreeHGlobal(info);
            }
        }

        [Fact]
        public void EveryEngineMessageIsHandedOnThoughSeveralComeWithinOneTick()
        {
            List<int> handed = new List<int>();
            using (MessageWindow window = new MessageWindow())
            {
                // Collects the nID of each message handed on through OnDownloadHandler.
                window.OnDownloadHandler += (info, flag) => handed.Add(info.nID);
                // Two messages back to back, with no wait between them.
                window.Receive(1);
                window.Receive(2);
                // Lets any handling deferred to the message loop run before the window is
                // disposed; both ids must arrive, in order.
                Forms.WaitFor(() => false, 300);
            }
            Assert.Equal(new[] { 1, 2 }, handed);
        }

        [Fact]
        public void AUrlThatDoesNotAnswerEndsInTheFailedState()
        {
            // Started but never answered, so the engine's request gets no response.
            TcpListener silent = new TcpListener(IPAddress.Loopback, 0);
            silent.Start();
            // Points Task at the silent port instead of calling Serve, so no server process starts
            // and Dispose has nothing to kill.
            baseUrl = "http://127.0.0.1:" + ((IPEndPoint)silent.LocalEndpoint).Port + "/";
            List<string> errors = new List<string>();
            P2pTaskInfo info = Task(0);
            // Records the ErrorMessage of every progress event; one of them must be the exact text
            // asserted below.
            info.OnDownloadProgress += (sender, e) => errors.Add(e.ErrorMessage);
            p2p.DownFile(info);
            // Polls the task info object itself rather than P2pList.
            Assert.True(Forms.WaitFor(() => info.State == DownloaderState.EndedWithError));
            Assert.Contains("连接服务器失败", errors);
            silent.Stop();
        }
    }
}
