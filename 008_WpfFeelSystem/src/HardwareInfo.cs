/*
 * Collects machine identifiers through WMI queries and the DNS host name, each returned as a
 * string. Most methods catch every exception and return an empty string, so a failed query looks
 * the same as a blank value. GethostName, GetVideoPNPID and GetSoundPNPID have no handler and let
 * errors propagate. Where several instances exist, some methods keep the first and others the
 * last, as noted at each loop.
 */
using System;
using System.Linq;
using System.Management;
using System.Net;

namespace WpfFeelSystem
{
    class HardwareInfo
    {

        public string GethostName()
        {
            return Dns.GetHostName();
        }

        public static string GetDiskSerialNumber()
        {
            try
            {
                ManagementObjectSearcher searcher = new System.Management.ManagementObjectSearcher();
                searcher.Query = new SelectQuery("Win32_DiskDrive", "", new string[] { "PNPDeviceID", "Signature" });
                ManagementObjectCollection.ManagementObjectEnumerator disk = searcher.Get().GetEnumerator();
                // Only the first drive the enumerator yields is read. If there is none, or its
                // signature is null, the dereference throws and "" is returned.
                disk.MoveNext();
                return disk.Current.Properties["signature"].Value.ToString().Trim();
            }
            catch (Exception)
            {
                return "";
            }

        }

        public static string GetHardWareInof()
        {
       
            try
            {
                string Model = "";
                ManagementClass c = new ManagementClass("Win32_DiskDrive");
                foreach (ManagementObject o in c.GetInstances())
                {
                    // Each pass overwrites Model, so the last drive listed wins; with no drives
                    // the empty initial value is returned.
                    Model = (string)o.Properties["Model"].Value;
                }

                return Model;
            }
            catch (Exception)
            {
                return "";
            }
        }

        public static string GetMoAddress()
        {
    
            try
            {
                // Starts as a single space, so a machine with no IP-enabled adapter gets " " back
                // rather than an empty string.
                string MoAddress = " ";
                using (ManagementClass mc = new ManagementClass("Win32_NetworkAdapterConfiguration"))
                {
                    foreach (ManagementObject mo in mc.GetInstances())
                    {
                        // Among IP-enabled adapters, the last one enumerated supplies the address.
                        if ((bool)mo["IPEnabled"])
                        {
                            MoAddress = mo["MacAddress"].ToString();
                        }
                        mo.Dispose();
                    }
                }
                return MoAddress.ToString();
            }
            catch (Exception)
            {
                return "";
            }
        }
   
        public static string GetCPUSerialNumber()
        {
            try
            {
                string strCpu = string.Empty;
                ManagementClass MC = new ManagementClass("Win32_Processor");
                ManagementObjectCollection Moc = MC.GetInstances();
                foreach (ManagementObject Mo in Moc)
                {
                    strCpu = Mo["ProcessorId"].ToString();
                    // Stops after the first processor, so a multi-socket machine reports only one
                    // ProcessorId.
                    break;
                }
                MC.Dispose();
                Moc.Dispose();
                return strCpu;
            }
            catch (Exception)
            {
                return "";
            }
        }
       
        public static string GetVideoPNPID()
        {
            string Result = "";
            // Every controller is returned and the last one's PNPDeviceID is kept. A null property
            // value throws out of the method, since there is no catch.
            ManagementObjectSearcher mosDisplays = new ManagementObjectSearcher("Select * from Win32_VideoController");
            foreach (ManagementObject moDisplays in mosDisplays.Get())
            {
                Result = (string)moDisplays["PNPDeviceID"].ToString();
            }
            return Result;
        }

        public static string GetSoundPNPID()
        {
            string Result = "";
            // Same pattern as GetVideoPNPID over sound devices: the last device wins and there is
            // no exception handling.
            ManagementObjectSearcher mosDisplays = new ManagementObjectSearcher("Select * from Win32_SoundDevice");
            foreach (ManagementObject moDisplays in mosDisplays.Get())
            {
                Result = (string)moDisplays["PNPDeviceID"].ToString();
            }
            return Result;
        }

        public static string GetBoardID()
        {
            try
            {
                string serial = "";
                ManagementObjectSearcher mosBase = new ManagementObjectSearcher("Select * from Win32_BaseBoard");
                // Keeps the SerialNumber of the last baseboard returned; a null value throws, and
                // the catch returns "".
                foreach (ManagementObject moBase in mosBase.Get())
                {
                    serial = (string)moBase["SerialNumber"].ToString();
                }
                return serial;
            }
            catch (Exception)
            {
                return "";
            }
        }


        public static string GetHardID()
        {
            try
            {
                ManagementClass mc = new ManagementClass("Win32_PhysicalMedia");
                ManagementObjectCollection pmedia = mc.GetInstances();
                String serial = null;
                foreach (ManagementObject pm in pmedia)
                {
                    serial = pm.Properties["SerialNumber"].Value.ToString();
                    break;
                }
                // With no physical media, serial stays null, Trim throws and the catch returns "";
                // otherwise only the first medium is used.
                return serial.Trim();
            }
            catch (Exception)
            {
                return "";
            }
        }


        //获取BIOS SerialNumber
        public static string GetBIOSSerialNumber()
        {
            try
            {
                string strBIOSSerialNumber = string.Empty;

                ManagementObjectSearcher searcher = new ManagementObjectSearcher("Select SerialNumber From Win32_BIOS ");
                ManagementObjectCollection disk = searcher.Get();
                // When the query returns nothing, the initial empty string is returned without
                // entering the loop; with several BIOS entries the last wins.
                if (disk.Count > 0)
                {

                    foreach (ManagementObject mo in disk)
                    {
                        strBIOSSerialNumber = mo["SerialNumber"].ToString();
                    }
                }
                return strBIOSSerialNumber;
            }
            catch (Exception)
            {
                return "";
            }
        }


        //获取磁盘卷的序列号
        public string GetDiskVolumeSerialNumber()
        {
            try
            {
                ManagementClass mClass = new ManagementClass("Win32_NetworkAdapterConfiguration");
                // Binds directly to logical disk C: and loads it with Get, so a machine without a
                // C: drive makes Get throw and "" is returned.
                ManagementObject disk = new ManagementObject("win32_logicaldisk.deviceid=\"C:\"");
                disk.Get();
                return disk.GetPropertyValue("VolumeSerialNumber").ToString();
            }
            catch (Exception)
            {
                return "";
            }
        }

        //CPU序列号

        public string getCpu()
        {
            try
            {
                // Get the CPU UniqueID
                string strCpu = null;
                ManagementClass myCpu = new ManagementClass("win32_Processor");
                ManagementObjectCollection myCpuConnection = myCpu.GetInstances();
                foreach (ManagementObject myObject in myCpuConnection)
                {
                    strCpu = myObject.Properties["Processorid"].Value.ToString();
                    break;
                }
                // Unlike GetCPUSerialNumber, this returns null rather than "" when no processor
                // instance exists, because no exception occurs in that case.
                return strCpu;
            }
            catch (Exception)
            {
                return "";
            }
        }
    }
}
