/*
 * Keeps an ordered list of segments in one string of the form "|A|B|C|", where each segment is a
 * name word optionally followed by space-separated value text. It offers lookup, insert, replace,
 * delete and numeric sorting on that list. Methods split the stored string with newListFromW, work
 * on the resulting list of segments and write the result back wrapped in "|" separators. The
 * static helpers do the same splitting for "|" lists and for space-separated word lists, and
 * forSort carries the text and numeric keys used by the sorting methods. Name lookups through find
 * ignore case and return 1-based positions, with -1 for an absent name.
 */
using System;
using System.Linq;
using System.Collections.Generic;

// --- STRING SEGMENT ----
//   status convention: A|B|C|
//   separater = "|"
// ------------------------

namespace ELREVEL
{
    /// <summary>
    /// Wraps a single string field, and ToString hands that string back unchanged, so an ss can
    /// travel as plain text and be parsed again with new ss(text).
    /// </summary>
    public class ss
    {
        public override string ToString()
        {
            return status;
        }
        /// <summary>
        /// The stored segment string, where "" means no segments; find trims trailing whitespace
        /// off it in place, so any method that calls find changes it that way.
        /// </summary>
        private string status = "";

        /// <summary>
        /// Normalizes the input so it starts and ends with a single "|" and each segment loses its
        /// leading whitespace, while trailing whitespace inside a segment is kept. Example: " A| B
        /// |C|" trims to "A| B |C|", loses its final "|", splits into "A", " B " and "C", has the
        /// starts trimmed, and is stored as "|A|B |C|".
        /// </summary>
        public ss(string stus)
        {
            if (stus == null)
            {
                status = "";
            }
            else
            {
                // to make "|"+status+"|" => will be self correct
                // ----------------------------------------------
                string s1 = stus.Trim();
                // Blank input and a lone "|" both mean no segments, and any other single character
                // becomes one segment, so "x" gives "|x|".
                if (s1.Length == 0)
                {
                    status = "";
                }
                else if (s1.Length == 1 && s1 == "|")
                {
                    status = "";
                }
                else if (s1.Length == 1 && s1 != "|")
                {
                    status = "|" + s1 + "|";
                }
                else if (s1 == "||")
                {
                    // "||" is kept as it is and is read later as one empty segment.
                    status = "||";
                }
                else
                {
                    string s2 = s1;
                    s2 = s2.Replace("|", "");
                    s2 = s2.Replace(" ", "");
                    s2 = s2.Replace("\t", "");
                    // For example "| |" becomes "||".
                    if (s2.Length == 0) // only | with space ot tab, do not change
                    {
                        status = s1.Replace(" ", "").Replace("\t", "");
                    }
                    else
                    {
                        // remove 1st | or last | to cuntinue

                        if (s1.Substring(0, 1) == "|")
                            s1 = s1.Substring(1, s1.Length - 1);
                        if (s1.Substring(s1.Length - 1, 1) == "|")
                            s1 = s1.Substring(0, s1.Length - 1);

                        // Splitting keeps empty entries, so doubled pipes become empty segments:
                        // "||A" loses one leading pipe, splits into "" and "A", and is stored as
                        // "||A|".
                        List<string> seps = new List<string>(s1.Split(new string[] { "|" }, StringSplitOptions.None));
                        for (int i = 0; i < seps.Count; i++)
                        {
                            seps[i] = seps[i].TrimStart();
                        }
                        status = newStringFromList(seps, "|");
                    }
                }
                // ----------------------------------------------
            }
        }

        public ss()
        {
            status = "";
        }

        /// <summary>
        /// Wraps the items in "|" separators without trimming or checking them; a null or empty
        /// list leaves status as "".
        /// </summary>
        public ss(List<string> list1)
        {
            if (list1 == null)
            {
                status = "";
            }

            status = newStringFromList(list1, "|");
        }

        /// <summary>
        /// Besides searching, this trims trailing whitespace off status in place before the search.
        /// </summary>
        public int find(string segName)
        {
            // find index when ss is A|B|C|segName bbb ccc|D|E| 
            // Same nane segName, return the 1st segName.
            // if -1, not found
            // if found the 1st one return 1
            // if found the 2nd one return 2
            // segName will not case senstive "segname" = "segNAme"
            // -----------------------------------------------------------------
            status = status.TrimEnd();
            string segname = segName.Trim();
            int w = -1;

            // This test only rejects early: "|"+name also matches a longer name such as "|AB" when
            // looking for "A", so the loop still compares each segment's name in full.
            int tf = status.ToUpper().IndexOf("|" + segname.ToUpper());
            if (tf >= 0)
            {
                List<string> lstr = newListFromW(status, -1);

                for (int i = 0; i < lstr.Count; i++)
                {
                    // gwe with index 1 takes the segment's first space-separated word, so in "|X
                    // 0|A 1 2|" the name "a" matches at position 2.
                    string seg = gwe(lstr[i], 1);
                    if (seg.ToUpper() == segname.ToUpper())
                    {
                        return (i + 1);
                    }
                }
            }
            return w;
            // -----------------------------------------------------------------
        }

        /// <summary>
        /// Runs the same search as find(string) but also hands back the text after the name in val.
        /// For "|A 1|B 2 3|" and "b" it returns 2 with val "2 3"; when nothing matches, val ends as
        /// "".
        /// </summary>
        public int find(string segName, ref string val)
        {
            status = status.TrimEnd();
            string segname = segName.Trim();
            int w = -1;

            int tf = status.ToUpper().IndexOf("|" + segname.ToUpper());
            if (tf >= 0)
            {
                List<string> lstr = newListFromW(status, -1);

                for (int i = 0; i < lstr.Count; i++)
                {
                    string seg = gwe1st(lstr[i],ref val);
                    if (seg.ToUpper() == segname.ToUpper())
                    {
                        return (i + 1);
                    }
                    // Clears the value gwe1st wrote for a segment that did not match, so val does
                    // not keep it if the loop ends without a match.
                    val = "";
                }
            }
            else
            {
                val = "";
            }
            return w;
        }

        /// <summary>
        /// Concatenates the two segment lists without merging names, so appending "|A 9|" to "|A
        /// 1|" gives "|A 1|A 9|", and find then sees only the first A. An empty s2 returns before
        /// status is touched.
        /// </summary>
        public void append(ss s2)
        {
            if (s2.ToString().Length == 0) return;

            List<string> lstr1 = newListFromW(this.status, -1);
            List<string> lstr2 = newListFromW(s2.ToString(), -1);

            foreach (string s in lstr2)
                lstr1.Add(s);

            this.status = newStringFromList(lstr1, "|");
        }

        /// <summary>
        /// Appends a new segment or replaces an existing one found by name. With val "", the stored
        /// segment becomes the bare name and loses any old value: set("B","") on "|A 1|B 2|" gives
        /// "|A 1|B|". A name containing "|" leaves a non-empty status unchanged.
        /// </summary>
        public void set(string seg, string val = "")
        {
            if (val == "")
            {
                if (status == "")
                {
                    status = "|" + seg + "|";
                }
                else
                {
                    if (seg.IndexOf("|") >= 0) // seg is like "A|B" no good
                    {
                        return;
                    }
                    else
                    { // seg is like "A" OK

                        status = status.TrimEnd();
                        // find ignores case, so set("a") on "|A 1|" replaces that segment instead
                        // of adding a second one, and the replacement takes the new spelling.
                        int i = find(seg);
                        // Only one trailing "|" is dropped before "|name|" is added, so a single
                        // separator stays between the old and new segments: "|A 1|" plus B gives
                        // "|A 1|B|".
                        if (i == -1) // new seg
                        {
                            // remove the last strange 
                            if (status.Substring(status.Length - 1, 1) == "|")
                                status = status.Substring(0, status.Length - 1);

                            // assig value
                            status = status + "|" + seg.TrimStart().TrimStart('|') + "|";  // start B| stop start| |END
                        }
                        else
                            set(i, seg);


                    }
                }
            }
            else
            {
                if (status == "")
                {
                    status = "|" + seg + " " + val + "|";
                }
                else
                {
                    if (seg.IndexOf("|") >= 0) // seg is like "A|B" no good
                    {
                        return;
                    }
                    else
                    { // seg is like "A" OK

                        status = status.TrimEnd();
                        int i = find(seg);
                        // Example: set("B","2") on "|A 1|" appends to give "|A 1|B 2|", while
                        // set("A","7") replaces position 1 to give "|A 7|".
                        if (i == -1) // new seg
                        {
                            // remove the last strange 
                            if (status.Substring(status.Length - 1, 1) == "|")
                                status = status.Substring(0, status.Length - 1);

                            // assig value
                            status = status + "|" + seg.TrimStart().TrimStart('|') + " " + val.TrimEnd() + "|";  // start B| stop start| |END
                        }
                        else
                            set(i, seg, val);


                    }
                }
            }
        }

        /// <summary>
        /// Replaces the whole segment at a 1-based position with the trimmed name, followed by a
        /// space and val when val is not empty. Positions below 1 or past the last segment change
        /// nothing. Example: set(2,"C","4") on "|A 1|B 2|" gives "|A 1|C 4|".
        /// </summary>
        public void set(int index, string segName, string val = "")
        {
            // 1st is index = 1
            // -----------------------------------
            if (index < 1) return;

            if (val == "")
            {
                string segname = segName.Trim();

                status = status.TrimEnd();
                List<string> lstr = newListFromW(status, -1);
                if (index > lstr.Count)
                {
                    return;
                }
                else
                {
                    lstr[index - 1] = segname;
                    status = newStringFromList(lstr, "|");
                }
            }
            else
            {
                string segname = segName.Trim();

                status = status.TrimEnd();
                List<string> lstr = newListFromW(status, -1);
                if (index > lstr.Count)
                {
                    return;
                }
                else
                {
                    lstr[index - 1] = segname + " " + val;
                    status = newStringFromList(lstr, "|");
                }
            }
        }

        /// <summary>
        /// Takes "name value" as one string and splits it on spaces into exactly two words, so "A
        /// 5" calls set("A","5"), "A" calls set("A",""), and any words after the second are
        /// dropped. C# overload resolution picks this overload for a one-argument call, because the
        /// two-argument set would need its default value filled in.
        /// </summary>
        public void set(string seg_empty_val) // no index becood double
        {
            List<string> l2 = newListFromWE(seg_empty_val, 2);
            set(l2[0], l2[1]);
        }

        /// <summary>
        /// Rewrites every segment as its first word, a space and val, dropping each old value: "|A
        /// 1|B 2 3|" with "0" becomes "|A 0|B 0|". An empty status is left as "".
        /// </summary>
        public void setAllVal(string val)
        {
            string myVal = val.Trim();

            if (status == "") return;

            List<string> lstr = newListFromW(status, -1);
            if (lstr.Count <= 0) return;

            string s = "|";
            foreach (string st in lstr)
            {
                s = s + gwe(st, 1) + " "+val+"|";
            }

            status = s;
        }

        /// <summary>
        /// find only decides whether anything matches. The loop then drops every segment whose
        /// first word equals the trimmed name, so duplicate names added by append are all removed
        /// at once.
        /// </summary>
        public void del(string segName)
        {
            string segname = segName.Trim();
            int i = find(segname);
            if (i == -1) // not found
            {
                return;
            }
            else
            {
                List<string> lstr0 = newListFromW(status, -1);
                List<string> lstr1 = new List<string>();
                for (int i2 = 0; i2 < lstr0.Count;i2++)
                {
                    string seg = gwe(lstr0[i2], 1);
                    if (seg != segname)
                    {
                        lstr1.Add(lstr0[i2]);
                    }
                }

                status = newStringFromList(lstr1, "|");
                if (lstr1.Count == 0) status = "";
            }
        }

        /// <summary>
        /// Removes only the segment at the 1-based position, which defaults to the first. Positions
        /// out of range and an empty status leave status unchanged; del(2) on "|A|B|C|" gives
        /// "|A|C|".
        /// </summary>
        public void del(int index = 1)
        {
            if (index <= 0)
            {
                return;
            }
            else
            {
                List<string> lstr0 = newListFromW(status, -1);
                List<string> lstr1 = new List<string>();
                if (lstr0.Count > 0)
                {
                    if(index>lstr0.Count) return;
                    for (int i2 = 0; i2 < lstr0.Count; i2++)
                    {
                        if (i2 + 1 != index) lstr1.Add(lstr0[i2]);
                    }
                }
                else
                {
                    return;
                }

                status = newStringFromList(lstr1, "|");
                if (lstr1.Count == 0) status = "";
            }
        }

        public void clear()
        {
            status = "";
        }

        /// <summary>
        /// Returns the text after the name in the first matching segment, such as "1 2" for "a" in
        /// "|A 1 2|". It returns "" both when the name is missing and when the name has no value.
        /// </summary>
        public string get(string seg)
        {
            string val = "";
            int i = find(seg.Trim(),ref val);
            if (i < 0)
            {
                return "";
            }
            else
                return val;
 
        }

        /// <summary>
        /// Returns the whole segment at the 1-based position, name and value, trimmed at both ends,
        /// or "" when the position is out of range.
        /// </summary>
        public string get(int index = 1)
        {
            if (index <= 0)
            {
                return "";
            }
            else
            {
                List<string> lstr = newListFromW(status, -1);
                if (index > lstr.Count)
                {
                    return "";
                }
                else
                {
                    string val = lstr[index - 1].Trim();
                    return val;
                }
            }
        }

        /// <summary>
        /// Splits the segment at the 1-based position into its first word and the remaining text; a
        /// position out of range sets both to "".
        /// </summary>
        public void get(int index, ref string seg, ref string val)
        {
            if (index <= 0)
            {
                seg = val = "";
            }
            else
            {
                List<string> lstr = newListFromW(status, -1);
                if (index > lstr.Count)
                {
                    seg = val = "";
                }
                else
                    seg = gwe1st(lstr[index-1], ref val);
            }
        }

        /// <summary>
        /// Counts segments, empty ones included: "|A||B|" gives 3 and "||" gives 1.
        /// </summary>
        public int length()
        {
            if (status == "") return 0;
            List<string> lstr = newListFromW(status, -1);
            return lstr.Count;
        }

        public List<string> toList()
        {
            if (status.Trim()=="") return new List<string>();
            return newListFromW(status, -1);
        }

        /// <summary>
        /// Takes only the second word of each segment, not the whole value: "A 1 2" yields "1", and
        /// a segment with no value yields "".
        /// </summary>
        public List<string> toListValOnly()
        {
            if (status.Trim() == "") return new List<string>();
            List<string> l1 = newListFromW(status, -1);
            List<string> l2 = new List<string>();
            foreach(string lstr in l1)
            {
                l2.Add(gwe(lstr, 2));
            }
            return l2;
        }

        /// <summary>
        /// Returns the first word of each segment, in stored order.
        /// </summary>
        public List<string> toListSegOnly()
        {
            if (status.Trim() == "") return new List<string>();
            List<string> l1 = newListFromW(status, -1);
            List<string> l2 = new List<string>();
            foreach (string lstr in l1)
            {
                l2.Add(gwe(lstr, 1));
            }
            return l2;
        }

        /// <summary>
        /// Orders segments by a numeric key that md.atof produces from the text after each name, so
        /// "|A 3|B 1|" becomes "|B 1|A 3|". List.Sort is not stable, so segments with equal keys
        /// may swap places. Each value is written back as the key's double.ToString() text, not the
        /// original text, so its format can differ from what was set.
        /// </summary>
        public void sortByVal(bool increased = true)
        {
            // use all double to sort

            if (status.Trim() == "") return;

            List<forSort> l1 = new List<forSort>();
            List<string> lstr = newListFromW(status, -1);
            List<string> lstr2 = new List<string>();
            foreach (string s in lstr)
            {
                string seg = "";
                string val = "";
                seg = gwe1st(s, ref val);
                l1.Add(new forSort() { seg = seg, val = val, valDouble = md.atof(val) });
            }

            if (increased)
                l1.Sort((x, y) => x.valDouble.CompareTo(y.valDouble));
            if (!increased)
                l1.Sort((x, y) => -x.valDouble.CompareTo(y.valDouble));

            string st = "|";
            for (int i = 0; i < l1.Count; i++)
            {
                st = st + l1[i].seg+" "+l1[i].valDouble.ToString()+"|"; // if use .val, it will sort as string
            }
            // st stays "|" only when there were no segments, for example when status was "|", and
            // that case is stored as "".
            if (st == "|") st = "";

            status = st;

            
        }

        /// <summary>
        /// Works like sortByVal but takes the key from md.atof of the name, so numeric names such
        /// as "10" and "9" are ordered as numbers, and the original value text is kept. A segment
        /// with no value is written back as its name followed by a space.
        /// </summary>
        public void sortBySeg(bool increased = true)
        { 
            // use all double to sort

            if (status.Trim() == "") return;

            List<forSort> l1 = new List<forSort>();
            List<string> lstr = newListFromW(status, -1);
            List<string> lstr2 = new List<string>();
            foreach (string s in lstr)
            {
                string seg = "";
                string val = "";
                seg = gwe1st(s, ref val);
                l1.Add(new forSort() { seg = seg, val = val, segDouble = md.atof(seg) });
            }

            if (increased)
                l1.Sort((x, y) => x.segDouble.CompareTo(y.segDouble));
            if (!increased)
                l1.Sort((x, y) => -x.segDouble.CompareTo(y.segDouble));

            string st = "|";
            for (int i = 0; i < l1.Count; i++)
            {
                st = st + l1[i].seg + " " + l1[i].val.ToString() + "|"; 
            }
            if (st == "|") st = "";

            status = st;
        }

        /// <summary>
        /// Sorts by the name key and then, among equal names, by the value key; both orders default
        /// to descending. OrderBy and ThenBy are stable, so entries whose keys are fully equal keep
        /// their stored order, and the original value text is written back.
        /// </summary>
        public void sortBySegThenVal(bool segIncreased = false, bool valIncreased = false)
        {
            // use all double to sort

            if (status.Trim() == "") return;

            List<forSort> l1 = new List<forSort>();
            List<string> lstr = newListFromW(status, -1);
            List<string> lstr2 = new List<string>();
            foreach (string s in lstr)
            {
                string seg = "";
                string val = "";
                seg = gwe1st(s, ref val);
                l1.Add(new forSort() { seg = seg, val = val, segDouble = md.atof(seg), valDouble = md.atof(val.ToString()) });
            }

            List<forSort> l2 = new List<forSort>();
            // The four branches cover every combination of the two flags, so l2 is always replaced
            // by the sorted list.
            if (!segIncreased && !valIncreased)
                l2 = l1.OrderByDescending(a => a.segDouble).ThenByDescending(a => a.valDouble).ToList();
            if (!segIncreased && valIncreased)
                l2 = l1.OrderByDescending(a => a.segDouble).ThenBy(a => a.valDouble).ToList();
            if (segIncreased && !valIncreased)
                l2 = l1.OrderBy(a => a.segDouble).ThenByDescending(a => a.valDouble).ToList();
            if (segIncreased && valIncreased)
                l2 = l1.OrderBy(a => a.segDouble).ThenBy(a => a.valDouble).ToList();

            string st = "|";
            for (int i = 0; i < l2.Count; i++)
            {
                st = st + l2[i].seg + " " + l2[i].val.ToString() + "|";
            }
            if (st == "|") st = "";

            status = st;
        }


        // キング外で静的関数です：
        // 
        // string gw(string line, int index=1)
        // int gwLengh(string line)
        // List<string> lstring newListFromW(string line)
        // List<string> lstring newListFromWE(string line)
        // string gwe(string line, int index=1)
        // int gweLength(string line)
        // string deleteWE(string line, string st)
        // string gwe1st(string line, ref string others)
        // int findWE(string line, string st)
        // string sortWE(string line, bool increased = false, bool keepDuplicated = true)
        // string newWE(string st1, string st2, string st3 = "", string st4 = "", string st5 = "", string st6 = "", string st7 = "", string st8 = "", string st9 = "", string st10 = "")
        // string newStringFromList(List<string> list1, string seperator)

        public static string gw(string line, int index = 1) // "|" seperated
        {
            // Parses line through the ss constructor, so the same normalization applies, and
            // returns the trimmed segment at the 1-based index: gw("A|B 2", 2) gives "B 2".
            ss myss = new ss(line);
            return myss.get(index);
        }


        /// <summary>
        /// Returns the number of "|" segments in line after normalization, empty ones included.
        /// </summary>
        public static int gwLengh(string line)
        {
            ss myss = new ss(line);
            return myss.length();
        }

        /// <summary>
        /// Turns a "|" string into its segments. The line is first normalized by the ss
        /// constructor, then one leading and one trailing "|" are dropped, and the rest is split
        /// with empty entries kept. With forceToNumber 0 or more, the list is cut or padded with ""
        /// to exactly that length; -1 leaves it as split.
        /// </summary>
        public static List<string> newListFromW(string line, int forceToNumber = -1)
        {
            //  line  =  "A|B||C"                   => result: "A","B","","C"
            //  line  =  " "                        => result ""
            //  line  =  null                       => result ""
            // 
            //  forceToNumber=3  line = "A|"        => result: "A","",""
            //  forceToNumber=3  line = "A||"       => result: "A","","" (If not = "A||B" => "A","","B")
            //  forceToNumber=1  line = ""          => result: ""
            //  forceToNumber=1  line = null        => result: ""

            if (line == null && forceToNumber == -1) return new List<string>();

            if (line == null && forceToNumber >= 0)
            {
                List<string> l1 = new List<string>();
                for (int i = 0; i < forceToNumber; i++)
                {
                    l1.Add("");
                }
                return l1;
            }

            if (line.Trim() == "" && forceToNumber >= 0)
            {
                List<string> l1 = new List<string>();
                for (int i = 0; i < forceToNumber; i++)
                {
                    l1.Add("");
                }
                return l1;
            }

            if (line.Trim() == "" && forceToNumber == -1) return new List<string>();

            ss myss = new ss(line);
            string line2 = myss.ToString();
            // Text that normalizes to nothing, such as "|", is handled like null and gives an
            // empty or all-"" list.
            if (line2.Length == 0) return newListFromW(null, forceToNumber < 0 ? -1 : forceToNumber);
            if (line2.Substring(0, 1) == "|")
                line2 = line2.Substring(1, line2.Length - 1);
            if (line2.Substring(line2.Length - 1, 1) == "|")
                line2 = line2.Substring(0, line2.Length - 1);
            List<string> l2 = new List<string>(line2.ToString().Split(new string[] { "|" }, StringSplitOptions.None));

            // forceToNumber value
            // -------------------
            if (forceToNumber >= 0)
            {
                List<string> l3 = new List<string>();
                int lcount = l2.Count;
                if (forceToNumber <= l2.Count)
                {
                    for (int i = 0; i < forceToNumber; i++)
                    {
                        l3.Add(l2[i]);
                    }
                }
                else
                {
                    for (int i = 0; i < lcount; i++)
                    {
                        l3.Add(l2[i]);
                    }
                    for (int i = lcount; i < forceToNumber; i++)
                    {
                        l3.Add("");
                    }
                }
                return l3;
            }
            // -------------------
            else
                return l2;
        }
        /// <summary>
        /// Splits on single spaces and drops empty entries, so a run of spaces acts as one
        /// separator. A tab inside the line is not a separator and stays part of its word, while
        /// Trim removes tabs at the ends. forceToNumber cuts or pads the list as in newListFromW.
        /// </summary>
        public static List<string> newListFromWE(string line, int forceToNumber = -1)
        {
            //  line  =  "A B  C"                   => result: "A","B","C"
            //  line  =  " "                        => result ""
            //  line  =  null                       => result ""
            // 
            //  forceToNumber=3  line = "A "        => result: "A","",""
            //  forceToNumber=3  line = "A  B"      => result: "A","B","" (If not = "A||B" => "A","B","")
            //  forceToNumber=1  line = ""          => result: ""
            //  forceToNumber=1  line = null        => result: ""

            if (line == null && forceToNumber == -1) return new List<string>();

            if (line == null && forceToNumber >= 0)
            {
                List<string> l1 = new List<string>();
                for (int i = 0; i < forceToNumber; i++)
                {
                    l1.Add("");
                }
                return l1;
            }

            if (line.Trim() == "" && forceToNumber >= 0)
            {
                List<string> l1 = new List<string>();
                for (int i = 0; i < forceToNumber; i++)
                {
                    l1.Add("");
                }
                return l1;
            }

            if (line.Trim() == "" && forceToNumber == -1) return new List<string>();

            string line2 = line.Trim();
            List<string> l2 = new List<string>(line2.Split(new string[] { " " }, StringSplitOptions.RemoveEmptyEntries));

            // forceToNumber value
            // -------------------
            if (forceToNumber >= 0)
            {
                List<string> l3 = new List<string>();
                int lcount = l2.Count;
                if (forceToNumber <= l2.Count)
                {
                    for (int i = 0; i < forceToNumber; i++)
                    {
                        l3.Add(l2[i]);
                    }
                }
                else
                {
                    for (int i = 0; i < lcount; i++)
                    {
                        l3.Add(l2[i]);
                    }
                    for (int i = lcount; i < forceToNumber; i++)
                    {
                        l3.Add("");
                    }
                }
                return l3;
            }
            // -------------------
            else
                return l2;
        }

        /// <summary>
        /// Finds the first word by splitting, then cuts that word's length off the start of the
        /// left-trimmed line, which begins with exactly that word. Unlike gwe, the rest keeps its
        /// inner spacing: "x  1   2 " gives "x", with others set to "1   2".
        /// </summary>
        public static string gwe1st(string line, ref string others) // " a b c d" -> a, others is "b c d"
        {
            string ll = line.Trim();
            if (ll.Length == 0)
            {
                others = "";
                return "";
            }

            ll = line.TrimStart();
            List<string> l1 = newListFromWE(ll);
            others = ll.Substring(l1[0].Length, ll.Length - l1[0].Length).Trim();
            return l1[0].Trim();
        }

        /// <summary>
        /// Returns the word at the 1-based index, or "" for a null or blank line and for an index
        /// that is zero, negative or past the last word.
        /// </summary>
        public static string gwe(string line, int index = 1)
        {
            if (line == null) return "";

            line = line.Trim();
            if (line == "") return "";
            List<string> lstr = newListFromWE(line);
            int lenth = lstr.Count;

            if(index<=0)
            {
                return "";
            }
            else if (index > lenth)
            {
                return "";
            }
            else
                return lstr[index - 1];
        }

        /// <summary>
        /// Returns the word count, with 0 for a null or blank line.
        /// </summary>
        public static int gweLength(string line)
        {
            if (line == null) return 0;

            string ln = line.Trim();
            if (ln.Length == 0) return 0;
            List<string> lstr = newListFromWE(ln);
            return lstr.Count;
        }

        /// <summary>
        /// Counts from the end, 1 being the last word: for "a b c", 1 gives "c", 3 gives "a" and 4
        /// gives "".
        /// </summary>
        public static string gweReversed(string line, int index = 1)
        {
            if (line == null) return "";
            if (index < 1) { return ""; }

            string ln = line.Trim();
            if (ln.Length == 0) return "";
            List<string> lstr = newListFromWE(ln);
            if (lstr.Count - index < 0)
                return "";
            else
                return lstr[lstr.Count - index];
        }

        /// <summary>
        /// Puts the separator before every item and after the last one: "A", "", "B" gives
        /// "|A||B|", and a single "" gives "||". Only a null or empty list yields "".
        /// </summary>
        public static string newStringFromList(List<string> list1, string seperater)
        {
            if (list1 == null) return "";
            if (list1.Count == 1) return seperater + list1[0] + seperater;

            string retStr = seperater;
            foreach (string s in list1)
            {
                retStr = retStr + s + seperater;
            }
            if (retStr == seperater)
                retStr = "";
            return retStr;
        }

        /// <summary>
        /// Padding the line with spaces lets every word, the first and last included, be matched as
        /// " word " and replaced by one space. Matching is case-sensitive, and each word of st is
        /// removed in turn: deleteWE("a b c", "b") gives "a c".
        /// </summary>
        public static string deleteWE(string line, string st)
        {
            st = st.Trim();
            line = " " + line + " ";
            if (gweLength(st) == 1)
            {
                line = line.Replace(" " + st + " ", " ");
                return line.Trim();
            }
            else
            {
                List<string> lstr = newListFromWE(st);
                foreach (string s in lstr)
                {
                    line = line.Replace(" " + s + " ", " ");
                }
                return line.Trim();
            }
        }

        /// <summary>
        /// Returns the 1-based position of st among the words of line, compared without case, or -1
        /// when it is absent. Words never contain spaces, so an st made of several words never
        /// matches.
        /// </summary>
        public static int findWE(string line, string st)
        {
            st = st.Trim();
            List<string> lstr1 = newListFromWE(line);
            for (int i1 = 0; i1 < lstr1.Count; i1++)
            {
                if (lstr1[i1].ToUpper() == st.ToUpper())
                {
                    return i1 + 1;
                }
            }
            return -1;
        }

        /// <summary>
        /// Sorts the words of line by md.atof of each word, descending by default, and writes back
        /// the original word text. With keepDuplicated false, duplicates are removed by exact text
        /// after sorting, so "1" and "1.0" are both kept.
        /// </summary>
        public static string sortWE(string line, bool increased = false, bool keepDuplicated = true)
        {
            // use all double to sort

            if (line == null) return "";
            if (line.Trim() == "") return "";

            List<forSort> l1 = new List<forSort>();
            List<string> lstr = newListFromWE(line);
            List<string> lstr2 = new List<string>();
            foreach (string s in lstr)
            {
                l1.Add(new forSort() { val = s, valDouble = md.atof(s) });
            }

            if (increased)
                l1.Sort((x, y) => x.valDouble.CompareTo(y.valDouble));
            if (!increased)
                l1.Sort((x, y) => -x.valDouble.CompareTo(y.valDouble));

            string s2 = "";
            if (keepDuplicated)
            {
                for (int i = 0; i < l1.Count; i++)
                {
                    s2 = s2 + l1[i].val + " ";
                }
                return s2.Trim();
            }
            else
            {
                List<string> l3 = new List<string>();
                for (int i = 0; i < l1.Count; i++)
                {
                    l3.Add(l1[i].val);
                }
                List<string> l4 = l3.Distinct().ToList();


                for (int i = 0; i < l4.Count; i++)
                {
                    s2 = s2 + l4[i] + " ";
                }
                return s2.Trim();
            }
        }

        /// <summary>
        /// Joins the words with single spaces. st1 and st2 are always included even when empty,
        /// while an empty st3 to st10 is skipped without ending the list: newWE("A","1","","x")
        /// gives "A 1 x".
        /// </summary>
        public static string newWE(string st1, string st2, string st3 = "", string st4 = "", string st5 = "", string st6 = "", string st7 = "", string st8 = "", string st9 = "", string st10 = "")
        {
            string ret = st1 + " " + st2;
            if (st3 != "")
            {
                ret = ret + " " + st3;
            }
            if (st4 != "")
            {
                ret = ret + " " + st4;
            }
            if (st5 != "")
            {
                ret = ret + " " + st5;
            }
            if (st6 != "")
            {
                ret = ret + " " + st6;
            }
            if (st7 != "")
            {
                ret = ret + " " + st7;
            }
            if (st8 != "")
            {
                ret = ret + " " + st8;
            }
            if (st9 != "")
            {
                ret = ret + " " + st9;
            }
            if (st10 != "")
            {
                ret = ret + " " + st10;
            }
            return ret;
        }

        /// <summary>
        /// Builds a "|" list in the same way as newWE. TrimEnd('|') followed by one "|" leaves
        /// exactly one closing separator: newW("A","B") gives "|A|B|", and newW("A","") gives
        /// "|A|".
        /// </summary>
        public static string newW(string st1, string st2, string st3 = "", string st4 = "", string st5 = "", string st6 = "", string st7 = "", string st8 = "", string st9 = "", string st10 = "")
        {
            string ret = "|" + st1 + "|" + st2;
            if (st3 != "")
            {
                ret = ret + "|" + st3;
            }
            if (st4 != "")
            {
                ret = ret + "|" + st4;
            }
            if (st5 != "")
            {
                ret = ret + "|" + st5;
            }
            if (st6 != "")
            {
                ret = ret + "|" + st6;
            }
            if (st7 != "")
            {
                ret = ret + "|" + st7;
            }
            if (st8 != "")
            {
                ret = ret + "|" + st8;
            }
            if (st9 != "")
            {
                ret = ret + "|" + st9;
            }
            if (st10 != "")
            {
                ret = ret + "|" + st10;
            }
            ret = ret.TrimEnd('|') + "|";
            return ret;
        }

    }

    /// <summary>
    /// Holds one entry for the sorts: the name and value text to write back, and the numeric keys
    /// that are compared. Each sort fills only the keys it uses.
    /// </summary>
    public class forSort
    {
        public string seg;
        public string val;
        public double segDouble;
        public double valDouble;
    }
}
