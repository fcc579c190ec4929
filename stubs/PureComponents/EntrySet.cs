// Stand-in for the vendor library PureComponents.EntrySet: the licensing entry point and the
// shared fill-style enum.
namespace PureComponents.EntrySet
{
    /// <summary>Holds the run-time key the program sets; nothing here checks it.</summary>
    public static class Licensing
    {
        public static string RunTimeLicenseKey { get; set; }
    }

    public enum FillStyle
    {
        Solid
    }
}
