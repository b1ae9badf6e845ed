/*
 * Drives the P2PDownload engine from the console. It queues one task per comma-separated file name
 * and prints each progress event. Then it pauses and resumes the lowest task ID, deletes the
 * highest, and disposes the engine. The engine's events can only reach the handlers while the
 * message loop runs, so every wait goes through Pump.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using P2PDownload;

namespace CSharpExamples
{
    /// <summary>
    /// Downloads the files (three at a time, the rest queued), pauses and resumes the first, deletes
    /// the last, then shuts the engine down.
    /// </summary>
    static class P2PExample
    {
        public static int Run(string baseUrl, string saveFolder, string files)
        {
            P2PDownload.P2PDownload p2p = new P2PDownload.P2PDownload();
            Console.WriteLine("InitP2p: " + p2p.InitP2p());
            foreach (string name in files.Split(','))
            {
                P2pTaskInfo info = new P2pTaskInfo(baseUrl + "/" + name, Path.Combine(saveFolder, name));
                // The lambda captures the loop's own name, so each task's progress line shows its
                // file.
                info.OnDownloadProgress += (sender, e) => Console.WriteLine("  task {0} {1}: {2}% {3}/{4} bytes {5}", e.Info.ID, name, e.Per, e.DownSize, e.FileSize, e.ErrorMessage ?? e.Info.State.ToString());
                Console.WriteLine("DownFile {0} -> task {1}, {2}", name, p2p.DownFile(info), info.State);
            }
            // Task IDs are the keys of P2pList, so Min and Max pick the first and last queued
            // tasks.
            int first = p2p.P2pList.Keys.Min(), last = p2p.P2pList.Keys.Max();
            // Waits until the first task has left Downloading or its ".tq.dat" side file exists on
            // disk.
            Pump(() => p2p.P2pList[first].State != DownloaderState.Downloading || File.Exists(p2p.P2pList[first].SavePath + ".tq.dat"));
            // The condition never holds, so this only keeps the loop running for 1.5 seconds.
            Pump(() => false, 1500);
            Console.WriteLine("Stop task {0}: {1}, {2}", first, p2p.Stop(first), p2p.P2pList[first].State);
            Console.WriteLine("Delete task {0}: {1}", last, p2p.Delete(last));
            Console.WriteLine("DownFile task {0} again: {1}", first, p2p.DownFile(first));
            // Allows up to two minutes for every task to leave both Downloading and NeedToPrepare.
            Pump(() => p2p.P2pList.Values.All(t => t.State != DownloaderState.Downloading && t.State != DownloaderState.NeedToPrepare), 120000);
            foreach (P2pTaskInfo task in p2p.P2pList.Values)
            {
                Console.WriteLine("task {0}: {1}, {2} bytes", task.ID, task.State, File.Exists(task.SavePath) ? new FileInfo(task.SavePath).Length : 0);
            }
            p2p.DisposeP2p();
            Console.WriteLine("DisposeP2p: {0} downloading", p2p.P2pList.Values.Count(t => t.State == DownloaderState.Downloading));
            return 0;
        }

        /// <summary>Runs the message loop until the condition holds or the time is up.</summary>
        static void Pump(Func<bool> done, int milliseconds = 30000)
        {
            // Each pass handles pending messages, then sleeps 20 ms, which keeps the loop from
            // spinning.
            DateTime end = DateTime.Now.AddMilliseconds(milliseconds);
            while (!done() && DateTime.Now < end)
            {
                Application.DoEvents();
                Thread.Sleep(20);
            }
        }
    }
}
