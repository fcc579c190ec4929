// Stand-in for the vendor library ChilkatDotNet47 (namespace Chilkat): the event argument
// types that the program's handlers take.
using System;

namespace Chilkat
{
    /// <summary>
    /// Event argument types whose values are fixed at construction; StatusEventArgs,
    /// ProgressInfoEventArgs and TaskCompletedEventArgs carry no data here.
    /// </summary>
    public class PercentDoneEventArgs : EventArgs
    {
        public PercentDoneEventArgs(int percentDone) { PercentDone = percentDone; }
        public int PercentDone { get; }
    }

    public class DataRateEventArgs : EventArgs
    {
        public DataRateEventArgs(long byteCount, long bytesPerSec) { ByteCount = byteCount; BytesPerSec = bytesPerSec; }
        public long ByteCount { get; }
        public long BytesPerSec { get; }
    }

    public class StatusEventArgs : EventArgs
    {
    }

    public class ProgressInfoEventArgs : EventArgs
    {
    }

    public class FtpTreeEventArgs : EventArgs
    {
        public FtpTreeEventArgs(string path, long numBytes) { Path = path; NumBytes = numBytes; }
        public string Path { get; }
        public long NumBytes { get; }
    }

    public class AbortCheckEventArgs : EventArgs
    {
        public bool Abort { get; set; }
    }

    public class TaskCompletedEventArgs : EventArgs
    {
    }
}
