/*
 * Provides four helper types. cube packs a list of strings into one string, putting a pair of BELL
 * (byte 7) characters before each item and after the last one. Its Append, ToList and FromList all
 * rely on that framing. ssarray keeps up to 1000 name/value pairs in two parallel arrays, where a
 * slot with an empty name counts as free, and it converts to and from ss. WinLocation holds a
 * normal and a forced rectangle for a named window and hands either one to md.MoveWindow.
 * MessageEventArgs carries a read-only command and contents pair.
 */
using System.Collections.Generic;
using System;

namespace ELREVEL
{
    // SYSTEM Character 7 (BELL) is used as separator.
    public class cube
    {
        public static byte sp = 7; // separator character
        /// <summary>
        /// The two-byte pair is the real delimiter; written SS below, a one-item body looks like
        /// SSaSS.
        /// </summary>
        public static byte[] separator = { cube.sp, cube.sp };
        public static string separatorSt = System.Text.Encoding.ASCII.GetString(cube.separator);
        /// <summary>
        /// Invariant: body is either empty or starts and ends with separatorSt, which ToList and
        /// Append depend on.
        /// </summary>
        public string body = "";
        public cube()
        {
            this.body = "";
        }
        public cube(string st)
        {
            // Every byte 7 is stripped from the input so an item can never contain the delimiter.
            // Input that is only separators ends up as an empty body rather than an empty item.
            if (string.IsNullOrEmpty(st))
            {
                body = "";
            }
            else
            {
                byte[] newstAsByteAry = System.Text.Encoding.Default.GetBytes(st);
                int lenWithoutSeparator = 0;
                for (int i = 0; i < newstAsByteAry.Length; i++) // it counts the number of character that is not equal to separator
                {
                    if (newstAsByteAry[i] != cube.sp)
                    {
                        lenWithoutSeparator++;
                    }
                }

                if (lenWithoutSeparator == 0)
                {
                    this.body = "";
                }
                else
                {
                    byte[] newstAsByteAryWithoutSeparator = new byte[lenWithoutSeparator];
                    int j = 0;
                    for (int i = 0; i < newstAsByteAry.Length; i++)
                    {
                        if (newstAsByteAry[i] != cube.sp)
                        {
                            newstAsByteAryWithoutSeparator[j] = newstAsByteAry[i];
                            j++;
                        }
                    }
                    string newstNoSeparator = System.Text.Encoding.Default.GetString(newstAsByteAryWithoutSeparator);
                    // Example: "a" becomes SSaSS, so every non-empty body is at least five
                    // characters long.
                    this.body = cube.separatorSt + newstNoSeparator + cube.separatorSt;
                }
            }
        }
        public cube(cube cb)
        {
            this.body = cb.body;
        }
        /// <summary>
        /// Joins two bodies by cutting this body's trailing SS and keeping cb's leading SS.
        /// Example: SSaSS plus SSbSS gives SSaSSbSS. An empty cb is ignored, so empty items cannot
        /// be added.
        /// </summary>
        public void Append(cube cb)
        {
            if (this.body.Length == 0)
            {
                this.body = cb.body;
            }
            else
            {
                if (cb.body.Length == 0) return;
                // Assumes the body ends in the two-character separator, which the constructors and
                // Append guarantee.
                this.body = this.body.Substring(0, this.body.Length - 2);
                this.body += cb.body;
            }

        }
        public void Append(string st)
        {
            this.Append(new cube(st));
        }
        public List<string> ToList() // it returns a real raw list.
        {
            if (this.body.Length == 0) return new List<string>();
            // Strips the outer SS at each end and splits on SS. Example: SSaSSbSS becomes "a" and
            // "b". An empty body gives an empty list rather than one empty item.
            string ss = this.body.Substring(2, this.body.Length - 4);
            List<string> lst = new List<string>(ss.Split(new string[] { cube.separatorSt }, StringSplitOptions.None));
            return lst;
        }
        /// <summary>
        /// Same split as ToList, but pads with empty strings up to forcedToMinimumCount. Example: a
        /// two-item body with a minimum of 4 returns the 2 items plus 2 "". A list that is already
        /// longer is not cut.
        /// </summary>
        public List<string> ToList(int forcedToMinimumCount) // it returns a real raw list.
        {
            List<string> lst = new List<string>();
            if (this.body.Length == 0)
            {
                for (int i = 0; i < forcedToMinimumCount; i++) lst.Add("");
                return lst;
            }
            string ss = this.body.Substring(2, this.body.Length - 4);
            lst = new List<string>(ss.Split(new string[] { cube.separatorSt }, StringSplitOptions.None));
            if (lst.Count < forcedToMinimumCount)
            {
                int counttoadd = forcedToMinimumCount - lst.Count;
                for (int i = 0; i < counttoadd; i++) lst.Add("");
            }
            return lst;
        }

        public override string ToString()
        {
            return this.body;
        }
        public void Clear()
        {
            this.body = "";
        }
        /// <summary>
        /// Rebuilds the body item by item through Append(string). Empty items and items made only
        /// of byte 7 are dropped, so ToList may return fewer items than were given.
        /// </summary>
        public void FromList(List<string> list1)
        {
            if (list1.Count <= 0)
            {
                this.body = "";
                return;
            }
            this.body = "";
            foreach (string st in list1) this.Append(st);
        }
        /// <summary>
        /// Works on a raw framed string rather than an instance. It trims whitespace, then trims
        /// byte 7 characters from both ends, then splits on the pair. A string that is only
        /// separators gives an empty list.
        /// </summary>
        public static List<string> CubeStringToList(string cubeString)
        {
            string cubeString2 = cubeString.Trim().Trim(new char[] { (char)(cube.sp) });
            if (cubeString2.Length == 0) return new List<string>();
            List<string> lst = new List<string>(cubeString2.Split(new string[] { cube.separatorSt }, StringSplitOptions.None));
            return lst;
        }
        /// <summary>
        /// Removes every item that contains containString, ignoring case, by filtering ToList and
        /// rebuilding through FromList. An empty containString matches every item, because
        /// IndexOf("") is 0.
        /// </summary>
        public void DeleteContains(string containString)
        {
            List<string> lst1 = this.ToList();
            int count = lst1.Count;
            List<string> lst2 = new List<string>();
            for (int i = 0; i < count; i++)
            {
                if (lst1[i].ToUpper().IndexOf(containString.ToUpper()) >= 0) continue; // mean contains
                else lst2.Add(lst1[i]);
            }
            this.FromList(lst2);
        }
        /// <summary>
        /// Removes items equal to st, ignoring case, including every duplicate, then rebuilds the
        /// body through FromList.
        /// </summary>
        public void DeleteExactly(string st)
        {
            List<string> lst1 = this.ToList();
            int count = lst1.Count;
            List<string> lst2 = new List<string>();
            for (int i = 0; i < count; i++)
            {
                if (st.ToUpper() != lst1[i].ToUpper()) lst2.Add(lst1[i]);
            }
            this.FromList(lst2);
        }






    }
    /// <summary>
    /// Stores a window name with two rectangles: the normal one (x, y, width, height) and a forced
    /// one. Each can be moved to separately.
    /// </summary>
    public class WinLocation
    {
        public string wndName;
        public int x, y, width, height;
        public int xForced, yForced, widthForced, heightForced;
        public WinLocation()
        {
            this.wndName = "";
            this.x = this.y = this.width = this.height = 0;
            this.xForced = this.yForced = this.widthForced = this.heightForced = 0;
        }
        /// <summary>
        /// The forced rectangle is not set here, so it stays at the int default of 0.
        /// </summary>
        public WinLocation(string tag, int x, int y, int w, int h)
        {
            this.wndName = tag;
            this.x = x;
            this.y = y;
            this.width = w;
            this.height = h;
        }
        public void set(int x, int y, int w, int h)
        {
            this.x = x;
            this.y = y;
            this.width = w;
            this.height = h;
        }
        public void setForced(int x, int y, int w, int h)
        {
            this.xForced = x;
            this.yForced = y;
            this.widthForced = w;
            this.heightForced = h;
        }
        public void reset()
        {

            this.wndName = "";
            this.x = this.y = this.width = this.height = 0;
            this.xForced = this.yForced = this.widthForced = this.heightForced = 0;
        }
        public override string ToString()
        {
            return ("wndName=" + this.wndName + " N(x,y,w,h)=(" + this.x.ToString() + "," + this.y.ToString() + "," + this.width.ToString() + "," + this.height.ToString()
            + ") Forced(x,y,w,h)="
            + "(" + this.xForced.ToString() + "," + this.yForced.ToString() + "," + this.widthForced.ToString() + "," + this.heightForced.ToString() + ")"
                );
        }
        /// <summary>
        /// Passes the name and the normal rectangle to md.MoveWindow.
        /// </summary>
        public void Moved()
        {
            md.MoveWindow(wndName, x, y, width, height);
        }
        public void MovedToForced()
        {
            md.MoveWindow(wndName, xForced, yForced, widthForced, heightForced);
        }
        /// <summary>
        /// By default the window name is not copied, so only the two rectangles are overwritten.
        /// </summary>
        public void Copy(WinLocation wndLoc, bool exceptWndName = true)
        {
            if (!exceptWndName) this.wndName = wndLoc.wndName;
            this.x = wndLoc.x;
            this.y = wndLoc.y;
            this.width = wndLoc.width;
            this.height = wndLoc.height;
            this.xForced = wndLoc.xForced;
            this.yForced = wndLoc.yForced;
            this.widthForced = wndLoc.widthForced;
            this.heightForced = wndLoc.heightForced;

        }
        public string NormalWndtoSS()
        {
            // Example: x=10, y=20, width=300, height=400 gives "|10|20|300|400|".
            return string.Format("|{0}|{1}|{2}|{3}|", this.x, this.y, this.width, this.height);
        }
        public string ForcedWndtoSS()
        {
            return string.Format("|{0}|{1}|{2}|{3}|", this.xForced, this.yForced, this.widthForced, this.heightForced);
        }
    }
    public class MessageEventArgs : EventArgs
    {
        public MessageEventArgs(string cmd, string contents)
        {
            this.cmd = cmd;
            this.contents = contents;
        }
        private string cmd;
        public string Cmd
        {
            get
            {
                return this.cmd;
            }
        }
        private string contents;
        public string Contents
        {
            get
            {
                return this.contents;
            }
        }
    }
    /// <summary>
    /// A fixed table of 1000 slots. A slot whose seg is "" is free. Names are stored trimmed, and
    /// lookups compare exactly, so case matters.
    /// </summary>
    public class ssarray
    {
        private const int MAX_LEN = 1000; // arraylength
        private string[] seg = new string[MAX_LEN];
        private string[] val = new string[MAX_LEN];

        /// <summary>
        /// Counts occupied slots, not the highest used index. After a del the occupied slots can
        /// have gaps.
        /// </summary>
        private int lenValid = 0; //실제로 이어진 length

        /// <summary>
        /// Takes at most MAX_LEN items from st.toList(). For each one, ss.gwe1st's return value
        /// becomes the name and its ref argument fills the value in the same slot.
        /// </summary>
        public ssarray(ss st)
        {
            this.clear();

            List<string> lstResult = st.toList();
            int count = lstResult.Count;
            count = count > MAX_LEN ? MAX_LEN : count;
            count = count <= 0 ? 0 : count;
            this.lenValid = count;
            if (count == 0) return;
            for (int i = 0; i < count; i++)
            {
                seg[i] = ss.gwe1st(lstResult[i], ref val[i]);
            }
        }
        public ssarray(string st)
        {
            this.clear();

            // The flat list is read as alternating name, value entries: items 0 and 1 make slot 0,
            // items 2 and 3 make slot 1. With an odd count nothing is loaded and the table stays
            // empty.
            List<string> lstResult = ELREVEL.ss.newListFromWE(st, -1);
            int count = lstResult.Count;
            this.lenValid = 0;
            if ((count % 2) == 0)
            {
                int n = count / 2;
                for (int i = 0; i < n; i++)
                {
                    seg[i] = lstResult[(i * 2) + 0];
                    val[i] = lstResult[(i * 2) + 1];
                }
                this.lenValid = n;
            }

        }
        public ssarray()
        {
            this.clear();

            this.lenValid = 0;
        }
        

        public void clear()
        {
            for (int i = 0; i < MAX_LEN; i++)
            {
                seg[i] = "";
                val[i] = "";
            }
            this.lenValid = 0;
        }
        /// <summary>
        /// Walks all slots in index order and skips free ones, so gaps left by del are not carried
        /// into the ss.
        /// </summary>
        public ss toSS()
        {
            if (this.lenValid == 0) return new ss();

            ss st1 = new ss();
            for (int i = 0; i < MAX_LEN; i++)
            {
                if (this.seg[i] != "")
                {
                    st1.set(this.seg[i], this.val[i]);
                }
            }
            return st1;
        }
        public override string ToString()
        {
            return this.toSS().ToString();
        }
        /// <summary>
        /// Returns the lowest index whose name equals the trimmed segName. The early return on
        /// lenValid 0 skips the full 1000-slot scan.
        /// </summary>
        public int find(string segName) // returns index, -1 if not found
        {
            string seg1val = segName.Trim();
            int i = 0;

            if (lenValid == 0)
            {
                return -1;
            }

            for (i = 0; i < MAX_LEN; i++)
            {
                if (this.seg[i] == seg1val) return i;
            }
            return -1;
        }
        public int find(string segName, string valName) // returns index, -1 if not found
        {
            string seg1val = segName.Trim();
            string val1val = valName.Trim();
            int i = 0;

            if (lenValid == 0)
            {
                return -1;
            }

            for (i = 0; i < MAX_LEN; i++)
            {
                if (this.seg[i] == seg1val && this.val[i] == val1val) return i;
            }
            return -1;
        }
        /// <summary>
        /// Writes the slot directly, even over an occupied one, and then recounts lenValid. Indexes
        /// outside 0..999 are ignored.
        /// </summary>
        public void set(int index, string segName, string valName = "")
        {
            if (index < 0) return;
            if (index > 999) return;
            string seg1val = segName.Trim();
            string val1val = valName.Trim();

            this.seg[index] = seg1val;
            this.val[index] = val1val;
            updateLenValid();
        }
        /// <summary>
        /// Updates the value of an existing name in place. Otherwise it fills the first free slot,
        /// which may be a gap left by del. When all 1000 slots are used, the call does nothing.
        /// </summary>
        public void set(string segName, string valName = "")
        {
            if (this.lenValid > MAX_LEN) return;
            int index1 = this.find(segName.Trim());
            if (index1 >= 0)
            {
                this.val[index1] = valName.Trim();
                updateLenValid();
                return;
            }

            for (int i = 0; i < MAX_LEN; i++) // if not found
            {
                if (this.seg[i] == "")
                {
                    this.seg[i] = segName.Trim();
                    this.val[i] = valName.Trim();
                    updateLenValid();
                    return;
                }
            }
        }
        /// <summary>
        /// A full scan of all slots, run after every change, so lenValid always matches the number
        /// of non-empty names.
        /// </summary>
        private void updateLenValid()
        {
            int count = 0;
            for (int i = 0; i < MAX_LEN; i++)
            {
                if (this.seg[i] != "") count++;
            }
            this.lenValid = count;
        }
        public string get(string seg) //if not found, empty string returned.
        {
            int index1 = this.find(seg.Trim());

            if (index1 < 0) // not found
            {
                return "";
            }

            return this.val[index1];
        }
        /// <summary>
        /// Reverse lookup that returns the name of the first slot whose value matches exactly.
        /// </summary>
        public string getSeg(string val) //if not found, empty string returned.
        {
            string valVal = val.Trim();

            if (this.lenValid == 0)
            {
                return "";
            }

            for (int i = 0; i < MAX_LEN; i++)
            {
                if (this.val[i] == valVal) return this.seg[i];
            }

            return "";
        }
        /// <summary>
        /// Returns name and value joined by one space. A free slot in range therefore yields " ",
        /// not "".
        /// </summary>
        public string get(int index = 0) // "" if not found or index is not valid.
        {
            if (index < 0)
            {
                return "";
            }
            if (index >= MAX_LEN) return "";

            return this.seg[index] + " " + this.val[index];
        }
        /// <summary>
        /// Leaves seg and val untouched when the index is out of range, so callers keep whatever
        /// values they passed in.
        /// </summary>
        public void get(int index, ref string seg, ref string val)
        {
            if (index < 0)
            {
                return;
            }
            if (index >= MAX_LEN) return;

            seg = this.seg[index];
            val = this.val[index];
        }
        /// <summary>
        /// Frees only the first slot with this name. The slot is cleared in place, not compacted.
        /// </summary>
        public void del(string segName)
        {
            string seg1val = segName.Trim();
            int index1 = find(seg1val);
            if (index1 == -1)
            {
                return;
            }
            this.seg[index1] = "";
            this.val[index1] = "";
            updateLenValid();
        }
        public void del(int index)
        {
            if (index < 0)
            {
                return;
            }
            if (index >= MAX_LEN) return;
            this.seg[index] = "";
            this.val[index] = "";
            updateLenValid();
        }
        /// <summary>
        /// True only when a single slot matches both the trimmed name and the trimmed value.
        /// </summary>
        public bool check(string segName, string valName)
        {
            string seg1val = segName.Trim();
            string val1val = valName.Trim();
            int i = 0;

            if (lenValid == 0)
            {
                return false;
            }

            for (i = 0; i < MAX_LEN; i++)
            {
                if (this.seg[i] == seg1val && this.val[i] == val1val) return true;
            }
            return false;
        }
    }

}
