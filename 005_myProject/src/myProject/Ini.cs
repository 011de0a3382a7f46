using System.Runtime.InteropServices;
using System.Text;
namespace MyProject
{
    /// <summary>
    /// 读写INI文件的类
    /// </summary>
    public class Ini
    {
        private string sPath;//INI文件名

        /// <summary>
        /// 写INI文件
        /// </summary>
        [DllImport("kernel32")]
        private static extern long WritePrivateProfileString(string section, string key, string val, string filePath);//声明写INI文件的API函数
        /// <summary>
        /// 读ini文件
        /// </summary>
        [DllImport("kernel32")]
        private static extern int GetPrivateProfileString(string section, string key, string def, StringBuilder retVal, int size, string filePath);//声明读INI文件的API函数
        /// <summary>
        /// 类的构造函数，传递INI文件名
        /// </summary>
        public Ini(string path)
        {
            sPath = path;
        }
        /// <summary>
        /// 写INI文件
        /// </summary>
        public void Writue(string section, string key, string value) // section=配置节，key=键名，value=键值
        {
            WritePrivateProfileString(section, key, value, this.sPath);
        }
        /// <summary>
        /// 读ini文件
        /// </summary>
        public string ReadValue(string section, string key) // section=配置节，key=键名 
        {
            StringBuilder temp = new StringBuilder(255);

            int i = GetPrivateProfileString(section, key, "", temp, 255, this.sPath);

            return temp.ToString();
        }
        public void EraseSection(string sectionName)
        {
            // 传递为NULL
            WritePrivateProfileString(sectionName, null, null, this.sPath);
        }
    }

}
