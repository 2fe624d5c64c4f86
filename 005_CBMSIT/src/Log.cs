/*
 * Buffers log text in memory and flushes it to a file from a background thread. WriteLine appends
 * under a shared lock and starts the writer thread when none is running. The thread appends the
 * whole buffer to LogPath every 500 ms and exits after about three seconds with nothing to write;
 * the next WriteLine starts a new one. Initialize should run first, because until LogPath is set,
 * buffered text is discarded on flush.
 */
using System.Text;
using System.IO;
using System.Security.AccessControl;
using CBMSIT.Controllers;
using System.Threading;

namespace CBMSIT
{
    public class Log
    {
        private StringBuilder FileBuffer = new StringBuilder();
        /// <summary>
        /// Guards FileBuffer, LogPath, FilewriteThread and ThreadTimeout across the calling threads
        /// and the writer thread.
        /// </summary>
        private readonly object padlock = new object();
        private string LogPath = "";
        private Thread FilewriteThread;
        private int ThreadTimeout;

        public string Path
        {
            get { return LogPath; }
        }

        public void Initialize(string Path)
        {
            lock (padlock)
            {
                // Deleting an existing file gives each run a fresh log, since every write below
                // only appends.
                if (File.Exists(Path))
                {
                    File.Delete(Path);
                }

                LogPath = Path;
            }
        }

        public void WriteLine(string Text)
        {
            lock (padlock)
            {
                FileBuffer.AppendLine(Text);
                if (FilewriteThread == null || FilewriteThread.IsAlive == false)
                {
                    FilewriteThread = new Thread(WriteToFile);
                    FilewriteThread.Start();
                }
            }
        }

        /*
          I am using a quasi spinlock here to ensure that writing to files does not interfere
          */
        private void WriteToFile()
        {
            while (true)
            {
                lock (padlock)
                {
                    if (FileBuffer.Length > 0)
                    {
                        ThreadTimeout = 0;
                        // With no path set the buffer is still cleared below, so text written
                        // before Initialize is lost.
                        if (LogPath != "")
                        {
                            try
                            {
                                File.AppendAllText(LogPath, FileBuffer.ToString());
                            }
                            catch (IOException)
                            {
                            }
                        }
                        // A new builder replaces the flushed one; text that hit an IOException is
                        // dropped here as well.
                        FileBuffer = new StringBuilder();
                    }
                    else
                    {
                        // Counts consecutive empty checks: after five empty passes the sixth one
                        // exits, about three seconds after the last flush given the 500 ms sleep.
                        if (ThreadTimeout == 5) { break; }
                        ThreadTimeout++;
                    }
                }
                Thread.Sleep(500); 
            }
        }
    }
}
