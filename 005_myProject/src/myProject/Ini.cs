using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
namespace DataClass
{
    /// <summary>
    /// 读写INI文件的类
    /// </summary>
    /// <remarks>
    /// kernel32's Get/WritePrivateProfileString do not exist on Linux, so the same format is read and
    /// written here in managed code: "[section]" lines, "key=value" lines, CRLF line ends, sections and
    /// keys matched without regard to case. The text is in GBK (code page 936), the ANSI code page of the
    /// Chinese Windows that the ANSI calls (DllImport's default) used, unless the file starts with a
    /// Unicode byte order mark, whose encoding is then kept.
    /// </remarks>
    public class Ini
    {
        private string sPath;//INI文件名
        private static readonly Encoding Ansi = Encoding.GetEncoding(936);

        /// <summary>
        /// 类的构造函数，传递INI文件名
        /// </summary>
        public Ini(string path)
        {
            sPath = path;
        }
        /// <summary>
        /// 写INI文件；value为null时删除键，key为null时删除整个节
        /// </summary>
        public void Writue(string section, string key, string value) // section=配置节，key=键名，value=键值
        {
            Encoding encoding;
            List<string> lines = Load(out encoding);
            int start = FindSection(lines, section);
            int end = start < 0 ? lines.Count : SectionEnd(lines, start);
            int line = start < 0 || key == null ? -1 : FindKey(lines, start, end, key);
            if (key == null)
            {
                if (start >= 0)
                    lines.RemoveRange(start, end - start);
            }
            else if (line >= 0)
            {
                if (value == null)
                    lines.RemoveAt(line);
                else
                    lines[line] = key + "=" + value;
            }
            else if (value != null)
            {
                if (start < 0)
                {
                    lines.Add("[" + section + "]");
                    end = lines.Count;
                }
                while (end > start + 1 && lines[end - 1].Trim().Length == 0)
                    end--;
                lines.Insert(end, key + "=" + value);
            }
            File.WriteAllText(sPath, lines.Count == 0 ? "" : string.Join("\r\n", lines) + "\r\n", encoding);
        }
        /// <summary>
        /// 读ini文件
        /// </summary>
        public string ReadValue(string section, string key) // section=配置节，key=键名 
        {
            Encoding encoding;
            List<string> lines = Load(out encoding);
            int start = FindSection(lines, section);
            int line = start < 0 ? -1 : FindKey(lines, start, SectionEnd(lines, start), key);
            return line < 0 ? "" : lines[line].Substring(lines[line].IndexOf('=') + 1).Trim();
        }
        public void EraseSection(string sectionName)
        {
            // 传递为NULL
            Writue(sectionName, null, null);
        }

        private List<string> Load(out Encoding encoding)
        {
            List<string> lines = new List<string>();
            encoding = Ansi;
            if (!File.Exists(sPath))
                return lines;
            using (StreamReader reader = new StreamReader(sPath, Ansi, true))
            {
                string line;
                while ((line = reader.ReadLine()) != null)
                    lines.Add(line);
                encoding = reader.CurrentEncoding;
            }
            return lines;
        }

        private static int FindSection(List<string> lines, string section)
        {
            for (int i = 0; i < lines.Count; i++)
            {
                string line = lines[i].Trim();
                if (line.StartsWith("[") && line.EndsWith("]") &&
                    string.Equals(line.Substring(1, line.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase))
                    return i;
            }
            return -1;
        }

        private static int SectionEnd(List<string> lines, int start)
        {
            int i = start + 1;
            while (i < lines.Count && !lines[i].TrimStart().StartsWith("["))
                i++;
            return i;
        }

        private static int FindKey(List<string> lines, int start, int end, string key)
        {
            for (int i = start + 1; i < end; i++)
            {
                int eq = lines[i].IndexOf('=');
                if (eq > 0 && string.Equals(lines[i].Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase))
                    return i;
            }
            return -1;
        }
    }

}
