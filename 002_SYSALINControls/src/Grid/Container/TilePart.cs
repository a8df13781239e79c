/*
 * Holds the layout and content settings of one tile part: margins for image, title and
 * description, fonts, image and texts. When the description is flagged as HTML, it is wrapped in a
 * white-text div styled with the text font and parsed into an InitialContainer, which is kept
 * until the description changes. Setting Description rebuilds that container only while
 * IsHtmlDescription is already true; otherwise InitHtmlContainer has to be called to create it.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Html;
using System.Windows.Forms;
using System.Globalization;

namespace SYSALIN.Controls.Grid.Container {
	public class TilePart {

		#region Fields
		private Point marginImageLeftTop = new Point(10,10);
		private Point marginImageRightBottom = new Point(0, 0);
		private bool dockImage;
		private Point marginTitleLeftBottom = new Point(10,5);
		private Point marginDescriptionLeftTop = new Point(10, 10);
		private Size imageSize = Size.Empty;
		private Image image;
		private string description = "";
		private string title = "";
		private Font fontText = SystemFonts.DefaultFont;
		private Font fontTitle = SystemFonts.DefaultFont;
		private bool htmlDescription;
		private InitialContainer htmlContainer;
		private Int32 offSet;

		#endregion Fields

		#region Methods

		/// <summary>
		/// Builds the container only once: a call while a container exists changes neither the
		/// container nor the stored offset. The offset is stored so the Description setter can
		/// reuse it on a rebuild.
		/// </summary>
		internal void InitHtmlContainer(Int32 offSet) {
			if (htmlContainer == null) {
				this.offSet = offSet;
				// Invariant formatting keeps a dot as the decimal separator in any culture; the
				// point size is written as a px value, so an 8.25 point font gives font-size:
				// 8.25px.
				String styleFont = String.Format(NumberFormatInfo.InvariantInfo, "font-size: {0}px; font-family: {1};",
					FontText.SizeInPoints, FontText.FontFamily.Name);
				String html = "<div style=\"color: white; " + styleFont + "\">";
				// The description is appended as markup, not as escaped text, so its tags are
				// parsed by the container.
				html += Description + "</div>";
				htmlContainer = new InitialContainer( html );

			}

		}

		#endregion Methods
	
		#region Properties
		internal InitialContainer HtmlContainer {
			get { return htmlContainer; }
		}
	
		public Point MarginImageLeftTop {
			get { return marginImageLeftTop; }
			set { marginImageLeftTop = value; }
		}

		public Point MarginImageRightBottom {
			get { return marginImageRightBottom; }
			set { marginImageRightBottom = value; }
		}

		public bool DockImage {
			get { return dockImage; }
			set { dockImage = value; }
		}

		public Point MarginTitleLeftBottom {
			get { return marginTitleLeftBottom; }
			set { marginTitleLeftBottom = value; }
		}

		public Point MarginDescriptionLeftTop {
			get { return marginDescriptionLeftTop; }
			set { marginDescriptionLeftTop = value; }
		}

		public Size ImageSize {
			get { return imageSize; }
			set { imageSize = value; }
		}

		[DefaultValue((string)null)]
		public System.Drawing.Image Image {
			get { return image; }
			set { image = value; }
		}

		public string Description {
			get { return description; }
			set {
				description = value;
				if (IsHtmlDescription) {
					// Clearing first is required because InitHtmlContainer does nothing while a
					// container exists; the earlier offset is passed again.
					htmlContainer = null;
					InitHtmlContainer(offSet);
				}
			}
		}

		public Font FontText {
			get { return fontText; }
			set { fontText = value; }
		}

		public Font FontTitle {
			get { return fontTitle; }
			set { fontTitle = value; }
		}

		public bool IsHtmlDescription {
			get { return htmlDescription; }
			set { htmlDescription = value; }
		}

		public string Title {
			get { return title; }
			set { title = value; }
		}
	
		#endregion Properties
	}
}
