// Stand-in for the fingerprint reader and its SDK's .NET library (not to be had here).
// The device is the folder named by FP_READER_DIR; a finger on it is a binary PGM file (P5,
// 8-bit grey) written into that folder. While a capture runs, the files are taken oldest first,
// deleted, and each raises On_Captured on the reader's own background thread.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;

namespace DPUruNet
{
    public class ReaderCollection
    {
        private readonly List<Reader> readers = new List<Reader>();

        public static ReaderCollection GetReaders()
        {
            ReaderCollection collection = new ReaderCollection();
            string folder = Environment.GetEnvironmentVariable("FP_READER_DIR");
            if (!string.IsNullOrEmpty(folder) && Directory.Exists(folder))
                collection.readers.Add(new Reader(folder));
            return collection;
        }

        public int Count
        {
            get { return readers.Count; }
        }

        // Past the end there is no reader: the caller meets the failure when it uses it.
        public Reader this[int index]
        {
            get { return index < readers.Count ? readers[index] : null; }
        }
    }

    public class Reader : IDisposable
    {
        public delegate void CaptureCallback(CaptureResult result);

        public event CaptureCallback On_Captured;

        private readonly string folder;
        private volatile bool capturing;
        private Thread thread;

        internal Reader(string folder)
        {
            this.folder = folder;
        }

        public Constants.ResultCode Open()
        {
            return Directory.Exists(folder) ? Constants.ResultCode.DP_SUCCESS : Constants.ResultCode.DP_DEVICE_FAILURE;
        }

        // One capture thread serves the reader for its lifetime, as a device's own thread does, so
        // controls that a handler made on it stay reachable in later captures.
        public Constants.ResultCode CaptureAsync()
        {
            capturing = true;
            if (thread == null)
            {
                thread = new Thread(Capture) { IsBackground = true };
                thread.Start();
            }
            return Constants.ResultCode.DP_SUCCESS;
        }

        // Safe from inside On_Captured: nothing waits for the capture thread.
        public void CancelCapture()
        {
            capturing = false;
        }

        public void Dispose()
        {
            CancelCapture();
        }

        private void Capture()
        {
            while (true)
            {
                // A file younger than 0.2 s may still be being written.
                FileInfo file = !capturing ? null : new DirectoryInfo(folder).GetFiles()
                    .Where(f => DateTime.UtcNow - f.LastWriteTimeUtc > TimeSpan.FromMilliseconds(200))
                    .OrderBy(f => f.LastWriteTimeUtc).ThenBy(f => f.Name).FirstOrDefault();
                if (file == null)
                {
                    Thread.Sleep(50);
                    continue;
                }
                byte[] bytes = File.ReadAllBytes(file.FullName);
                file.Delete();
                CaptureCallback handler = On_Captured;
                if (handler != null)
                    handler(ReadPgm(bytes));
            }
        }

        private static CaptureResult ReadPgm(byte[] bytes)
        {
            CaptureResult failed = new CaptureResult { ResultCode = Constants.ResultCode.DP_FAILURE, Quality = Constants.CaptureQuality.DP_QUALITY_NO_FINGER };
            int pos = 0;
            string[] header = new string[4];
            for (int i = 0; i < 4; i++)
            {
                while (pos < bytes.Length && (char.IsWhiteSpace((char)bytes[pos]) || bytes[pos] == '#'))
                {
                    if (bytes[pos] == '#')
                        while (pos < bytes.Length && bytes[pos] != '\n') pos++;
                    else
                        pos++;
                }
                int begin = pos;
                while (pos < bytes.Length && !char.IsWhiteSpace((char)bytes[pos])) pos++;
                header[i] = System.Text.Encoding.ASCII.GetString(bytes, begin, pos - begin);
            }
            pos++;
            int width, height, maxval;
            if (header[0] != "P5" || !int.TryParse(header[1], out width) || !int.TryParse(header[2], out height)
                || !int.TryParse(header[3], out maxval) || width <= 0 || height <= 0 || maxval > 255
                || bytes.Length - pos < width * height)
                return failed;
            byte[] raw = new byte[width * height];
            Array.Copy(bytes, pos, raw, 0, raw.Length);
            Fid fid = new Fid();
            fid.Views.Add(new Fid.Fiv { RawImage = raw, Width = width, Height = height });
            return new CaptureResult { ResultCode = Constants.ResultCode.DP_SUCCESS, Quality = Constants.CaptureQuality.DP_QUALITY_GOOD, Data = fid };
        }
    }

    public class CaptureResult
    {
        public Constants.ResultCode ResultCode { get; internal set; }
        public Constants.CaptureQuality Quality { get; internal set; }
        public Fid Data { get; internal set; }
    }

    public class Fid
    {
        public List<Fiv> Views { get; } = new List<Fiv>();

        public class Fiv
        {
            public byte[] RawImage { get; internal set; }
            public int Width { get; internal set; }
            public int Height { get; internal set; }
        }
    }
}
