/// <summary>
/// Declares ring sources and two numberings of UI sound categories.
/// </summary>
internal enum enmUISoundType
{
    All = 0,
    General = 1,
    Email = 2,
    SMS = 3,
    Phone = 4
}

namespace PriviZo.Functions.Rings
{
    public enum RingType
    {
        system,
        itunes
    };

    public enum UiSoundType
    {
        /// <summary>
        /// Powers of two, unlike enmUISoundType's sequential values, so categories can be combined
        /// bitwise.
        /// </summary>
        General = 1,
        Email = 2,
        SMS = 4,
        Dial = 8
    }
}
