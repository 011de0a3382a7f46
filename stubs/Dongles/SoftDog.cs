// Stand-in for the ViKey USB dongle wrapper SoftDog (a device with a Windows-only native driver):
// no dongle is ever found here, so every call answers with a non-zero error code and never throws.
namespace RegClass
{
    public static class SoftDog
    {
        /// <summary>The code returned by every call: no dongle present.</summary>
        public const uint NoDongle = 1;

        public static uint VikeyFind(ref uint count)
        {
            count = 0;
            return NoDongle;
        }

        public static uint VikeyUserLogin(ushort index, byte[] pin)
        {
            return NoDongle;
        }

        public static uint VikeyGetSoftIDString(ushort index, byte[] softId)
        {
            return NoDongle;
        }
    }
}
