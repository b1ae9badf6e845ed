namespace PriviZo.Functions.Theme
{
    /// <summary>
    /// Declares no members and is never instantiated by the code shown, so it holds no state.
    /// </summary>
    public class FunctionHelp
    {
    }
}
