/*
 * Reads and writes a binary container made of back-to-back records, each with a one-byte type, a
 * four-byte little-endian payload length and the payload. Type 0x10 holds a text string, 0x21 and
 * 0x31 hold a picture or media file path, and each of those is followed by a 0x20 or 0x30 record
 * with that file's bytes. Opening an existing file runs buildCatalog, which fills four parallel
 * catalog lists that the lookup, listing and save methods index together. Deletions are only
 * queued by del and take effect when saveToDiskAs or saveNewFile copies the surviving records to
 * another file. New content goes either through add and writeWdb2Disk, from an in-memory list, or
 * straight onto the end of the file through appendToDisk.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Drawing;

namespace ELREVEL.DATABASE {
    /// <summary>
    /// Path strings are encrypted with md.Encrypt before being written and decrypted with
    /// md.Decrypt when the catalog is read, but only while encryptString is true, so a file must be
    /// opened with the same flag it was written with.
    /// </summary>
    public class WDBPLUS:IDisposable {
        /// <summary>
        /// Leaves dbPath empty and the catalog empty, so this instance is only usable for building
        /// a file with add and writeWdb2Disk.
        /// </summary>
        public WDBPLUS(bool encrypted = true) {
            db.Clear();
            encryptString = encrypted;
            dbPath = "";
            delQueue = "";
        }

        /// <summary>
        /// Binds the instance to fileName; the catalog is built only when the file already exists,
        /// otherwise every catalog-based method sees an empty catalog.
        /// </summary>
        public WDBPLUS(string fileName, bool encrypted = true) {
            encryptString = encrypted;
            dbPath = fileName;
            delQueue = "";
            if (md.FileExisted(fileName))
                buildCatalog(fileName);
        }
        /// <summary>
        /// The finalizer only empties the in-memory list and forces a collection; no file handle is
        /// held between calls, because every method opens and closes its own streams.
        /// </summary>
        ~WDBPLUS() {
            Dispose();
        }

        /// <summary>
        /// Buffers a record as two list entries, the type word and the value, for writeWdb2Disk.
        /// The catalog is cleared so that lookups cannot use catalog positions that no longer
        /// describe what will be written. Empty input, a "pic" or "media" path whose file does not
        /// exist, and any other recordType are ignored.
        /// </summary>
        public void add(string st, string recordType = "str") {
            if (st.Length == 0) return;
            catalogType.Clear();
            catalogPosLen.Clear();
            catalogString.Clear();
            catalogIndex.Clear();
            if (recordType == "str") {
                db.Add("str");
                db.Add(st);
            }
            if (recordType == "pic" || recordType == "media") {
                if (!md.FileExisted(st)) return;
                db.Add(recordType);
                db.Add(st);
            }                
        }

        public void writeWdb2Disk(string path) {
            // The buffer must hold whole type and value pairs; an odd or zero count writes nothing
            // and leaves any existing file untouched.
            if (db.Count % 2 != 0) return;
            if (db.Count == 0) return;
            // FileMode.Create truncates an existing file, so the whole buffer replaces its
            // contents.
            using (FileStream fw = new FileStream(path, FileMode.Create, FileAccess.Write)) {
                for (int i = 0; i < db.Count; i++) {
                    // Each element is tested as a type word, and the value is taken from the
                    // element after it.
                    if (db[i] == "str") {
                        string sout = db[i + 1];
                        if (encryptString)
                            sout = md.Encrypt(sout);
                        fwrite(fw, 0x10, md.FormatString2Bytes(sout));
                    }
                    if (db[i] == "pic") {
                        string picFilePath = db[i + 1];
                        string sout = picFilePath;
                        if (encryptString)
                            sout = md.Encrypt(sout);
                        // A picture becomes two records: the 0x21 record with its possibly
                        // encrypted path, then a 0x20 record with the raw file bytes, copied in 10
                        // MiB chunks.
                        fwrite(fw, 0x21, md.FormatString2Bytes(sout));
                        // If the file has vanished since add checked it, the data record is
                        // skipped and the name record is left without one.
                        fwrite(fw, 0x20, picFilePath);
                    }
                    if (db[i] == "media") {
                        string mediaFilePath = db[i + 1];
                        string sout = mediaFilePath;
                        if (encryptString)
                            sout = md.Encrypt(sout);
                        fwrite(fw, 0x31, md.FormatString2Bytes(sout));
                        fwrite(fw, 0x30, mediaFilePath);
                    }
                }
            }
        }

        /// <summary>
        /// Finds the first catalog entry whose file name matches searchFile, ignoring case and
        /// directories, and copies the payload of the record after it, the file's data record, into
        /// prefix plus saveFile. It does nothing if the catalog is empty or no name matches.
        /// </summary>
        public void findAndSave(string searchFile, string saveFile, string prefix = "") {
            if (catalogPosLen.Count <= 0) return;
            int index = catalogString.FindIndex((a) => 
                Path.GetFileName(a).ToUpper()==searchFile.ToUpper());
            if (index < 0) return;
            string newStringFileName = saveFile;
            if (prefix != "") {
                newStringFileName = prefix + newStringFileName;
            }
            using (FileStream fr = new FileStream(dbPath, FileMode.Open, FileAccess.Read))
            using (FileStream fw = new FileStream(newStringFileName, FileMode.Create, FileAccess.Write)) {
                // index + 1 works because buildCatalog puts every data record directly after its
                // name record in the parallel lists.
                string posLen = catalogPosLen[index + 1];
                fwrite(fw, fr, posLen);
            }
        }

        /// <summary>
        /// Returns null, not an empty list, when the catalog is empty; otherwise every 0x10 string
        /// in file order, including ones queued for deletion.
        /// </summary>
        public List<string> findAllStr() {
            if (catalogPosLen.Count <= 0) return null;
            List<string> retSt = new List<string>();
            for (int k = 0; k < catalogPosLen.Count; k++) {
                if (catalogType[k]==0x10) 
                    retSt.Add(catalogString[k]);
            }
            return retSt;
        }

        /// <summary>
        /// Queues a 1-based record number, as assigned by buildCatalog, for removal at the next
        /// saveToDiskAs or saveNewFile. Numbers outside 1..Count() are ignored, and a number
        /// already queued according to ss.findWE is not added again.
        /// </summary>
        public void del(int index) {
            if (index < 1) return;
            if (index > this.Count()) return;
            if (ss.findWE(delQueue,index.ToString())<0) 
                delQueue += " " + index.ToString();
        }

        /// <summary>
        /// Queues every catalog entry whose file name equals resName, ignoring case; unlike
        /// del(int), it does not check for duplicates, so a name may be queued more than once.
        /// </summary>
        public void del(string resName) {
            string resName1 = resName.ToUpper();
            for (int i=0; i<catalogString.Count; ++i) {
                string st = catalogString[i];
                string retName=Path.GetFileName(st).ToUpper();
                if (retName == resName1)
                    delQueue += " " + catalogIndex[i].ToString();
            }
        }

        /// <summary>
        /// Counts the named records (strings, pictures and media), which are the only entries with
        /// a positive index; data records carry -1. Queued deletions are still counted.
        /// </summary>
        public int Count() {
            int cc=0;
            for (int i = 0; i < catalogIndex.Count;i++)
            {
                if (catalogIndex[i] > 0)
                    cc++;
                    
            }
            return cc;
        }

        /// <summary>
        /// Only empties the add buffer; the catalog and the delete queue are left as they are.
        /// </summary>
        public void Clear() {
            db.Clear();
        }

        /// <summary>
        /// Lists one entry per named record, in file order: strings in full, pictures and media by
        /// file name only. getAllTypes and getAllSize return lists in the same order, so the three
        /// lists can be read side by side.
        /// </summary>
        public List<string> getAllContentsString() {
            List<string> strContent = new List<string>();
      
            if (catalogIndex.Count > 0) {
                for (int k = 0; k < catalogIndex.Count; k++) {
                    if (catalogIndex[k] > 0) {
                        if (catalogType[k] == 0x21 || catalogType[k] == 0x31) {
                            strContent.Add(Path.GetFileName(catalogString[k]));
                        }
                        else {
                            strContent.Add(catalogString[k]);
                        }
                    }
                }
            }
             
            return strContent; 
        }
        
        /// <summary>
        /// Maps each named record's type byte to "string", "pic" or "media"; buildCatalog only
        /// creates positive indices for those three types, so "n/a" is a fallback.
        /// </summary>
        public List<string> getAllTypes() {
            List<string> strContent = new List<string>();
            if (catalogIndex.Count > 0) {
                for (int k = 0; k < catalogIndex.Count; k++) {
                    if (catalogIndex[k] > 0) {
                        switch (catalogType[k]) {
                            case 0x10:
                                strContent.Add("string");
                                break;
                            case 0x31:
                                strContent.Add("media");
                                break;
                            case 0x21:
                                strContent.Add("pic");
 				                break;
                             default:
 				                strContent.Add("n/a");
                                break;

                        }
                    }
                }
            }   
            return strContent;
        }

        /// <summary>
        /// Returns each named record's payload length, the second field of its position entry. For
        /// a string that is the record itself; for a picture or media entry it is taken from the
        /// following data record, so the size of the stored file is reported, not the size of its
        /// path.
        /// </summary>
        public List<string> getAllSize() {
            List<string> strContent = new List<string>();
            if (catalogIndex.Count > 0) {
                for (int k = 0; k < catalogIndex.Count; k++) {
                    if (catalogIndex[k] > 0) {
                        string pl = "";
                        if (catalogType[k] == 16) {
                            pl = catalogPosLen[k];
                        }
                        else  {
                            pl = catalogPosLen[k+1];
                        }
                        strContent.Add(ss.gwe(pl,2));
                    }
                }
            }
            return strContent;
        }

        /// <summary>
        /// Writes one record: the type byte, the payload length as four little-endian bytes from
        /// uintTobyte4, then the payload.
        /// </summary>
        private void fwrite(FileStream f, byte type, byte[] buff) {
            byte[] b5 = new byte[5];
            byte[] tb4 = uintTobyte4((UInt32)buff.Length);
            b5[0] = type;
            b5[1] = tb4[0];
            b5[2] = tb4[1];
            b5[3] = tb4[2];
            b5[4] = tb4[3];
            f.Write(b5, 0, b5.Length);
            f.Write(buff, 0, buff.Length);
        }

        /// <summary>
        /// Copies len bytes starting at offset pos, both read from the "pos len" string, in 10 MiB
        /// (0x00a00000 = 10,485,760 byte) chunks. For len = 25,000,000 this is two full chunks
        /// (20,971,520 bytes) and a remainder of 4,028,480. Only a payload is copied; callers write
        /// the header themselves.
        /// </summary>
        private void fwrite(FileStream fwrite, FileStream fsRead, string posLen) {
            int wb2Len = 0x00a00000;
            byte[] wb2 = new byte[wb2Len];
            string pl = posLen;
            Int64 si = md.atol(ss.gwe(pl,1));
            int len = md.atoi(ss.gwe(pl, 2));
            int repeat_times = len / wb2Len;
            fsRead.Position = si;

            for (int j = 0; j < repeat_times; ++j) {
                int sum_read_bytes = fsRead.Read(wb2, 0, wb2.Length);
                if (sum_read_bytes != 0)
                    fwrite.Write(wb2, 0, sum_read_bytes);
            }
            int remain_bytes = len % wb2Len;
            if (remain_bytes != 0) {
                int rb = fsRead.Read(wb2, 0, remain_bytes);
                if (rb != 0)
                    fwrite.Write(wb2, 0, remain_bytes);
            }
        }

        /// <summary>
        /// Builds the output path by putting postfix between the file name and its extension, so
        /// "dir\a.wdb" with "_new" becomes "dir\a_new.wdb"; the source file itself is never
        /// rewritten.
        /// </summary>
        public void saveToDiskAs(string postfix) {
            string nwf = dbPath;
            string ext = Path.GetExtension(nwf);
            string m = Path.GetFileNameWithoutExtension(nwf);
            nwf = nwf.Replace(Path.GetFileName(nwf), "")+ m+ postfix + ext;
            string indexStr = "";
            // Collects the numbers of all named records as a space-separated list, e.g. "1 2 3".
            for (int k = 0; k < catalogIndex.Count; k++) {
                if (catalogIndex[k] > 0)
                    indexStr += catalogIndex[k].ToString()+" ";
            }
            string ArrayDel = indexStr.Trim();
            // ss.deleteWE takes the queued numbers out of this list; if nothing is left, no output
            // file is created.
            ArrayDel=ss.deleteWE(ArrayDel, delQueue);//Array contains all required elements
            
            if (ArrayDel.Trim() == "") return;
            // Padding with spaces lets the lookup below match whole numbers only, so " 3 " is not
            // found inside " 13 ".
            ArrayDel=" "+ArrayDel+" ";
            int cataLen = catalogType.Count;
            using (FileStream fr = new FileStream(dbPath, FileMode.Open, FileAccess.Read))
            using (FileStream fw = new FileStream(nwf, FileMode.Create, FileAccess.Write)) {
                for (int i = 0; i < cataLen; i++) {
                    int index = catalogIndex[i];
                    // Data records carry -1 and never match, so they are skipped here and copied
                    // together with their name record through catalogPosLen[i + 1].
                    if (ArrayDel.IndexOf(" "+index.ToString()+" ")<0) continue;
                    // Strings are written again from their decrypted catalog text and encrypted
                    // again, not copied byte for byte.
                    if (catalogType[i] == 16) {
                        string sout = catalogString[i];
                        if (encryptString)
                            sout = md.Encrypt(sout);
                        fwrite(fw, 0x10, md.FormatString2Bytes(sout));
                    }
                    if (catalogType[i] == 33) {
                        string picFilePath = catalogString[i];
                        string sout = picFilePath;
                        if (encryptString)
                            sout = md.Encrypt(sout);
                        fwrite(fw, 0x21, md.FormatString2Bytes(sout));
                        // The data record's length comes from the catalog, and its bytes are
                        // copied from the source file at the offset stored there.
                        string sp = catalogPosLen[i + 1];
                        UInt32 lb = md.atoUint32(ss.gwe(sp, 2));
                        byte[] b5 = new byte[5];
                        byte[] tb4 = uintTobyte4(lb);
                        b5[0] = 0x20;
                        b5[1] = tb4[0];
                        b5[2] = tb4[1];
                        b5[3] = tb4[2];
                        b5[4] = tb4[3];
                        fw.Write(b5, 0, b5.Length);
                        fwrite(fw, fr, sp);
                    }
                    if (catalogType[i] == 49) {
                        string mediaFilePath = catalogString[i];
                        string sout = mediaFilePath;
                        if (encryptString)
                            sout = md.Encrypt(sout);
                        fwrite(fw, 0x31, md.FormatString2Bytes(sout));
                        string sp = catalogPosLen[i + 1];
                        UInt32 lb = md.atoUint32(ss.gwe(sp, 2));
                        byte[] b5 = new byte[5];
                        byte[] tb4 = uintTobyte4(lb);
                        b5[0] = 0x30;
                        b5[1] = tb4[0];
                        b5[2] = tb4[1];
                        b5[3] = tb4[2];
                        b5[4] = tb4[3];
                        fw.Write(b5, 0, b5.Length);
                        fwrite(fw, fr, sp);
                    }
                }
            }
        }

        /// <summary>
        /// Rewrites the file in place only when buildCatalog found no picture or media names. The
        /// old file is first moved to dbPath + ".tmp", then every catalog string is trimmed and
        /// written as a 0x10 record; the delete queue is not consulted. For any other file nothing
        /// happens.
        /// </summary>
        public void save() {
            if (isTextDb) {
                string picDir = dbPath;
                md.FileMoveTo(picDir, picDir + ".tmp");
                int cataLen = catalogString.Count;
                using (FileStream fw = new FileStream(picDir, FileMode.OpenOrCreate, FileAccess.Write))

                    for (int i = 0; i < cataLen; i++) {
                        string sout = catalogString[i].Trim();
                        if (encryptString)
                            sout = md.Encrypt(sout);
                        fwrite(fw, 0x10, md.FormatString2Bytes(sout));
                    }

            }
        }

        /// <summary>
        /// Does the same as saveToDiskAs but writes to the exact path given. Membership is tested
        /// with ss.findWE on the unpadded list instead of a padded substring search.
        /// </summary>
        public void saveNewFile(string newFile) {
            string nwf = newFile;
            string indexStr = "";
            for (int k = 0; k < catalogIndex.Count; k++) {
                if (catalogIndex[k] > 0)
                    indexStr += catalogIndex[k].ToString()+" ";
            }
            string ArrayDel = indexStr.Trim();
            ArrayDel = ss.deleteWE(ArrayDel, delQueue);

            // If every record was deleted, newFile is not created.
            if (ArrayDel.Trim() == "") return;
            int cataLen = catalogType.Count;
            using (FileStream fr = new FileStream(dbPath, FileMode.Open, FileAccess.Read))
            using (FileStream fw = new FileStream(nwf, FileMode.Create, FileAccess.Write)) {
                for (int i = 0; i < cataLen; i++) {
                    int index = catalogIndex[i];
                    if (ss.findWE(ArrayDel, index.ToString()) < 0) continue;
                    if (catalogType[i] == 16) {
                        string sout = catalogString[i];
                        if (encryptString)
                            sout = md.Encrypt(sout);
                        fwrite(fw, 0x10, md.FormatString2Bytes(sout));
                    }
                    if (catalogType[i] == 33) {
                        string picFilePath = catalogString[i];
                        string sout = picFilePath;
                        if (encryptString)
                            sout = md.Encrypt(sout);
                        fwrite(fw, 0x21, md.FormatString2Bytes(sout));
                        string sp = catalogPosLen[i + 1];
                        UInt32 lb = md.atoUint32(ss.gwe(sp, 2));
                        byte[] b5 = new byte[5];
                        byte[] tb4 = uintTobyte4(lb);
                        b5[0] = 0x20;
                        b5[1] = tb4[0];
                        b5[2] = tb4[1];
                        b5[3] = tb4[2];
                        b5[4] = tb4[3];
                        fw.Write(b5, 0, b5.Length);
                        fwrite(fw, fr, sp);
                    }
                    if (catalogType[i] == 49) {
                        string mediaFilePath = catalogString[i];
                        string sout = mediaFilePath;
                        if (encryptString)
                            sout = md.Encrypt(sout);
                        fwrite(fw, 0x31, md.FormatString2Bytes(sout));
                        string sp = catalogPosLen[i + 1];
                        UInt32 lb = md.atoUint32(ss.gwe(sp, 2));
                        byte[] b5 = new byte[5];
                        byte[] tb4 = uintTobyte4(lb);
                        b5[0] = 0x30;
                        b5[1] = tb4[0];
                        b5[2] = tb4[1];
                        b5[3] = tb4[2];
                        b5[4] = tb4[3];
                        fw.Write(b5, 0, b5.Length);
                        fwrite(fw, fr, sp);
                    }
                }
            }
        }

        /// <summary>
        /// Appends one record to the end of the existing file at dbPath. The catalog is not
        /// rebuilt, so lookups and listings do not see the new record until the file is opened
        /// again. A recordType other than "str", "pic" or "media" opens the file but writes
        /// nothing.
        /// </summary>
        public void appendToDisk(string st,string recordType="str") {
            using (FileStream fw = new FileStream(dbPath, FileMode.Open, FileAccess.Write)) {
                fw.Position = fw.Length;
                if (recordType=="str")
                    appendNewRecordToDisk(fw,st,"str");
                if (recordType=="pic")
                    appendNewRecordToDisk(fw, st, "pic");
                if (recordType =="media")
                    appendNewRecordToDisk(fw, st, "media");
            }
        }

        /// <summary>
        /// For a picture or media file, stores the path exactly as given (possibly encrypted) in
        /// the name record, then a data header with the file's length, then its bytes, copied from
        /// offset 0 through the chunked copier.
        /// </summary>
        private void appendNewRecordToDisk(FileStream fout, string st, string recordType) {
            if (recordType == "str") {
                    if (encryptString)
                        st = md.Encrypt(st);
                    fwrite(fout, 0x10, md.FormatString2Bytes(st));
            }
            if (recordType == "pic") {
                string picFile = st;
                if (encryptString)
                    st = md.Encrypt(st);
                fwrite(fout, 0x21, md.FormatString2Bytes(st));
                using (FileStream oneFile = new FileStream(picFile, FileMode.Open, FileAccess.Read)) {
                    UInt32 lenPic = (UInt32)oneFile.Length;
                    byte[] b5 = new byte[5];
                    byte[] lenb4 = uintTobyte4(lenPic);
                    b5[0] = 0x20;
                    b5[1] = lenb4[0];
                    b5[2] = lenb4[1];
                    b5[3] = lenb4[2];
                    b5[4] = lenb4[3];
                    fout.Write(b5, 0, b5.Length);
                    // Builds the "pos len" string that the chunked copier expects: offset 0,
                    // length of the whole file.
                    string ds=0.ToString()+" "+lenPic.ToString();
                    fwrite(fout, oneFile, ds);
                }
            }
            if (recordType == "media") {
                string mediaFile = st;
                if (encryptString)
                    st = md.Encrypt(st);
                fwrite(fout, 0x31, md.FormatString2Bytes(st));
                using (FileStream oneFile = new FileStream(mediaFile, FileMode.Open, FileAccess.Read)) {
                    UInt32 lenPic = (UInt32)oneFile.Length;
                    byte[] b5 = new byte[5];
                    byte[] lenb4 = uintTobyte4(lenPic);
                    b5[0] = 0x30;//audio label
                    b5[1] = lenb4[0];
                    b5[2] = lenb4[1];
                    b5[3] = lenb4[2];
                    b5[4] = lenb4[3];
                    fout.Write(b5, 0, b5.Length);
                    string ds = 0.ToString() + " " + lenPic.ToString();
                    fwrite(fout, oneFile, ds);
                }
            }
        }

        /// <summary>
        /// Decodes the picture whose stored file name matches searchFile, ignoring case, by reading
        /// its whole data record into memory. It returns null if the catalog is empty, no name
        /// matches or no bytes could be read.
        /// </summary>
        public Bitmap findPic(string searchFile) {
            if (catalogPosLen.Count <= 0) return null;
            int index = catalogString.FindIndex((a) =>
                Path.GetFileName(a).ToUpper() == searchFile.ToUpper());
            if (index < 0) return null;

            using (FileStream fr = new FileStream(dbPath, FileMode.Open, FileAccess.Read)) {
                string posLen = catalogPosLen[index + 1];
                Int64 si = md.atol(ss.gwe(posLen,1));
                int len = md.atoi(ss.gwe(posLen, 2));
                byte[] wb2 = new byte[len];
                fr.Position = si;
                int sum_read_bytes = fr.Read(wb2, 0, wb2.Length);
                if (sum_read_bytes > 0) {
                    MemoryStream m = new MemoryStream();
                    m.Write(wb2, 0, wb2.Length);
                    m.Position = 0;
                    Bitmap img;
                    // The decoded image is copied into a new Bitmap so that it no longer depends
                    // on the MemoryStream, which is disposed before returning.
                    using (Image src = Bitmap.FromStream(m))
                        img = new Bitmap(src);
                    m.Dispose();
                    return img;
                }
            }
            return null;
        }

        /// <summary>
        /// Walks the file one record header at a time and adds one entry per record to each of the
        /// four parallel lists, so position k always refers to the same record in all of them.
        /// Named records get increasing indices from 1; any other type, including the 0x20 and 0x30
        /// data records, gets type 0x99, index -1 and the text "data".
        /// </summary>
        private void buildCatalog(string path) 
        {
            catalogType.Clear();
            catalogPosLen.Clear();
            catalogString.Clear();
            catalogIndex.Clear();
            // Any picture or media record found below turns this off.
            isTextDb = true;

            Int64 sp = 0;
            int idx = 1;
            using (FileStream fr = new FileStream(path, FileMode.Open, FileAccess.Read)) {
                // A file of five bytes or fewer cannot hold a header plus a payload and gives an
                // empty catalog.
                if (fr.Length <= 5) return;
                byte[] b1 = new byte[1];
                byte[] b4 = new byte[4];
                while (true) {                    
                    int rd = fr.Read(b1, 0, 1);
                    if (rd == 0) break;//File end
                    fr.Read(b4, 0, 4);
                    UInt32 sl = bytes4ToUInt(b4,0);
                    bool namedRecord = b1[0] == 0x10 || b1[0] == 0x21 || b1[0] == 0x31;
                    // Reading stops at the first named record whose stated length runs past the
                    // end of the file; the records before it stay in the catalog.
                    if (namedRecord && sl > fr.Length - fr.Position) break;//Record exceeds file end
                    // Stores "payload offset, payload length"; the other methods read these back
                    // as fields 1 and 2 with ss.gwe. A record starting at 0 with length 12 gives
                    // offset 5 and length 12.
                    catalogPosLen.Add(ss.newWE((sp + 5).ToString(), sl.ToString(),"","","","","","","",""));
                    string s = "";
                    switch (b1[0]) {
                        case 0x10:
                            catalogType.Add(b1[0]);//string type
                            byte[] wb1 = new byte[(int)sl];
                            fr.Read(wb1, 0, (int)sl);
                            s = md.FormatBytes2String(wb1);
                            catalogIndex.Add(idx); idx++;
                            if (encryptString)
                                s = md.Decrypt(s);
                            break;
                        //picture db
                        case 0x21:
                            isTextDb = false;
                            catalogType.Add(b1[0]);//pic type
                            byte[] wb2 = new byte[(int)sl];
                            fr.Read(wb2, 0, (int)sl);
                            s = md.FormatBytes2String(wb2);
                            catalogIndex.Add(idx); idx++;
                            if (encryptString)
                                s = md.Decrypt(s);
                            break;
                        //media db
                        case 0x31:
                            isTextDb = false;
                            catalogType.Add(b1[0]);//media type
                            byte[] wb3 = new byte[(int)sl];
                            fr.Read(wb3, 0, (int)sl);
                            s = md.FormatBytes2String(wb3);
                            catalogIndex.Add(idx); idx++;
                            if (encryptString)
                                s = md.Decrypt(s);
                            break;

                        default:
                            catalogType.Add(0x99);
                            catalogIndex.Add(-1);
                            s = "data";
                            break;

                    }
                    catalogString.Add(s);
                    // Jumps to the next header by offset arithmetic, which also skips the payloads
                    // of data records that were never read: 0 + 5 + 12 = 17.
                    sp = sp + 5 + sl;
                    fr.Position = sp;
                }

            }

        }

        /// <summary>
        /// Writes a whole file on disk as one record of the given type, taking its length from the
        /// file size. A path that does not exist writes nothing at all, not even a header.
        /// </summary>
        private void fwrite(FileStream fw, byte type, string filePath) {
            if (!md.FileExisted(filePath)) return;
            using (FileStream fr = new FileStream(filePath, FileMode.Open, FileAccess.Read)) {
                UInt32 lenPic = (UInt32)fr.Length;
                byte[] b5 = new byte[5];
                byte[] lenb4 = uintTobyte4(lenPic);
                b5[0] = type;
                b5[1] = lenb4[0];
                b5[2] = lenb4[1];
                b5[3] = lenb4[2];
                b5[4] = lenb4[3];
                fw.Write(b5, 0, b5.Length);
                byte[] wb2 = new byte[0x00a00000];
                while (true) {
                    int wl = fr.Read(wb2, 0, wb2.Length);
                    if (wl == 0) break;
                    fw.Write(wb2, 0, wl);
                }
            }

        }

        

        /// <summary>
        /// Releases the add buffer only; the catalog lists and the delete queue keep their
        /// contents.
        /// </summary>
        public void Dispose() {
            db.Clear();
            System.GC.Collect();
        }


        /// <summary>
        /// Little-endian split, least significant byte first: 0x01020304 becomes {0x04, 0x03, 0x02,
        /// 0x01}. Record headers use this order.
        /// </summary>
        public static byte[] uintTobyte4(UInt32 value) {
            byte[] tb4 = new byte[4];
            tb4[3] = (byte)((value >> 24) & 0xFF);
            tb4[2] = (byte)((value >> 16) & 0xFF);
            tb4[1] = (byte)((value >> 8) & 0xFF);
            tb4[0] = (byte)(value & 0xFF);

            return tb4;
        }

        /// <summary>
        /// Copies the list into a new array; an empty list gives a zero-length array.
        /// </summary>
        public static byte[] listToBytes(List<byte> lb) {
            if (lb.Count > 0) {
                byte[] progs = new byte[lb.Count];
                for (int i = 0; i < lb.Count; i++) {
                    progs[i] = lb[i];
                }
                return progs;
            }
            else return new byte[0];
        }

        /// <summary>
        /// Reverses uintTobyte4 for the four bytes starting at offset; an array shorter than four
        /// bytes gives 0.
        /// </summary>
        public static uint bytes4ToUInt(byte[] src, int offset) {
            if (src.Length < 4) return 0;
            uint value;
            value = (uint)(((src[offset] & 0xFF))
                    | ((src[offset + 1] & 0xFF) << 8)
                    | ((src[offset + 2] & 0xFF) << 16)
                    | ((src[offset + 3] & 0xFF) << 24));
            return value;
        }

        /// <summary>
        /// The add buffer: alternating type word and value, written by writeWdb2Disk.
        /// </summary>
        List<string> db = new List<string>();
        bool encryptString = false;
        /// <summary>
        /// Parallel to catalogType, catalogString and catalogIndex, one entry per record in file
        /// order.
        /// </summary>
        List<string> catalogPosLen = new List<string>();
        /// <summary>
        /// Raw type byte per record, or 0x99 for any record that is not a string or file name.
        /// </summary>
        public List<byte> catalogType = new List<byte>();
        public List<string> catalogString = new List<string>();
        /// <summary>
        /// 1-based number per named record, -1 for every other record; del and the save methods
        /// select records by these numbers.
        /// </summary>
        List<int> catalogIndex = new List<int>();
        
        /// <summary>
        /// Space-separated record numbers waiting to be removed by the next saveToDiskAs or
        /// saveNewFile.
        /// </summary>
        string delQueue = "";
        string dbPath = "";
        /// <summary>
        /// True after buildCatalog finds no picture or media name; only then does save() rewrite
        /// the file.
        /// </summary>
        public bool isTextDb = false;
    }
}
