// Stands in for AxAcroPDFLib.AxAcroPDF (the Windows forms wrapper of a PDF reader's ActiveX control; there is no
// COM under Mono): a plain control that shows the loaded file's name and its page count, read with PdfPig.
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using UglyToad.PdfPig;

namespace AxAcroPDFLib
{
    public class AxAcroPDF : Label, ISupportInitialize
    {
        public AxAcroPDF() { TextAlign = ContentAlignment.MiddleCenter; }

        /// <summary>The ActiveX control's saved state: kept, but nothing reads it.</summary>
        public AxHost.State OcxState { get; set; }

        public bool LoadFile(string fileName)
        {
            try
            {
                using (var pdf = PdfDocument.Open(File.ReadAllBytes(fileName)))
                    Text = Path.GetFileName(fileName) + Environment.NewLine + pdf.NumberOfPages + " page(s)";
                return true;
            }
            catch (Exception ex)
            {
                Text = Path.GetFileName(fileName) + Environment.NewLine + ex.Message;
                return false;
            }
        }

        /// <summary>The page-thumbnail pane is not rebuilt, so the mode changes nothing.</summary>
        public void setPageMode(string pageMode) { }

        public void BeginInit() { }

        public void EndInit() { }
    }
}
