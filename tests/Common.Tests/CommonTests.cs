using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.EntryLib;
using Microsoft.Win32;
using Xunit;

namespace Common.Tests
{
    public class CommonTests
    {
        const string Ns = "Draterio.Windows.Forms.v1.Common.";

        [Fact]
        public void StyleManagerAppliesStyleXmlAndSaveStyleWritesItBack()
        {
            KStyleManager manager = new KStyleManager();
            KFormManager formManager = new KFormManager();
            formManager.StyleManager = manager;
            manager.StyleXml = "<Style><Class Type='" + Ns + "KFormManager'>" +
                "<Property Name='VisualStyle' Value='Office2003'/>" +
                "<Property Name='BackgroundStyle'><Class Type='" + Ns + "PaintStyle'>" +
                "<Property Name='PaintType' Value='Solid'/><Property Name='SolidColor' Value='Red'/></Class></Property>" +
                "</Class></Style>";

            manager.ApplyStyle();

            Assert.Equal(ControlVisualStyles.Office2003, formManager.VisualStyle);
            Assert.Equal(Color.Red.ToArgb(), formManager.BackgroundStyle.SolidColor.ToArgb());

            StringWriter saved = new StringWriter();
            formManager.SaveStyle(saved);
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(saved.ToString());
            XmlNode formClass = doc.SelectSingleNode("/KWFControlStyle/Class[@Type='" + Ns + "KFormManager']");
            Assert.Equal("Office2003", formClass.SelectSingleNode("Property[@Name='VisualStyle']/@Value").Value);
            Assert.Equal("Solid", formClass.SelectSingleNode("Property[@Name='BackgroundStyle']/Class/Property[@Name='PaintType']/@Value").Value);

            KFormManager other = new KFormManager();
            other.LoadStyle(new StringReader(saved.ToString()));
            Assert.Equal(ControlVisualStyles.Office2003, other.VisualStyle);
            Assert.Equal(Color.Red.ToArgb(), other.BackgroundStyle.SolidColor.ToArgb());
        }

        [Fact]
        public void FormManagerAttachesToFormAndRendersItsToolStrips()
        {
            using (Form form = new Form())
            {
                Container components = new Container();
                MenuStrip menu = new MenuStrip();
                menu.Items.Add("File");
                form.Controls.Add(menu);
                KFormManager formManager = new KFormManager(components);
                formManager.BeginInit();
                formManager.MainContainer = form;
                formManager.ToolStripOffice2007Scheme = Office2007Schemes.Black;
                formManager.EndInit();
                form.Show();
                Application.DoEvents();

                ToolStripOffice2007Renderer renderer = Assert.IsType<ToolStripOffice2007Renderer>(menu.Renderer);
                Assert.IsType<Office2007BlackColors>(renderer.CurrentColorTheme);
                form.Close();
            }
        }

        [Fact]
        public void RichToolTipAttachesToControlAndShowsItsItem()
        {
            KRichToolTip toolTip = new KRichToolTip();
            using (Form form = new Form())
            {
                Button button = new Button();
                form.Controls.Add(button);
                form.Show();
                KRichToolTipItem item = new KRichToolTipItem();
                item.HeaderText = "Header";
                item.MiddleText = "Middle text";

                toolTip.SetRichToolTip(button, item);

                Assert.Same(item, toolTip.GetRichToolTip(button));
                toolTip.Show(item, new Point(10, 10));
                Application.DoEvents();
                Assert.True(item.IsToolTipShowing);
                toolTip.Hide(item);
                for (int i = 0; i < 150 && item.IsToolTipShowing; i++)
                {
                    Application.DoEvents();
                    System.Threading.Thread.Sleep(20);
                }
                Assert.False(item.IsToolTipShowing);
                form.Close();
            }
        }

        // The evaluation's first day, as the licence provider's RegistryEvaluationMonitor keeps it
        // (a key is opened per access: under Mono, closing one handle of a key closes them all).
        static object FirstUse(object value)
        {
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(@"Software\EvaluationMonitor\" + KWF1LicenseProvider.EvaluationName))
            {
                object old = key.GetValue("FirstUseDate");
                if (value == null) key.DeleteValue("FirstUseDate", false);
                else key.SetValue("FirstUseDate", value);
                return old;
            }
        }

        [Fact]
        public void LicenseProviderRefusesOnceTheEvaluationIsOver()
        {
            object saved = FirstUse(DateTime.Today.AddDays(-29).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture));
            try
            {
                new ELDivider().Dispose();

                FirstUse(DateTime.Today.AddDays(-30).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture));
                using (Timer closer = new Timer())
                {
                    closer.Interval = 200;
                    closer.Tick += delegate { foreach (Form f in Application.OpenForms) { f.Close(); break; } };
                    closer.Start();
                    LicenseException refused = Assert.Throws<LicenseException>(() => new ELDivider());
                    Assert.Contains("evaluation", refused.Message);
                }
            }
            finally
            {
                FirstUse(saved);
            }
        }
    }
}
