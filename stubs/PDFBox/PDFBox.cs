// Stands in for PDFBox for .NET (org.pdfbox, a Java library compiled for .NET that no registry serves):
// PDDocument.load and PDFTextStripper.getText read a PDF's text through PdfPig.
using System;
using System.IO;
using System.Linq;
using UglyToad.PdfPig;
using UglyToad.PdfPig.DocumentLayoutAnalysis.TextExtractor;

namespace org.pdfbox.pdmodel
{
    public class PDDocument
    {
        internal PdfDocument Pdf { get; private set; }

        /// <summary>Reads the whole file, so the file is not held open.</summary>
        public static PDDocument load(string fileName) => new PDDocument { Pdf = PdfDocument.Open(File.ReadAllBytes(fileName)) };

        public void close() { Pdf.Dispose(); }
    }
}

namespace org.pdfbox.util
{
    public class PDFTextStripper
    {
        /// <summary>The text of every page in reading order, one page after another.</summary>
        public string getText(pdmodel.PDDocument doc) =>
            string.Join(Environment.NewLine, doc.Pdf.GetPages().Select(p => ContentOrderTextExtractor.GetText(p)));
    }
}
