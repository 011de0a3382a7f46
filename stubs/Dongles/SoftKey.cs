// Stand-in for the second USB dongle library SoftKey and its KeyErrorType (a device with a
// Windows-only driver): it always reports that no key is plugged in, without throwing.
namespace RegClass
{
    public enum KeyErrorType
    {
        Success = 0,
        SoftHasNoKey = 1
    }

    public class SoftKey
    {
        public SoftKey(string softName)
        {
        }

        public int CheckKeyByEncstring(ref string softIdString)
        {
            softIdString = "";
            return (int)KeyErrorType.SoftHasNoKey;
        }
    }
}
