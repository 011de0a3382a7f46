/*
 * Process-wide static registration state, filled by SoftReg during its checks and shared across
 * its instances.
 */
using AgentInfo;
using System.Windows.Forms;

namespace RegClass
{
    public class PublicRegVar
    {
        public static string machineCode;//机器码
        public static string regCode;//注册码
        public static bool boolreg=false;//是否注册了
        public static bool WhetherReg = false;//该机器码是否已注册
        public static bool orderinfo = true; //判断自动派发中的订单信息是否有有无
        public static string orderid = "";//订单信息
        public static string str_name;//注册人姓名
        public static string str_tel;//注册人联系电话；
        public static string str_qq;//注册人QQ
        public static string str_mail;//注册人邮箱
        public static string SoftName;//软件用途名称
        /// <summary>
        /// Product record; SoftReg reads only its url_taobao and allows the record itself to be
        /// null.
        /// </summary>
        public static product proinfo;
        public static bool BoolNet;//是否联网
        public static string SoftIDString="";//加密狗的唯一ID
        public static int canint_cishu;//可以使用的次数
        public static int int_cishu;//已经使用过的次数
    }
}
