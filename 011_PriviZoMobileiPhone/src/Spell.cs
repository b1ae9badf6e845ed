/*
 * An empty public class with only a parameterless constructor and no state.
 */
namespace PriviZo.Mobile.iPhone
{
    public class Spell
    {
        public Spell()
        {
        }
    }
}
