namespace PriviZo.Functions.Theme
{
    /// <summary>
    /// Declares no members and is never instantiated, so it holds no state.
    /// </summary>
    public class FunctionHelp
    {
    }
}
