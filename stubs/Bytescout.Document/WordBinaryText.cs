// Part of the Bytescout.Document stand-in: the text of a Word 97-2003 .doc file (MS-DOC), read from the
// piece table of its WordDocument stream; the compound file itself is opened with OpenMcdf.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using OpenMcdf;

namespace Bytescout.Document
{
    static class WordBinaryText
    {
        internal static List<string> Read(string fileName)
        {
            byte[] word, table;
            using (var root = RootStorage.OpenRead(fileName))
            {
                word = ReadAll(root.OpenStream("WordDocument"));
                if (BitConverter.ToUInt16(word, 0) != 0xA5EC || BitConverter.ToUInt16(word, 2) < 0xC1)
                    throw new NotSupportedException("Only Word 97-2003 documents are read: " + fileName);
                ushort flags = BitConverter.ToUInt16(word, 0x0A);
                if ((flags & 0x0100) != 0)
                    throw new NotSupportedException("The document is encrypted: " + fileName);
                table = ReadAll(root.OpenStream((flags & 0x0200) != 0 ? "1Table" : "0Table"));
            }
            int ccpText = BitConverter.ToInt32(word, 0x4C);
            int pos = BitConverter.ToInt32(word, 0x1A2);       // fcClx
            while (table[pos] == 0x01)                          // Prc entries come before the piece table
                pos += 3 + BitConverter.ToInt16(table, pos + 1);
            if (table[pos] != 0x02)
                throw new FormatException("No piece table in " + fileName);
            int n = (BitConverter.ToInt32(table, pos + 1) - 4) / 12;
            pos += 5;
            var ansi = Encoding.GetEncoding(1252);
            var text = new StringBuilder();
            for (int i = 0; i < n && text.Length < ccpText; i++)
            {
                int count = BitConverter.ToInt32(table, pos + 4 * (i + 1)) - BitConverter.ToInt32(table, pos + 4 * i);
                uint fc = BitConverter.ToUInt32(table, pos + 4 * (n + 1) + 8 * i + 2);
                if ((fc & 0x40000000) != 0)
                    text.Append(ansi.GetString(word, (int)(fc & 0x3FFFFFFF) / 2, count));
                else
                    text.Append(Encoding.Unicode.GetString(word, (int)fc, 2 * count));
            }
            if (text.Length > ccpText) text.Length = ccpText;
            return Paragraphs(text.ToString());
        }

        static byte[] ReadAll(Stream stream)
        {
            using (stream)
            using (var ms = new MemoryStream())
            {
                stream.CopyTo(ms);
                return ms.ToArray();
            }
        }

        /// <summary>Splits at paragraph, cell and page marks; drops field codes (kept: field results) and other marks.</summary>
        static List<string> Paragraphs(string text)
        {
            var list = new List<string>();
            var p = new StringBuilder();
            var inCode = new Stack<bool>();
            foreach (char c in text)
            {
                switch (c)
                {
                    case '\r': case '\x07': case '\x0C': list.Add(p.ToString()); p.Clear(); break;
                    case '\x13': inCode.Push(true); break;
                    case '\x14': if (inCode.Count > 0) { inCode.Pop(); inCode.Push(false); } break;
                    case '\x15': if (inCode.Count > 0) inCode.Pop(); break;
                    default:
                        if (inCode.Count > 0 && inCode.Peek()) break;
                        if (c == '\x0B') p.Append('\n');
                        else if (c == '\x1E') p.Append('-');
                        else if (c >= ' ' || c == '\t') p.Append(c);
                        break;
                }
            }
            if (p.Length > 0) list.Add(p.ToString());
            return list;
        }
    }
}
