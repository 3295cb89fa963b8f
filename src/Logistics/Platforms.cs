namespace Logistics
{
    /// <summary>
    /// The carriers; the server's logistics parameter names one by its Sign text. Numbered from 1:
    /// the zero default that LogisticsParameter.Platform gives for a Sign it cannot read names no
    /// carrier.
    /// </summary>
    public enum Platforms
    {
        SELRINIA = 1,
        Y7F
    }
}
