/*
 * Round-trip tests for the ELREVEL storage and helper classes: WDBPLUS pack files on disk,
 * WdbWINDS typed records in memory, the ss segment string, md's parsing, encryption, colour and
 * drawing helpers, and WinLocation. Small solid-colour PNGs written to a shared temp folder stand
 * in for pictures, and a pixel read back proves the image bytes survived.
 */
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using ELREVEL.DATABASE;
using Xunit;

namespace ELREVEL.Tests
{
    public class PackAndStringTests
    {
        /// <summary>
        /// The folder is shared by all tests and runs, so files of the same name are simply
        /// overwritten.
        /// </summary>
        static string temp(string name)
        {
            string dir = Path.Combine(Path.GetTempPath(), "elrevel-tests");
            Directory.CreateDirectory(dir);
            return Path.Combine(dir, name);
        }

        static string picture(string name, Color color)
        {
            string path = temp(name);
            // A 6 by 4 bitmap cleared to one colour, so the corner pixel (5, 3) read later must
            // carry that colour.
            using (Bitmap b = new Bitmap(6, 4))
            {
                using (Graphics g = Graphics.FromImage(b)) g.Clear(color);
                b.Save(path, System.Drawing.Imaging.ImageFormat.Png);
            }
            return path;
        }

        [Fact]
        public void WdbPlusRoundTrip()
        {
            string pic = picture("judge.png", Color.Red), pack = temp("pack.wdb");
            // Deleted first so the pack is built from nothing on each run.
            File.Delete(pack);
            using (WDBPLUS w = new WDBPLUS())
            {
                w.add("第一题 first");
                w.add(pic, "pic");
                w.add("tail");
                w.writeWdb2Disk(pack);
            }
            // The text does not appear in the raw file, so string entries are stored encoded, not
            // as plain text.
            Assert.DoesNotContain("first", File.ReadAllText(pack));

            WDBPLUS r = new WDBPLUS(pack);
            Assert.Equal(new List<string> { "第一题 first", "tail" }, r.findAllStr());
            Assert.Equal(new List<string> { "string", "pic", "string" }, r.getAllTypes());
            // The upper-case name still finds judge.png, so the lookup ignores case.
            using (Bitmap b = r.findPic("JUDGE.PNG"))
                Assert.Equal(Color.Red.ToArgb(), b.GetPixel(5, 3).ToArgb());

            // After del(1) and saving, the remaining entries are the picture and "tail", so the
            // index counts from one and removed the first string; a picture entry is listed by its
            // file name.
            r.del(1);
            string copy = temp("pack-copy.wdb");
            File.Copy(pack, copy, true);
            r.saveNewFile(copy);
            Assert.Equal(new List<string> { "judge.png", "tail" }, new WDBPLUS(copy).getAllContentsString());
            Assert.True(new FileInfo(copy).Length < new FileInfo(pack).Length);
        }

        [Fact]
        public void WdbWindsRoundTrip()
        {
            string pic = picture("winds.png", Color.Blue);
            WdbWINDS w = new WdbWINDS();
            // Type 1 holds text and type 2 the picture's raw bytes, as recordString and recordBuff
            // show after reading back.
            w.add("抢答 ready", 1);
            w.add(pic, 2);

            // next() steps through the records and returns false after the last; rewind() starts
            // over from the first.
            WdbWINDS r = new WdbWINDS(w.getDb());
            Assert.True(r.next());
            Assert.Equal(1, r.recordType);
            Assert.Equal("抢答 ready", r.recordString);
            Assert.True(r.next());
            Assert.Equal(2, r.recordType);
            Assert.Equal(File.ReadAllBytes(pic), r.recordBuff);
            Assert.False(r.next());
            r.rewind();
            Assert.True(r.next());
            Assert.Equal("抢答 ready", r.recordString);
        }

        [Fact]
        public void SsParsesAndEdits()
        {
            // Leading spaces of a segment are dropped but trailing ones kept (" B 2 " becomes "B 2
            // "), and the string is rewritten with a bar at both ends.
            ss s = new ss(" A 1| B 2 |C");
            Assert.Equal("|A 1|B 2 |C|", s.ToString());
            // The lower-case key finds "B", so lookups ignore case; find counts positions from
            // one, giving 3 for C.
            Assert.Equal("2", s.get("b").Trim());
            Assert.Equal(3, s.find("c"));
            // Setting an unknown key appends it, while setting an existing key replaces its value
            // in place; del(2) then removes B.
            s.set("D", "4");
            s.set("A", "9");
            Assert.Equal("|A 9|B 2 |C|D 4|", s.ToString());
            s.del(2);
            Assert.Equal(new List<string> { "A", "C", "D" }, s.toListSegOnly());

            ss n = new ss("|a 10|b 9.5|c x|");
            // Values sort as numbers, so 9.5 comes before 10, and the non-numeric "x" is read and
            // rewritten as 0.
            n.sortByVal();
            Assert.Equal("|c 0|b 9.5|a 10|", n.ToString());
            // gwe takes the third word counting from one; sortWE orders words numerically from the
            // largest, giving "12 3 1" and not the text order "1 12 3".
            Assert.Equal("3", ss.gwe("1 2 3", 3));
            Assert.Equal("12 3 1", ss.sortWE("3 12 1"));
        }

        [Fact]
        public void MdNumbersAndStrings()
        {
            // Leading spaces are skipped and reading stops at the first non-digit; a string
            // starting with a letter gives 0.
            Assert.Equal(12, md.atoi(" 12abc"));
            Assert.Equal(-3, md.atoi("-3"));
            Assert.Equal(0, md.atoi("x1"));
            Assert.Equal(3.5, md.atof("3.5kg"));
            Assert.Equal(5000000000L, md.atol("5000000000"));
            // A negative value gives 0 instead of wrapping, while 4000000000, beyond int's range,
            // still fits the unsigned result.
            Assert.Equal(0u, md.atoUint32("-1"));
            Assert.Equal(4000000000u, md.atoUint32("4000000000"));

            string secret = md.Encrypt("评委 judge|1");
            Assert.NotEqual("评委 judge|1", secret);
            // The cipher text also survives the conversion to bytes and back before decryption.
            Assert.Equal("评委 judge|1", md.Decrypt(md.FormatBytes2String(md.FormatString2Bytes(secret))));
            // Three numbers give an opaque colour; with four, the first is the alpha value; commas
            // and spaces both separate.
            Assert.Equal(Color.FromArgb(255, 0, 0), md.GetColorFromRGBString("255,0,0"));
            Assert.Equal(Color.FromArgb(128, 1, 2, 3), md.GetColorFromRGBString("128 1 2 3"));
        }

        [Fact]
        public void MdShapesControlsAndWindows()
        {
            Bitmap mask = new Bitmap(20, 20);
            using (Graphics g = Graphics.FromImage(mask)) g.FillEllipse(Brushes.Black, 0, 0, 20, 20);
            Control c = new Control { Size = new Size(20, 20) };
            // The region follows the filled circle: the centre (10, 10) is inside it and the
            // corner (0, 0) is outside.
            md.CreateControlRegion(c, mask);
            Assert.True(c.Region.IsVisible(10, 10));
            Assert.False(c.Region.IsVisible(0, 0));
            // A factor of 0.5 halves 20 to 10; a margin of -5 moves each side inward by 5, so (0,
            // 0, 20, 20) becomes (5, 5, 10, 10).
            Assert.Equal(new Size(10, 10), md.newBitmap(mask, 0.5).Size);
            Assert.Equal(new Rectangle(5, 5, 10, 10), md.newRectangle(new Rectangle(0, 0, 20, 20), -5));

            // WinLocation finds the form by the name "stage"; the Manual start position keeps
            // Windows from placing the form itself.
            using (Form f = new Form { Name = "stage", StartPosition = FormStartPosition.Manual })
            {
                f.Show();
                new WinLocation("stage", 10, 20, 300, 200).Moved();
                Assert.Equal(new Rectangle(10, 20, 300, 200), f.Bounds);
            }
        }
    }
}
