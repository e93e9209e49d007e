// Stands in for the DbArchive server's request handling: one request after another per connection, as DbArchive.vb sends them.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Xml.Linq;

namespace DbArchiveServer
{
    class Session
    {
        public string User;
        public int Level;
    }

    class Server
    {
        const int Ack = 2, Denied = 6000, Refused = 5;
        const int Logon = 1001, Logoff = 1002, SidLogon = 1003;
        // Rights in an access level's documents() value, as 005's PermissionDialog sets them.
        const int RightAdd = 0x2, RightDelete = 0x10, RightExportTags = 0x2000;

        readonly string dataPath, iePath, logPath, settings;
        readonly Dictionary<int, Session> sessions = new Dictionary<int, Session>();
        readonly int key = new Random().Next(1, int.MaxValue);
        int nextUid = new Random().Next(1, 1 << 30), lockedBy, logCount;
        Archive A;
        Stream s;

        public Server(string data, string seed, string settingsFile)
        {
            settings = settingsFile;
            dataPath = Path.Combine(data, "archive.xml");
            iePath = Path.Combine(data, "ie");
            logPath = Path.Combine(data, "server.lg");
            Directory.CreateDirectory(iePath);
            if (File.Exists(dataPath)) A = Archive.Load(dataPath);
            else if (File.Exists(seed))
            {
                A = Archive.Load(seed);
                foreach (var f in A.Files) File.WriteAllText(Path.Combine(iePath, f.Name), f.Text.Trim().Replace("\n", "\r\n") + "\r\n");
                A.Files.Clear();
                A.Save(dataPath);
            }
            else A = new Archive { Initialised = false };
            A.Tables.ForEach(t => t.Layout());
            logCount = File.Exists(logPath) ? (int)(new FileInfo(logPath).Length / 1024) : 0;
        }

        public void Serve(TcpClient c)
        {
            var ep = (IPEndPoint)c.Client.RemoteEndPoint;
            try
            {
                using (c)
                using (var stream = c.GetStream())
                    while (true)
                    {
                        stream.ReadTimeout = Timeout.Infinite;
                        byte[] h = Read(stream, 12);
                        lock (this)
                        {
                            // A client that stops in the middle of a request gives up the server after a while.
                            stream.ReadTimeout = 20000;
                            s = stream;
                            Handle(BitConverter.ToInt32(h, 0), BitConverter.ToInt32(h, 4), BitConverter.ToInt32(h, 8), ep);
                        }
                    }
            }
            catch (IOException) { }
            catch (Exception e) { Console.Error.WriteLine(e); }
        }

        void Handle(int uid, int id, int len, IPEndPoint ep)
        {
            Session ses;
            sessions.TryGetValue(uid, out ses);
            string user = ses == null ? "" : ses.User;
            DateTime start = DateTime.UtcNow;
            Log(user, ep, string.Format("Got message ID:{0} (0x{0:X4}) from {1}", id, ep));
            int r = 0;
            switch (id)
            {
                case 1: Send(300, key); break;
                case Logon:
                case SidLogon:
                    {
                        string name = Str(len);
                        XElement u = Users().FirstOrDefault(e => id == SidLogon ? (string)e.Attribute("SID") == name
                            : ((string)e.Attribute("NAME") ?? "").Equals(name, StringComparison.OrdinalIgnoreCase));
                        if (id == Logon)
                        {
                            byte[] pw = Read(s, 20);
                            Crypt(pw, 0, 20, 40007);
                            if (u != null && Cut(pw, 0, 20) != ((string)u.Attribute("PASSWORD") ?? "")) u = null;
                        }
                        r = 0;
                        if (u != null)
                        {
                            r = nextUid++;
                            sessions[r] = new Session { User = (string)u.Attribute("NAME"), Level = (int?)u.Attribute("ACCESSLEVEL") ?? -1 };
                        }
                        Send(r == 0 ? 1 : A.Initialised ? 0 : 4, id, r);
                        break;
                    }
                case Logoff:
                    r = sessions.Remove(len) ? 0 : -1;
                    if (lockedBy == len) lockedBy = 0;
                    Send(Ack, r);
                    break;
                case 6007:
                    byte[] env = Encoding.UTF8.GetBytes(A.Env);
                    Send(env.Length, env);
                    break;
                default:
                    if (id < 3000 || id > 3092) { Send(Refused, r = -1); break; }
                    r = Request(ses, uid, id, len);
                    break;
            }
            Log(id == Logon || id == SidLogon ? "" : user, ep, string.Format("Finished processing message {0} with result {1} took approx {2} seconds",
                id, r, (int)(DateTime.UtcNow - start).TotalSeconds));
        }

        // The "L" requests (3xxx): ACK first, then the payload, then the reply whose msgLen is the result.
        int Request(Session ses, int uid, int id, int len)
        {
            Table t;
            string name, csv;
            int r;
            switch (id)
            {
                case 3001: // GET_DOCUMENT_N
                    Send(Ack, 0);
                    if (ses == null) return Deny();
                    var tb = new byte[A.Tables.Count * 2208];
                    var cb = new MemoryStream();
                    for (int i = 0; i < A.Tables.Count; i++)
                    {
                        t = A.Tables[i];
                        int o = i * 2208;
                        Put(tb, o, 128, t.Name);
                        Put(tb, o + 128, t.Columns.Count, t.RowSize, (int)cb.Length);
                        Put(tb, o + 140, 1024, t.FileName);
                        Put(tb, o + 1168, t.AlDocNo);
                        Put(tb, o + 1180, (int)t.Flags);
                        Put(tb, o + 1184, 1024, t.DisplayName);
                        foreach (var c in t.Columns)
                        {
                            var cr = new byte[540];
                            Put(cr, 0, 128, c.Name);
                            Put(cr, 128, 128, c.DisplayName);
                            Put(cr, 256, 256, c.Comment);
                            Put(cr, 512, c.MaxLen, c.Size, c.Type, c.Offset, c.Indexed, c.IndexLen, (int)c.Flags);
                            cb.Write(cr, 0, 540);
                        }
                    }
                    Send(Ack, tb.Length, tb, (int)cb.Length, cb.ToArray());
                    return A.Tables.Count;
                case 3050: // GET_DOC_EXTENSIONS
                    Send(Ack, 0);
                    if (ses == null) return Deny();
                    var eb = new MemoryStream();
                    foreach (var c in A.Tables.SelectMany(x => x.Columns))
                    {
                        var er = new byte[88];
                        Put(er, 0, c.Min, c.Max);
                        BitConverter.GetBytes(c.DMin).CopyTo(er, 8);
                        BitConverter.GetBytes(c.DMax).CopyTo(er, 16);
                        Put(er, 24, 64, c.Prefix);
                        eb.Write(er, 0, 88);
                    }
                    Send(Ack, 0, (int)eb.Length, eb.ToArray());
                    return 0;
                case 3020: // CREATE_DOCUMENT
                    Send(Ack, 0);
                    name = Str(len);
                    if (!Admin(ses)) return Deny();
                    int no = 0;
                    while (no < 200 && A.Tables.Any(x => x.AlDocNo == no)) no++;
                    if (!ValidId(name) || A.Find(name) != null || no == 200) return Reply(-1);
                    A.Tables.Add(new Table { Name = name, DisplayName = name, AlDocNo = no });
                    foreach (var l in A.Levels) l.Docs[no] = l.Admin ? 65535 : 0;
                    return Reply(0, true);
                case 3026: // UPDATE_DOCUMENT
                case 3051: // UPDATE_DOCUMENT_EX: a second header says go ahead before the client sends the records.
                    Send(Ack, 0);
                    if (!Admin(ses)) return Deny();
                    Send(Ack, 0);
                    byte[] rec = Read(s, 2208), cols = Read(s, len * 540);
                    byte[] ext = id == 3051 && ReadInt() == 1 ? Read(s, len * 88) : new byte[len * 88];
                    t = A.Find(Cut(rec, 0, 128));
                    if (t == null) return Reply(-1);
                    var old = t.Columns.Select(c => c.Name).ToList();
                    t.Columns = Enumerable.Range(0, len).Select(i => new Column
                    {
                        Name = Cut(cols, i * 540, 128), DisplayName = Cut(cols, i * 540 + 128, 128), Comment = Cut(cols, i * 540 + 256, 256),
                        MaxLen = Int(cols, i * 540 + 512), Type = Int(cols, i * 540 + 520), Indexed = Int(cols, i * 540 + 528),
                        Flags = (uint)Int(cols, i * 540 + 536), Min = Int(ext, i * 88), Max = Int(ext, i * 88 + 4),
                        DMin = BitConverter.ToDouble(ext, i * 88 + 8), DMax = BitConverter.ToDouble(ext, i * 88 + 16), Prefix = Cut(ext, i * 88 + 24, 64)
                    }).ToList();
                    t.FileName = Cut(rec, 140, 1024);
                    t.Flags = (uint)Int(rec, 1180);
                    t.DisplayName = Cut(rec, 1184, 1024);
                    t.Layout();
                    // Rows keep their values under the same column names.
                    t.Rows = t.Rows.Select(Csv.Split).Select(v => Csv.Join(t.Columns.Select(c => old.IndexOf(c.Name)).Select(k => k >= 0 && k < v.Count ? v[k] : ""))).ToList();
                    return Reply(0, true);
                case 3021: // EMPTY_DOCUMENT
                    Send(Ack, 0);
                    t = A.Find(Str(len));
                    if (!Right(ses, t, RightDelete)) return Deny();
                    if (t == null) return Reply(-1);
                    t.Rows.Clear();
                    return Reply(0, true);
                case 3022: // IS_DOCUMENT_EMPTY
                    Send(Ack, 0);
                    t = A.Find(Str(len));
                    if (ses == null) return Deny();
                    return Reply(t == null ? -1 : t.Rows.Count == 0 ? 1 : 0);
                case 3023: // DELETE_DOCUMENT
                    Send(Ack, 0);
                    t = A.Find(Str(len));
                    if (!Admin(ses)) return Deny();
                    if (t == null) return Reply(-1);
                    Reorder(A.Tables.Where(x => x != t).ToList());
                    return Reply(0, true);
                case 3027: // LOCK_ARCHIVE: one session at a time
                    Send(Ack, 0);
                    if (ses == null) return Deny();
                    if (lockedBy != 0 && lockedBy != uid && sessions.ContainsKey(lockedBy)) return Reply(-1);
                    lockedBy = uid;
                    return Reply(0);
                case 3028: // UNLOCK_ARCHIVE
                    Send(Ack, 0);
                    if (ses == null) return Deny();
                    if (lockedBy != 0 && lockedBy != uid && sessions.ContainsKey(lockedBy)) return Reply(-1);
                    lockedBy = 0;
                    return Reply(0);
                case 3029: // INITIALISE_ARCHIVE: a new archive gets the two default access levels
                    Send(Ack, 0);
                    if (!Admin(ses)) return Deny();
                    if (A.Initialised) return Reply(-1);
                    A.Levels.Add(new Level { Slot = 0, Admin = true, Description = "Administrator - full access to everything" });
                    A.Levels.Add(new Level { Slot = 1, Description = "Guest - cannot do anything by default" });
                    A.Initialised = true;
                    return Reply(0, true);
                case 3092: // REORDER_DOCUMENTS: user tables in the new order; "_" tables keep their places
                    Send(Ack, 0);
                    var order = Str(len).Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries).Select(A.Find).ToList();
                    if (!Admin(ses)) return Deny();
                    if (order.Any(x => x == null || x.Name.StartsWith("_")) || order.Distinct().Count() != order.Count) return Reply(-1);
                    var users = new Queue<Table>(order.Concat(A.Tables.Where(x => !x.Name.StartsWith("_") && !order.Contains(x))));
                    Reorder(A.Tables.Select(x => x.Name.StartsWith("_") ? x : users.Dequeue()).ToList());
                    return Reply(0, true);
                case 3008: // UPDATE_ACCESS_LEVELS: every slot, seed 13
                    Send(Ack, 0);
                    byte[] al = Read(s, A.Slots * 2644);
                    if (!Admin(ses)) return Deny();
                    Crypt(al, 0, al.Length, 13);
                    A.Levels = Enumerable.Range(0, A.Slots).Where(i => Int(al, i * 2644) != 0).Select(i => new Level
                    {
                        Slot = i, Admin = Int(al, i * 2644 + 4) != 0, Description = Cut(al, i * 2644 + 1620, 1024),
                        Docs = Enumerable.Range(0, 200).Select(d => Int(al, i * 2644 + 20 + d * 8)).ToArray()
                    }).ToList();
                    return Reply(0, true);
                case 3009: // UNLOCK_ACCESS_LEVELS: the administrator test
                    Send(Ack, 0);
                    return Admin(ses) ? Reply(0) : Deny();
                case 3010: // OPEN_ACCESS_LEVELS
                    Send(Ack, 0);
                    if (!Admin(ses)) return Deny();
                    al = new byte[A.Slots * 2644];
                    foreach (var l in A.Levels)
                    {
                        int o = l.Slot * 2644;
                        Put(al, o, 1, l.Admin ? 1 : 0);
                        for (int d = 0; d < 200; d++) Put(al, o + 20 + d * 8, l.Docs[d]);
                        Put(al, o + 1620, 1024, l.Description);
                    }
                    Crypt(al, 0, al.Length, 13);
                    Send(Ack, al.Length, al);
                    return 0;
                case 3032: // CREATE_LINK
                    Send(Ack, 0);
                    var link = new Link { Src = Str(len), SrcField = ReadInt(), Dest = Str(ReadInt()), DestField = ReadInt() };
                    link.Desc = Str(ReadInt());
                    if (!Admin(ses)) return Deny();
                    Table src = A.Find(link.Src), dest = A.Find(link.Dest);
                    if (src == null || dest == null || link.SrcField >= src.Columns.Count || link.DestField >= dest.Columns.Count) return Reply(-1);
                    A.Links.Add(link);
                    return Reply(0, true);
                case 3033: // DELETE_LINK n
                    Send(Ack, 0);
                    if (!Admin(ses)) return Deny();
                    if (len < 0 || len >= A.Links.Count) return Reply(-1);
                    A.Links.RemoveAt(len);
                    return Reply(0, true);
                case 3034: // GET_NUM_LINKS
                    Send(Ack, 0);
                    return ses == null ? Deny() : Reply(A.Links.Count);
                case 3035: // GET_LINK n
                    Send(Ack, 0);
                    if (ses == null) return Deny();
                    if (len < 0 || len >= A.Links.Count) { Send(Refused, 0); return -1; }
                    var lr = new byte[392];
                    Put(lr, 0, 128, A.Links[len].Src);
                    Put(lr, 128, A.Links[len].SrcField);
                    Put(lr, 132, 128, A.Links[len].Dest);
                    Put(lr, 260, A.Links[len].DestField);
                    Put(lr, 264, 128, A.Links[len].Desc);
                    Send(Ack, lr.Length, lr);
                    return 0;
                case 3040: // IMPORT_DOCUMENT_CSV: rows from an area file
                case 3041: // EXPORT_DOCUMENT_CSV: rows to an area file
                    Send(Ack, 0);
                    t = A.Find(Str(len));
                    csv = IeFile(Str(ReadInt()));
                    bool header = ReadInt() != 0;
                    if (!Right(ses, t, id == 3040 ? RightAdd : RightExportTags)) return DenyCsv();
                    if (t == null || csv == null) return Reply(-1);
                    if (id == 3041)
                    {
                        var lines = (header ? new[] { Csv.Join(t.Columns.Select(c => c.Name)) } : new string[0]).Concat(t.Rows);
                        File.WriteAllText(csv, string.Concat(lines.Select(l => l + "\r\n")));
                        return Reply(t.Rows.Count);
                    }
                    return Reply(Import(t, csv, header, ses), true);
                case 3044: // PUT_TO_IE: name and 1, go-ahead header, then seed, length and the bytes
                    Send(Ack, 0);
                    csv = IeFile(Str(len));
                    ReadInt();
                    if (ses == null || csv == null) { Send(Refused, 0); return -2; }
                    Send(Ack, 0);
                    int seed = ReadInt();
                    byte[] data = Read(s, ReadInt());
                    Crypt(data, 0, data.Length, (uint)seed);
                    File.WriteAllBytes(csv, data);
                    return Reply(0);
                case 3045: // GET_FROM_IE
                    Send(Ack, 0);
                    csv = IeFile(Str(len));
                    if (ses == null) return Deny();
                    if (csv == null || !File.Exists(csv)) { Send(Refused, -1); return -1; }
                    data = File.ReadAllBytes(csv);
                    Crypt(data, 0, data.Length, 0xA791);
                    Send(Ack, data.Length, data);
                    return 0;
                case 3046: // LIST_IE: "name,size,date" strings
                    Send(Ack, 0);
                    if (ses == null) return Deny();
                    var files = new DirectoryInfo(iePath).GetFiles().OrderBy(f => f.Name).ToList();
                    var ls = new MemoryStream();
                    foreach (var f in files)
                    {
                        byte[] e = Encoding.UTF8.GetBytes(f.Name + "," + f.Length + "," + f.LastWriteTime.ToString("yyyy-MM-dd HH:mm:ss"));
                        ls.Write(BitConverter.GetBytes(e.Length), 0, 4);
                        ls.Write(e, 0, e.Length);
                    }
                    Send(Ack, files.Count, ls.ToArray());
                    return files.Count;
                case 3047: // DELETE_IE
                    Send(Ack, 0);
                    csv = IeFile(Str(len));
                    if (ses == null) return Deny();
                    if (csv == null || !File.Exists(csv)) { Send(Refused, -1); return -1; }
                    File.Delete(csv);
                    return Reply(0);
                case 3048: // GET_LOG: the newest entries after a header slot, seed 0xA791
                    Send(Ack, 0);
                    if (!Admin(ses)) return Deny();
                    int n = Math.Min(logCount, 2000);
                    var log = new byte[(n + 1) * 1024];
                    using (var f = File.OpenRead(logPath))
                    {
                        f.Seek((long)(logCount - n) * 1024, SeekOrigin.Begin);
                        f.Read(log, 1024, n * 1024);
                    }
                    Put(log, 0, 1, 0, 1, n + 1, 1, logCount + 1);
                    Crypt(log, 0, log.Length, 0xA791);
                    Send(Ack, log.Length, log);
                    return 0;
                default: // sent by no plug-in (UNIVERSAL_ADD_DOCUMENT): refused before its payload
                    Send(Refused, -1);
                    return -1;
            }
        }

        int Import(Table t, string csv, bool header, Session ses)
        {
            if (!File.Exists(csv)) return -1;
            var lines = File.ReadAllLines(csv).Where(l => l.Trim() != "").Select(Csv.Split).ToList();
            var map = Enumerable.Range(0, t.Columns.Count).ToList();
            if (header)
            {
                if (lines.Count == 0) return -1;
                var names = lines[0].Select(x => x.Trim()).ToList();
                if (names.Any(x => !t.Columns.Any(c => c.Name.Equals(x, StringComparison.OrdinalIgnoreCase)))) return -1;
                map = t.Columns.Select(c => names.FindIndex(x => x.Equals(c.Name, StringComparison.OrdinalIgnoreCase))).ToList();
                lines.RemoveAt(0);
            }
            foreach (var v in lines)
                t.Rows.Add(Csv.Join(t.Columns.Select((c, i) =>
                {
                    string value = map[i] >= 0 && map[i] < v.Count ? v[map[i]] : "";
                    if (value == "" && c.Name == "ARCH_USER") value = ses.User;
                    if (value == "" && c.Name == "ARCH_DATE") value = DateTime.Now.ToString("yyyy-MM-dd");
                    return value;
                })));
            return lines.Count;
        }

        // Replaces the table list; children keep pointing at their parent's new position (flags bits 16-23).
        void Reorder(List<Table> next)
        {
            var parent = A.Tables.ToDictionary(x => x, x => (x.Flags & 0x100) != 0 ? A.Tables.ElementAtOrDefault((int)(x.Flags >> 16) & 0xFF) : null);
            A.Tables = next;
            foreach (var x in next)
                if (parent[x] != null && next.Contains(parent[x]))
                    x.Flags = (x.Flags & 0xFF00FFFF) | ((uint)next.IndexOf(parent[x]) << 16);
        }

        IEnumerable<XElement> Users()
        {
            try { return XDocument.Load(settings).Root.Elements("USER"); }
            catch (Exception) { return new XElement[0]; }
        }

        Level LevelOf(Session ses)
        {
            return ses == null ? null : A.Levels.Find(l => l.Slot == ses.Level);
        }

        // A new archive has no access levels: any session may initialise it.
        bool Admin(Session ses)
        {
            return ses != null && (!A.Initialised || (LevelOf(ses) != null && LevelOf(ses).Admin));
        }

        bool Right(Session ses, Table t, int right)
        {
            return Admin(ses) || (t != null && LevelOf(ses) != null && (LevelOf(ses).Docs[t.AlDocNo] & right) != 0);
        }

        static bool ValidId(string s)
        {
            return s != "" && char.IsLetter(s[0]) && s[0] < 128 && s.All(c => c < 128 && (char.IsLetterOrDigit(c) || c == '_'));
        }

        string IeFile(string name)
        {
            return name == "" || name != Path.GetFileName(name) || name.Trim('.') == "" || name.Contains(",") ? null : Path.Combine(iePath, name);
        }

        void Log(string user, IPEndPoint ep, string msg)
        {
            var e = new byte[1024];
            Put(e, 0, logCount + 1, 1, 0, (int)(DateTime.UtcNow - new DateTime(1970, 1, 1)).TotalSeconds);
            Put(e, 16, 32, user);
            Put(e, 48, BitConverter.ToInt32(ep.Address.MapToIPv4().GetAddressBytes(), 0), ep.Port);
            Put(e, 68, 956, msg);
            using (var f = new FileStream(logPath, FileMode.Append)) f.Write(e, 0, 1024);
            logCount++;
        }

        int Reply(int r, bool save = false)
        {
            if (save) A.Save(dataPath);
            Send(Ack, r);
            return r;
        }

        int Deny()
        {
            Send(Denied, 0);
            return -2;
        }

        int DenyCsv()
        {
            Send(Denied, 0);
            return -20;
        }

        // Writes ints and byte arrays as one piece: the client reads each header with a single Read.
        void Send(params object[] parts)
        {
            var m = new MemoryStream();
            foreach (var p in parts)
            {
                byte[] b = p as byte[] ?? BitConverter.GetBytes((int)p);
                m.Write(b, 0, b.Length);
            }
            s.Write(m.GetBuffer(), 0, (int)m.Length);
        }

        static byte[] Read(Stream st, int n)
        {
            var b = new byte[Math.Max(n, 0)];
            for (int o = 0; o < b.Length;)
            {
                int k = st.Read(b, o, b.Length - o);
                if (k <= 0) throw new EndOfStreamException();
                o += k;
            }
            return b;
        }

        int ReadInt()
        {
            return BitConverter.ToInt32(Read(s, 4), 0);
        }

        // A string sent with its length; the client may cut the UTF-8 short, so it ends at the length or the first NUL.
        string Str(int len)
        {
            return Cut(Read(s, len), 0, len);
        }

        static string Cut(byte[] b, int off, int size)
        {
            int end = off;
            while (end < off + size && end < b.Length && b[end] != 0) end++;
            return Encoding.UTF8.GetString(b, off, end - off);
        }

        static int Int(byte[] b, int off)
        {
            return BitConverter.ToInt32(b, off);
        }

        static void Put(byte[] b, int off, params int[] values)
        {
            for (int i = 0; i < values.Length; i++) BitConverter.GetBytes(values[i]).CopyTo(b, off + i * 4);
        }

        // A NUL-terminated string inside a fixed field.
        static void Put(byte[] b, int off, int size, string value)
        {
            byte[] v = Encoding.UTF8.GetBytes(value ?? "");
            Array.Copy(v, 0, b, off, Math.Min(v.Length, size - 1));
        }

        // The symmetric XOR keystream of DbArchive.vb's CommsEncryptBuffer.
        static void Crypt(byte[] b, int off, int len, uint seed)
        {
            seed &= 0x7FFFFFFF;
            if (seed == 0) return;
            for (int i = off; i < off + len; i++)
            {
                do
                {
                    uint fb = (seed ^ (seed >> 7) ^ (seed >> 11) ^ (seed >> 23)) & 1;
                    seed = (seed >> 1) ^ (fb << 30);
                } while ((seed & 0xFF) == 0);
                b[i] ^= (byte)seed;
            }
        }
    }
}
