using Sy.Data;



namespace Imp_Amazon
{
    /// <summary>
    /// A review of an Amazon product. Its table is created with the platform's tables
    /// (Collecte.CreateSQL); nothing in the collector writes reviews yet, so it has no columns of
    /// its own.
    /// </summary>
    [SQLFullName]
    public class Comment : SqlObject<Comment>
    {
    }
}
