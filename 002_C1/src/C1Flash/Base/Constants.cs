namespace C1.C1Flash.Base
{
    /// <summary>
    /// Conversions of the 16.16 fixed-point numbers SWF uses for scale and rotation.
    /// </summary>
    internal class Constants
    {
        internal static int FloatToFixed(float value)
        {
            return (int) (value * 65536f);
        }

        internal static float FixedToFloat(int value)
        {
            return value / 65536f;
        }
    }
}
