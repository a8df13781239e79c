// Stands in for Bytescout.Document (a commercial Word document reader that no registry serves): Document.Open
// reads the paragraphs of a .docx through DocumentFormat.OpenXml and of a Word 97-2003 .doc through WordBinaryText.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using DocumentFormat.OpenXml.Packaging;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace Bytescout.Document
{
    public class Document : IDisposable
    {
        readonly List<Paragraph> _paragraphs = new List<Paragraph>();

        public int ParagraphCount => _paragraphs.Count;

        public Paragraph GetParagraph(int index) => _paragraphs[index];

        /// <summary>Reads the file by its content: a zip package is .docx, a compound file is .doc.</summary>
        public void Open(string fileName)
        {
            var head = new byte[4];
            using (var fs = File.OpenRead(fileName))
                fs.Read(head, 0, 4);
            IEnumerable<string> texts;
            if (head[0] == (byte)'P' && head[1] == (byte)'K')
                texts = ReadDocx(fileName);
            else if (head[0] == 0xD0 && head[1] == 0xCF && head[2] == 0x11 && head[3] == 0xE0)
                texts = WordBinaryText.Read(fileName);
            else
                throw new NotSupportedException("Not a Word document: " + fileName);
            _paragraphs.Clear();
            _paragraphs.AddRange(texts.Select(t => new Paragraph(t)));
        }

        static List<string> ReadDocx(string fileName)
        {
            using (var doc = WordprocessingDocument.Open(fileName, false))
                return doc.MainDocumentPart.Document.Body.Descendants<W.Paragraph>()
                    .Select(p => string.Concat(p.Descendants().Select(e => e is W.Text t ? t.Text : e is W.Break ? "\n" : e is W.TabChar ? "\t" : "")))
                    .ToList();
        }

        public void Dispose() => _paragraphs.Clear();
    }

    public class Paragraph
    {
        readonly string _text;

        internal Paragraph(string text) { _text = text; }

        public override string ToString() => _text;
    }
}
