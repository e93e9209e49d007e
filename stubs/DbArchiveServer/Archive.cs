// Stands in for the DbArchive server's store: tables, columns, rows, access levels and links, kept as XML.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Serialization;

namespace DbArchiveServer
{
    [XmlRoot("ARCHIVE")]
    public class Archive
    {
        [XmlAttribute] public string Env = "Live";
        [XmlAttribute] public int Slots = 32;
        [XmlElement("LEVEL")] public List<Level> Levels = new List<Level>();
        [XmlElement("TABLE")] public List<Table> Tables = new List<Table>();
        [XmlElement("LINK")] public List<Link> Links = new List<Link>();
        // Seed only: files put into the import/export area when the data folder is made.
        [XmlElement("IEFILE")] public List<IeFile> Files = new List<IeFile>();
        [XmlIgnore] public bool Initialised = true;

        static readonly XmlSerializer Xs = new XmlSerializer(typeof(Archive));

        public static Archive Load(string path)
        {
            using (var f = File.OpenRead(path)) return (Archive)Xs.Deserialize(f);
        }

        public void Save(string path)
        {
            using (var f = File.Create(path)) Xs.Serialize(f, this);
        }

        public Table Find(string name)
        {
            return Tables.Find(t => t.Name.Equals(name, StringComparison.OrdinalIgnoreCase));
        }
    }

    public class Level
    {
        [XmlAttribute] public int Slot;
        [XmlAttribute] public bool Admin;
        [XmlAttribute] public string Description = "";
        [XmlIgnore] public int[] Docs = new int[200];

        // "alDocNo:permissions" pairs for the tables the level has any right on.
        [XmlAttribute]
        public string Perms
        {
            get { return string.Join(" ", Docs.Select((v, i) => v == 0 ? null : i + ":" + v).Where(p => p != null)); }
            set
            {
                foreach (var p in (value ?? "").Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries))
                    Docs[int.Parse(p.Split(':')[0])] = int.Parse(p.Split(':')[1]);
            }
        }
    }

    public class Table
    {
        [XmlAttribute] public string Name;
        [XmlAttribute] public string DisplayName = "";
        [XmlAttribute] public string FileName = "";
        [XmlAttribute] public uint Flags;
        [XmlAttribute] public int AlDocNo;
        [XmlElement("COLUMN")] public List<Column> Columns = new List<Column>();
        // One CSV line per row, values in column order.
        [XmlElement("ROW")] public List<string> Rows = new List<string>();
        [XmlIgnore] public int RowSize;

        // Column sizes and offsets in the row buffer, by the rule the client uses before an update.
        public void Layout()
        {
            RowSize = 0;
            foreach (var c in Columns)
            {
                if (c.Type == 9 || c.Type == 14) c.Size = (c.MaxLen + 4) & ~3;
                else if (c.Type == 15) c.Size = (c.MaxLen + 1) * 4;
                else c.Size = c.MaxLen = c.Type == 8 ? 8 : 4;
                c.IndexLen = c.Size;
                c.Offset = RowSize;
                RowSize += c.Size;
            }
        }
    }

    public class Column
    {
        [XmlAttribute] public string Name;
        [XmlAttribute] public string DisplayName = "";
        [XmlAttribute] public string Comment = "";
        [XmlAttribute] public int Type;
        [XmlAttribute] public int MaxLen;
        [XmlAttribute] public int Indexed;
        [XmlAttribute] public uint Flags;
        [XmlAttribute] public int Min;
        [XmlAttribute] public int Max;
        [XmlAttribute] public double DMin;
        [XmlAttribute] public double DMax;
        [XmlAttribute] public string Prefix = "";
        [XmlIgnore] public int Size, Offset, IndexLen;
    }

    public class Link
    {
        [XmlAttribute] public string Src;
        [XmlAttribute] public int SrcField;
        [XmlAttribute] public string Dest;
        [XmlAttribute] public int DestField;
        [XmlAttribute] public string Desc;
    }

    public class IeFile
    {
        [XmlAttribute] public string Name;
        [XmlText] public string Text;
    }

    static class Csv
    {
        public static string Join(IEnumerable<string> values)
        {
            return string.Join(",", values.Select(v => v.IndexOfAny(new[] { ',', '"' }) < 0 ? v : "\"" + v.Replace("\"", "\"\"") + "\""));
        }

        public static List<string> Split(string line)
        {
            var res = new List<string>();
            var sb = new StringBuilder();
            bool quoted = false;
            for (int i = 0; i < line.Length; i++)
            {
                char ch = line[i];
                if (quoted && ch == '"' && i + 1 < line.Length && line[i + 1] == '"') { sb.Append(ch); i++; }
                else if (ch == '"') quoted = !quoted;
                else if (ch == ',' && !quoted) { res.Add(sb.ToString()); sb.Clear(); }
                else sb.Append(ch);
            }
            res.Add(sb.ToString());
            return res;
        }
    }
}
