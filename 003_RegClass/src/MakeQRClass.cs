using System.Drawing;
using RegClass;

namespace DataClass
{
    /// <summary>
    /// The tutorial QR code of a registered copy, drawn by RegClass's LocalQrCode (so it is built in
    /// RegClass's assembly): it carries the product name and the order id.
    /// </summary>
    public static class MakeQRClass
    {
        public static Image MakeQr(string softName, string orderId)
        {
            return LocalQrCode.CreateImage(softName + "|" + orderId, 8, 4);
        }
    }
}
