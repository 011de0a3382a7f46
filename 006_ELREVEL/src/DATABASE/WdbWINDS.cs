/*
 * Keeps a series of typed records in one byte array, each stored as a 1-byte type, a 4-byte
 * little-endian length and then that many payload bytes. reBuildWdb indexes an existing buffer by
 * walking these headers into parallel type and length lists, and add appends a UTF-8 string (type
 * 1) or a file's contents (type 2) to both the array and the lists. next copies the record at the
 * cursor into recordBuff, recordType and recordString and advances the cursor, while rewind sends
 * it back to the start. The lists and indexMax must stay in step with db, because next finds each
 * record by summing earlier lengths rather than keeping offsets.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data;
using System.Data.SqlClient;
using System.IO;

namespace ELREVEL.DATABASE                     // version 170523_v2
{
    public class WdbWINDS
    {
        private byte[] db;                  // WDB文件数据
        /// <summary>
        /// listType and listLen hold one entry per indexed record in stored order, and each length
        /// counts payload bytes only, not the 5-byte header.
        /// </summary>
        private List<byte> listType;        // 记录类型列表
        private List<int> listLen;          // 长度列表
        /// <summary>
        /// Counts the records next has already returned, so it runs from 0 up to indexMax.
        /// </summary>
        private int index = 0;              // 指针
        private int indexMax = 0;           // 记录总数
        public byte[] recordBuff;           // 当前记录数据
        public byte recordType;             // 当前记录类型
        public string recordString;         // 当前记录的字符串值
        
        // 无参数构造函数
        public WdbWINDS()
        {
            db = new byte[0];
            recordBuff = new byte[0];
            indexMax = 0;
            index = 0;
            listType = new List<byte>();
            listLen = new List<int>();
        }
        // 有参数构造函数
        public WdbWINDS(byte[] buff)
        {
            recordBuff = new byte[0];
            indexMax = 0;
            index = 0;
            listType = new List<byte>();
            listLen = new List<int>();
            reBuildWdb(buff);
        }
        
        // 重建读取器
        public void reBuildWdb(byte[] buff)
        {
            listType.Clear();
            listLen.Clear();
            indexMax = 0;
            index = 0;
            // db gets its own copy, so later add calls leave the caller's array unchanged.
            db = new byte[buff.Length];
            buff.CopyTo(db, 0);
            // A buffer too short for one header is kept in db but indexes no records.
            if (buff.Length < 5)
            {
                return;
            }
            int dbi = 0;
            while (true)
            {
                // Parsing stops at the first truncated or negative-length record, and trailing
                // bytes are not indexed.
                if (dbi + 5 > buff.Length || dbi + 5 > db.Length)
                {
                    break;
                }
                byte bt = buff[dbi];
                // For example, the bytes 01 03 00 00 00 61 62 63 give type 1 and length 3, and the
                // walk moves on to dbi = 8.
                int len = bytes4ToInt(db, dbi + 1);
                if (len < 0 || len > db.Length - dbi - 5)
                {
                    break;
                }
                listType.Add(bt);
                listLen.Add(len);
                indexMax++;
                dbi = dbi + 5 + len;
                // Reaching the exact end of the buffer ends the walk once the last whole record is
                // indexed.
                if (dbi >= buff.Length)
                {
                    break;
                }
            }
        }
        
        // 返回wdb数据
        public byte[] getDb()
        {
            return db;
        }
        
        // 添加一条记录   recordType 1字符串 2图片
        public void add(string st, byte recordType = 1)
        {
            // An empty string or file name adds nothing, and any type other than 1 or 2 is ignored
            // as well.
            if (st.Length == 0)
            {
                return;
            }
            if (recordType == 1)
            {
                byte bt = 1;
                byte[] data = Encoding.UTF8.GetBytes(st);
                int len = data.Length;
                byte[] l = intTobyte4(len);
                // The header takes 5 bytes: the type at 0 and the length at 1–4.
                byte[] all = new byte[data.Length + 1 + 4];
                all[0] = bt;
                all[1] = l[0];
                all[2] = l[1];
                all[3] = l[2];
                all[4] = l[3];
                Array.Copy(data, 0, all, 5, data.Length);
                // db is grown by copying the old bytes and the new record into a fresh array, so
                // every add copies the whole data set.
                byte[] bak = new byte[db.Length];
                db.CopyTo(bak, 0);
                db = null;
                GC.Collect();
                db = new byte[all.Length + bak.Length];
                bak.CopyTo(db, 0);
                all.CopyTo(db, bak.Length);
                listType.Add(bt);
                listLen.Add(len);
                indexMax++;
            }
            if (recordType == 2)
            {
                string filename = st;
                // A missing file is skipped silently with no record added.
                if (!File.Exists(filename))
                {
                    return;
                }
                FileStream fs = File.OpenRead(filename);
                int filelen = 0;
                filelen = (int)fs.Length;
                byte[] data = new byte[filelen];
                fs.Read(data, 0, filelen);
                fs.Close();
                byte bt = 2;
                int len = data.Length;
                byte[] l = intTobyte4(len);
                byte[] all = new byte[data.Length + 1 + 4];  //新记录的MDS数据
                all[0] = bt;
                all[1] = l[0];
                all[2] = l[1];
                all[3] = l[2];
                all[4] = l[3];
                Array.Copy(data, 0, all, 5, data.Length);
                byte[] bak = new byte[db.Length];
                db.CopyTo(bak, 0);
                db = null;
                GC.Collect();
                db = new byte[all.Length + bak.Length];
                bak.CopyTo(db, 0);
                all.CopyTo(db, bak.Length);
                listType.Add(bt);
                listLen.Add(len);
                indexMax++;
            }
        }
        
        // 指针下移，如果移动不成功返回false(已移动到底部), 如果成功移除则反之
        public bool next()
        {
            // At the end, the current record fields keep the values of the last record read.
            if (index >= indexMax)
            {
                return false;
            }
            if (indexMax < 1)
            {
                return false;
            }
            recordBuff = null;
            GC.Collect();
            int dbi = 0;
            // The offset comes from adding header and payload sizes of all earlier records; with
            // lengths 3 and 10, the third record starts at 5+3+5+10 = 23.
            for (int i = 0; i < index; i++)
            {
                dbi = dbi + 5 + listLen[i];
            }
            recordType = db[dbi];
            int len = bytes4ToInt(db, dbi + 1);
            recordBuff = null;
            GC.Collect();
            recordBuff = new byte[len];
            Array.Copy(db, dbi + 5, recordBuff, 0, len);
            // For a type other than 1 or 2, recordString keeps its previous value.
            if (recordType == 1)
            {
                recordString = Encoding.UTF8.GetString(recordBuff);
            }
            if (recordType == 2)
            {
                recordString = "pic";
            }
            index++;
            return true;
        }
        
        // 类型转换
        public static byte[] intTobyte4(int value)
        {
            // The least significant byte goes first; for example, 258 becomes 02 01 00 00.
            byte[] src = new byte[4];
            src[3] = (byte)((value >> 24) & 0xFF);
            src[2] = (byte)((value >> 16) & 0xFF);
            src[1] = (byte)((value >> 8) & 0xFF);
            src[0] = (byte)(value & 0xFF);
            return src;
        }
        // 类型转换
        public static int bytes4ToInt(byte[] src, int offset)
        {
            int value;
            // This reverses intTobyte4 and needs four bytes from offset onward.
            value = (int)((src[offset] & 0xFF) | ((src[offset + 1] & 0xFF) << 8) | ((src[offset + 2] & 0xFF) << 16) | ((src[offset + 3] & 0xFF) << 24));
            return value;
        }
        
        // 重置指针至初始位置
        public void rewind()
        {
            // Only the cursor is reset; the fields of the last record read stay as they are.
            index = 0;
        }
    }
}
