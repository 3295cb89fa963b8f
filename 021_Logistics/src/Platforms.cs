namespace Logistics
{
    /// <summary>
    /// The carriers; the server's logistics parameter names one by its Sign text.
    /// </summary>
    public enum Platforms
    {
        SELRINIA,
        Y7F
    }
}
