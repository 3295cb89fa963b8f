namespace Logistics
{
    /// <summary>
    /// The goods parameters a carrier's control collects (each carrier has its own ExtParameter).
    /// </summary>
    public interface IUIParameter
    {
    }

    /// <summary>
    /// A carrier's parameter control: reads its boxes into that carrier's IUIParameter.
    /// </summary>
    public interface IUIParameterProvider
    {
        IUIParameter GetUIParameter();
    }
}
