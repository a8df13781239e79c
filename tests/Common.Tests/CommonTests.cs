/*
 * Exercises the style and control library under xUnit by building real WinForms objects, driving
 * them directly or through a shown form pumped with Application.DoEvents, and asserting on what
 * can be observed. The style tests round-trip properties through the style manager,
 * SaveStyle/LoadStyle and the XML serializer, and the rendering tests draw to bitmaps and read
 * back pixels. The tooltip and drop-down tests poll in loops of up to 150 passes of 20 ms, about
 * three seconds. The licence test rewrites the current user's FirstUseDate registry value and
 * restores it in a finally block.
 */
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
        /// <summary>
        /// Namespace prefix for the fully qualified type names that the style XML matches Class
        /// elements against; the trailing dot lets a bare class name be appended.
        /// </summary>
        const string Ns = "Draterio.Windows.Forms.v1.Common.";

        [Fact]
        public void StyleManagerAppliesStyleXmlAndSaveStyleWritesItBack()
        {
            KStyleManager manager = new KStyleManager();
            KFormManager formManager = new KFormManager();
            formManager.StyleManager = manager;
            // A property that holds an object is described by a nested Class element instead of a
            // Value attribute, so BackgroundStyle's PaintType and SolidColor are set on its
            // PaintStyle.
            manager.StyleXml = "<Style><Class Type='" + Ns + "KFormManager'>" +
                "<Property Name='VisualStyle' Value='Office2003'/>" +
                "<Property Name='BackgroundStyle'><Class Type='" + Ns + "PaintStyle'>" +
                "<Property Name='PaintType' Value='Solid'/><Property Name='SolidColor' Value='Red'/></Class></Property>" +
                "</Class></Style>";

            manager.ApplyStyle();

            Assert.Equal(ControlVisualStyles.Office2003, formManager.VisualStyle);
            // Compared through ToArgb, so only the channel values count and not how the Color was
            // created.
            Assert.Equal(Color.Red.ToArgb(), formManager.BackgroundStyle.SolidColor.ToArgb());

            StringWriter saved = new StringWriter();
            formManager.SaveStyle(saved);
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(saved.ToString());
            // SaveStyle writes a KWFControlStyle root rather than the Style root given to
            // StyleXml, so the query starts there.
            XmlNode formClass = doc.SelectSingleNode("/KWFControlStyle/Class[@Type='" + Ns + "KFormManager']");
            Assert.Equal("Office2003", formClass.SelectSingleNode("Property[@Name='VisualStyle']/@Value").Value);
            Assert.Equal("Solid", formClass.SelectSingleNode("Property[@Name='BackgroundStyle']/Class/Property[@Name='PaintType']/@Value").Value);

            // Loading the saved text into a fresh manager shows that the written form is enough to
            // restore both the simple property and the nested one.
            KFormManager other = new KFormManager();
            other.LoadStyle(new StringReader(saved.ToString()));
            Assert.Equal(ControlVisualStyles.Office2003, other.VisualStyle);
            Assert.Equal(Color.Red.ToArgb(), other.BackgroundStyle.SolidColor.ToArgb());
        }

        /// <summary>
        /// Runs once with the IContainer constructor and once without it, so both construction
        /// paths must attach the renderer.
        /// </summary>
        [Theory]
        [InlineData(true)]
        [InlineData(false)]
        public void FormManagerAttachesToFormAndRendersItsToolStrips(bool inAContainer)
        {
            using (Form form = new Form())
            {
                MenuStrip menu = new MenuStrip();
                menu.Items.Add("File");
                form.Controls.Add(menu);
                KFormManager formManager = inAContainer ? new KFormManager(new Container()) : new KFormManager();
                // MainContainer and the scheme are set between BeginInit and EndInit, as designer
                // code does, and the renderer must reach the form's menu by the time the form is
                // shown.
                formManager.BeginInit();
                formManager.MainContainer = form;
                formManager.ToolStripOffice2007Scheme = Office2007Schemes.Black;
                formManager.EndInit();
                form.Show();
                // Pumps pending messages so that work triggered by showing the form has run before
                // the renderer is inspected.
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
                // The item must report itself as showing after only one message pump following
                // Show.
                Assert.True(item.IsToolTipShowing);
                toolTip.Hide(item);
                // Hiding may take time, so messages are pumped for up to 150 × 20 ms, about 3 s,
                // and the loop stops early once the item reports hidden.
                for (int i = 0; i < 150 && item.IsToolTipShowing; i++)
                {
                    Application.DoEvents();
                    System.Threading.Thread.Sleep(20);
                }
                Assert.False(item.IsToolTipShowing);
                form.Close();
            }
        }

        [Fact]
        public void BitmapRegionHoldsEveryPixelOutsideTheTransparencyKey()
        {
            using (Bitmap bitmap = new Bitmap(8, 2))
            {
                using (Graphics g = Graphics.FromImage(bitmap)) g.Clear(Color.White);
                bitmap.SetPixel(0, 0, Color.Magenta);
                bitmap.SetPixel(5, 1, Color.Magenta);

                // The bitmap is 8×2 white with magenta at (0,0) and (5,1). ColorKeyTransparent
                // must leave both of those out, while (1,0) after a hole at the row start, (7,0)
                // in the last column and (6,1) after a hole mid-row stay in.
                Region region = BitmapRegion.ConvertBitmapToRegion(bitmap, Color.Magenta, TransparencyMode.ColorKeyTransparent);

                Assert.False(region.IsVisible(0, 0));
                Assert.True(region.IsVisible(1, 0));
                Assert.True(region.IsVisible(7, 0));
                Assert.False(region.IsVisible(5, 1));
                Assert.True(region.IsVisible(6, 1));
            }
        }

        /// <summary>
        /// The caller owns the returned bitmap; the tests hand it to a style without disposing it.
        /// </summary>
        static Bitmap RedSquare(int size)
        {
            Bitmap bitmap = new Bitmap(size, size);
            using (Graphics g = Graphics.FromImage(bitmap)) g.Clear(Color.Red);
            return bitmap;
        }

        [Fact]
        public void ForegroundImageFadesWhenDrawnLargerThanItsSource()
        {
            ForegroundImageStyle style = new ForegroundImageStyle();
            style.Image = RedSquare(10);
            style.ImageSize = new Size(20, 20);
            style.ImageEffect = ImageEffect.Fade;

            // The source is 10×10 and the requested size is 20×20. With Fade, RealImageSize must
            // report the enlarged 20×20, not the source size.
            Assert.Equal(new Size(20, 20), style.RealImageSize);
        }

        [Fact]
        public void BackgroundImageFadesWhenDrawnLargerThanItsSource()
        {
            BackgroundImageStyle style = new BackgroundImageStyle();
            style.Image = RedSquare(10);
            style.ImageSize = new Size(20, 20);
            style.ImageEffect = ImageEffect.Fade;

            Assert.Equal(new Size(20, 20), style.RealImageSize);
        }

        [Fact]
        public void StyleWithoutImageListSavesAndLoadsBack()
        {
            ForegroundImageStyle style = new ForegroundImageStyle();
            style.ImageAlign = ContentAlignment.TopRight;
            XmlDocument doc = new XmlDocument();
            // With no ImageList set, the round trip must restore ImageAlign and leave ImageList
            // null on the loaded copy.
            Draterio.Windows.Forms.v1.Common.XmlSerializer.SerializeObjectToXml(style, doc, false);

            ForegroundImageStyle loaded = new ForegroundImageStyle();
            Draterio.Windows.Forms.v1.Common.XmlSerializer.DeSerializeObjectFromXML(loaded, doc);

            Assert.Equal(ContentAlignment.TopRight, loaded.ImageAlign);
            Assert.Null(loaded.ImageList);
        }

        [Fact]
        public void TextStyleCloneKeepsRenderingAndGlowSettings()
        {
            TextStyle style = new TextStyle();
            style.UseCompatibleTextRendering = false;
            style.ShowHotkeyPrefix = false;
            style.GlowOffset = 8;
            style.GlowColorAlpha = 40;

            // Clone must carry both rendering flags and both glow numbers onto the copy.
            TextStyle copy = (TextStyle)style.Clone();

            Assert.False(copy.UseCompatibleTextRendering);
            Assert.False(copy.ShowHotkeyPrefix);
            Assert.Equal(8, copy.GlowOffset);
            Assert.Equal(40, copy.GlowColorAlpha);
        }

        [Fact]
        public void BorderStyleKeepsAGradientPaintTypeAndItsClone()
        {
            Draterio.Windows.Forms.v1.Common.BorderStyle style = new Draterio.Windows.Forms.v1.Common.BorderStyle();
            style.PaintType = BorderPaintTypes.LinearGradient;

            Draterio.Windows.Forms.v1.Common.BorderStyle copy = (Draterio.Windows.Forms.v1.Common.BorderStyle)style.Clone();

            // The original is checked as well, so neither the setter nor Clone may change the
            // gradient paint type.
            Assert.Equal(BorderPaintTypes.LinearGradient, style.PaintType);
            Assert.Equal(BorderPaintTypes.LinearGradient, copy.PaintType);
        }

        [Fact]
        public void PanelBorderSetToNoneIsNotDrawn()
        {
            using (ELRichPanel panel = new ELRichPanel())
            using (Bitmap shot = new Bitmap(120, 80))
            {
                panel.Size = shot.Size;
                panel.ContainerStyle.VisualStyle = ControlVisualStyles.Custom;
                panel.ContainerStyle.BorderStyle.SolidColor = Color.Red;
                panel.DrawToBitmap(shot, new Rectangle(Point.Empty, shot.Size));
                // Pixel (0, 40) sits on the left edge halfway down the 120×80 panel, where the red
                // border is drawn under the Custom visual style.
                Assert.Equal(Color.Red.ToArgb(), shot.GetPixel(0, 40).ToArgb());

                panel.ContainerStyle.BorderStyle.BorderType = BorderTypes.None;
                panel.DrawToBitmap(shot, new Rectangle(Point.Empty, shot.Size));
                // Once BorderType is None, a redraw into the same bitmap must leave that edge
                // pixel something other than red.
                Assert.NotEqual(Color.Red.ToArgb(), shot.GetPixel(0, 40).ToArgb());
            }
        }

        [Fact]
        public void DropDownFadedInWithoutShadowCountsAsOpened()
        {
            using (Form form = new Form())
            {
                form.Show();
                KDropDownContainer container = new KDropDownContainer();
                container.AnimationType = DropDownAnimationType.OnOpening;
                container.ShadowType = DropDownShadowType.None;
                Panel panel = new Panel();
                panel.Size = new Size(60, 30);

                // The panel is shown at screen point (10, 10) of the form with fading on opening
                // and no shadow.
                container.ShowDropDown(panel, form.PointToScreen(new Point(10, 10)), 255);
                // Opening is animated, so messages are pumped for up to about 3 s and the loop
                // stops as soon as IsOpened turns true.
                for (int i = 0; i < 150 && !container.IsOpened; i++)
                {
                    Application.DoEvents();
                    System.Threading.Thread.Sleep(20);
                }

                Assert.True(container.IsOpened);
                container.CloseDropDown();
                container.Dispose();
                form.Close();
            }
        }

        /// <summary>
        /// Exposes the protected Initializing flag so the test can read it.
        /// </summary>
        class ProbeFormManager : KFormManager
        {
            public bool IsInitializing { get { return Initializing; } }
        }

        [Fact]
        public void FormManagerEndsInitializationWhenAStyleFailsToLoad()
        {
            ProbeFormManager formManager = new ProbeFormManager();
            // The Class Type must be the probe's full name, which for a nested type contains the +
            // separator, so that the loader matches this object. NoSuchStyle names no
            // ControlVisualStyles member, so applying it fails.
            string style = "<KWFControlStyle><Class Type='" + typeof(ProbeFormManager).FullName + "'>" +
                "<Property Name='VisualStyle' Value='NoSuchStyle'/></Class></KWFControlStyle>";

            formManager.LoadStyle(new StringReader(style));

            // LoadStyle returns without throwing, and the manager must not stay in its
            // initializing state after the failed property.
            Assert.False(formManager.IsInitializing);
        }

        // The evaluation's first day, as the licence provider's RegistryEvaluationMonitor keeps it
        // (a key is opened per access: under Mono, closing one handle of a key closes them all).
        static object FirstUse(object value)
        {
            // Returns the previous value so the caller can restore it. Passing null deletes the
            // value, and DeleteValue's false argument makes a missing value no error.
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
            // A first use 29 days back is still inside the evaluation, so constructing and
            // disposing a control must succeed; 30 days back must be refused, which puts the limit
            // between those two ages.
            object saved = FirstUse(DateTime.Today.AddDays(-29).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture));
            try
            {
                new ELDivider().Dispose();

                FirstUse(DateTime.Today.AddDays(-30).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture));
                // If the refusal opens a form, the timer closes the first open form every 200 ms
                // so that the constructor can return and throw.
                using (Timer closer = new Timer())
                {
                    closer.Interval = 200;
                    closer.Tick += delegate { foreach (Form f in Application.OpenForms) { f.Close(); break; } };
                    closer.Start();
                    LicenseException refused = Assert.Throws<LicenseException>(() => new ELDivider());
                    // The refusal message must mention the evaluation, which sets it apart from
                    // other licence failures.
                    Assert.Contains("evaluation", refused.Message);
                }
            }
            finally
            {
                // Restores the value as it was; if none existed, saved is null and the value is
                // deleted.
                FirstUse(saved);
            }
        }
    }
}
