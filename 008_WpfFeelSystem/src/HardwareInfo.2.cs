/*
 * Reads machine identifiers, mostly through WMI queries: each method asks one WMI class (disk
 * drive, network adapter configuration, processor, video controller, sound device, base board,
 * physical media, BIOS or logical disk) for one property and returns it as a string. Most methods
 * catch any exception and return an empty string, so callers get "" instead of an error.
 * GethostName, GetVideoPNPID and GetSoundPNPID have no handler and let exceptions reach the
 * caller. Where several instances exist, some methods keep the first one and others keep the last,
 * so on machines with several devices the result depends on enumeration order. The methods share
 * no state and can be called in any order.
 */
using System;
using System.Linq;
using System.Management;

namespace WpfFeelSystem
{
    class HardwareInfo
    {
        /// <summary>
        /// Instance method, unlike most here; it asks DNS for the local host name and lets any
        /// exception reach the caller.
        /// </summary>
        public string GethostName()
        {
            return System.Net.Dns.GetHostName();
        }
        /// <summary>
        /// 获取硬盘ID
        /// </summary>
        public static string GetDiskSerialNumber()
        {
            try
            {
                ManagementObjectSearcher search = new ManagementObjectSearcher();
                // Only PNPDeviceID and Signature are selected, and the method returns the disk's
                // Signature value, not a manufacturer serial string.
                search.Query = new System.Management.SelectQuery
                                ("Win32_DiskDrive", "",
                                 new string[] { "PNPDeviceID", "Signature" });
                ManagementObjectCollection moc = search.Get();
                ManagementObjectCollection.ManagementObjectEnumerator moe = moc.GetEnumerator();
                // The result of MoveNext is not checked; with no disk drives, Current throws and
                // the catch returns "".
                moe.MoveNext();
                ManagementBaseObject mo = (ManagementBaseObject)(moe.Current);
                // A null Signature makes ToString throw, which also ends in "".
                string strSerialNumber = mo.Properties["signature"].Value.ToString().Trim();
                return strSerialNumber;
            }
            catch (Exception )
            {
                return "";
            }
        }

        /// <summary>
        /// 通过Win32_DiskDrive类获得硬盘型号
        /// </summary>
        public static string GetHardWareInof()
        {
            try
            {
                string ret = "";
                ManagementClass mcCpu = new ManagementClass("Win32_DiskDrive");
                ManagementObjectCollection moc = mcCpu.GetInstances();
                // Each pass overwrites ret, so with several drives the model of the last
                // enumerated drive is returned; with none the result is "".
                foreach (ManagementObject m in moc)
                {
                    ret = (string)m.Properties["Model"].Value;
                }

                return ret;
            }
            catch (Exception )
            {
                return "";
            }
        }

        /// <summary>
        /// 获得MAC地址
        /// </summary>
        public static string GetMoAddress()
        {
            try
            {
                // Starts as a single space, so a machine with no IP-enabled adapter gets " " back
                // rather than "".
                string str = " ";
                using (var cimobject1 = new ManagementClass("Win32_NetworkAdapterConfiguration"))
                {
                    var moc = cimobject1.GetInstances();
                    foreach (ManagementObject mo in moc)
                    {
                        // Only IP-enabled adapters count and each overwrites str, so the last such
                        // adapter's MAC address wins; every object is disposed after it is read.
                        if ((bool)mo["IPEnabled"] == true)
                        {
                            str = mo["MacAddress"].ToString();
                        }
                        mo.Dispose();
                    }
                }
                return str.ToString();
            }
            catch (Exception )
            {
                return "";
            }
        }

        public static string GetCPUSerialNumber()
        {
            //获取CPU序列号代码
            try
            {
                string cpuInfo = string.Empty;
                //指定ManagementClass表示特定WindowsOS中的托管对象
                ManagementClass mc = new ManagementClass("Win32_Processor");
                ManagementObjectCollection moc = mc.GetInstances();
                //通过循环遍历WMI属性。预计只有一个，但是还是循环处理。
                foreach (ManagementObject mo in moc)
                {
                    //通过ManagementObject对象的System.Management.ManagementBaseObject.Properties属性得到CPU物理序列号的值
                    cpuInfo = mo["ProcessorId"].ToString();
                    // The break keeps only the first processor's ProcessorId; with no processors
                    // cpuInfo stays empty.
                    break;
                }
                mc.Dispose();
                moc.Dispose();
                return cpuInfo;
            }
            catch (Exception )
            {
                return "";
            }
        }
        public static string GetVideoPNPID()
        {
            //获取显卡
            string strVideoInfo = "";
            ManagementObjectSearcher search = new ManagementObjectSearcher("Select * from Win32_VideoController");
            // No try/catch here: a query failure or a null PNPDeviceID throws to the caller, and
            // with several controllers the last one wins.
            foreach (ManagementObject mo in search.Get())
            {
                strVideoInfo = mo["PNPDeviceID"].ToString();
            }
            return strVideoInfo;
        }

        public static string GetSoundPNPID()
        {
            //获取声卡
            string strSoundInfo = "";
            ManagementObjectSearcher search = new ManagementObjectSearcher("Select * from Win32_SoundDevice");
            // Same pattern as the video query: last sound device wins, no controllers gives "",
            // and exceptions propagate.
            foreach (ManagementObject mo in search.Get())
            {
                strSoundInfo = mo["PNPDeviceID"].ToString();
            }
            return strSoundInfo;
        }
        ///   <summary> 
        ///   获取主板ID 
        ///   </summary> 
        ///   <returns> 主板ID </returns>
        public static string GetBoardID()
        {
            try
            {
                //传统的BIOS获得主板序列号(部分新主板可能需要到BIOS中进行设置)
                String BoardID = "";
                ManagementObjectSearcher boardId = new
                    ManagementObjectSearcher("Select * from Win32_BaseBoard");
                foreach (ManagementObject board in boardId.Get())
                {
                    // The last base board wins; a null SerialNumber throws on ToString and the
                    // catch returns "".
                    BoardID = board["SerialNumber"].ToString();

                }
                return BoardID;
            }
            catch (Exception )
            {
                return "";                    
            }
        }
        /// <summary>
        /// 获取物理硬盘ID
        /// </summary>
        public static string GetHardID()
        {
            //获取硬盘驱动器ID号
            string mPhysicalMedia = "";
            try
            {
                ManagementClass mc = new ManagementClass("Win32_PhysicalMedia");
                ManagementObjectCollection moc = mc.GetInstances();
                foreach (ManagementObject mo in moc)
                {
                    mPhysicalMedia = (string)mo.Properties["SerialNumber"].Value;
                    // Only the first physical medium is read.
                    break;
                }
                // With no media the value is still "", but a null SerialNumber makes Trim throw,
                // and the catch returns "".
                mPhysicalMedia = mPhysicalMedia.Trim();
                return mPhysicalMedia;
            }
            catch (Exception )
            {
                return "";
            } 
        }
        /// <summary>
        /// 获取BIOS
        /// </summary>
        public static string GetBIOSSerialNumber()
        {
            //获取BIOS序列码
            try
            {
                string cpuInfo = string.Empty;//存放BIOS序列号信息
                ManagementObjectSearcher searcher = new ManagementObjectSearcher("Select SerialNumber From Win32_BIOS ");
                ManagementObjectCollection moc = searcher.Get();
                // Reading Count runs the query; if several BIOS instances come back, the loop
                // keeps the last serial number.
                if (moc.Count > 0)
                {
                    foreach (ManagementObject mo in moc)
                    {
                        cpuInfo = mo["SerialNumber"].ToString();
                    }
                }
                return cpuInfo;
            }
            catch (Exception )
            {
                return "";
            }
        }
        /// <summary>
        /// 获取卷序列(随机的)
        /// </summary>
        public string GetDiskVolumeSerialNumber()
        {
            try
            {
                ManagementClass mc = new ManagementClass("Win32_NetworkAdapterConfiguration");
                 ManagementObject disk =
                     new ManagementObject("win32_logicaldisk.deviceid=\"C:\"");
                // Get loads the object named by the path, the logical disk C:, before its property
                // is read; a machine without C: throws here and gets "".
                disk.Get();
                return disk.GetPropertyValue("VolumeSerialNumber").ToString();
            }
            catch (Exception )
            {
                return "";
            }
        }
        /// <summary>
        /// 获取CPU序列号(win32_Processor)
        /// </summary>
        public string getCpu()
        {
            try
            {
                // Starts as null, so with no processor this method returns null, whereas
                // GetCPUSerialNumber returns an empty string.
                string strCpu = null;
                ManagementClass myCpu = new ManagementClass("win32_Processor");
                ManagementObjectCollection myCpuConnection = myCpu.GetInstances();
                foreach (ManagementObject myObject in myCpuConnection)
                {
                    strCpu = myObject.Properties["Processorid"].Value.ToString();
                    break;
                }
                return strCpu;
            }
            catch (Exception )
            {
                return "";
            }
        }
    }
}
