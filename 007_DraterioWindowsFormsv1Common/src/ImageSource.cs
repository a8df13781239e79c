/*
 * Describes an image that comes either directly from an Image or from an ImageList by index or
 * key, and reports which image results. Every setter stores its value, replaces ChangeId with a
 * fresh Guid, and forwards a repaint request through Parent when one is set. GetImage and HasImage
 * apply the same precedence: first the direct image, then an in-range index, then a key found in
 * the list.
 */
namespace Draterio.Windows.Forms.v1.Common
{
	using System;
	using System.Drawing;
	using System.Drawing.Design;
	using System.Windows.Forms;
	using System.ComponentModel;
	using System.Windows.Forms.Design;
	using System.ComponentModel.Design;
	using System.ComponentModel.Design.Serialization;
	using System.Xml.Serialization;
	
	/// <summary>
	/// Summary description for ImageSource.
	/// </summary>
	[Serializable()]
	[TypeConverter(typeof(ImageSourceConverter))]
	public class ImageSource : IRefreshable, IDefault
	{
		private Image PImage;
		private ImageList PImageList;
		/// <summary>
		/// An index of -1 and the empty key mean no selection. Together with the two null
		/// references, they make up the state that IsDefault checks for.
		/// </summary>
		private int PImageIndex = -1;
		private string PImageKey = string.Empty;
		/// <summary>
		/// A new Guid is made on every change, so a holder that kept the previous value can compare
		/// the two to tell that the source changed.
		/// </summary>
		private Guid PChangeId = Guid.NewGuid();
		internal IRefreshable Parent;

		public ImageSource(){}

		public ImageSource(Image image)
		{
			PImage = image;
			PChangeId = Guid.NewGuid();
		}

		public void DoRefresh()
		{
			if(Parent != null)
			{
				Parent.DoRefresh();
			}
		}

		public void DoRefresh(Rectangle RefreshRactangle)
		{
			if(Parent != null)
			{
				Parent.DoRefresh(RefreshRactangle);
			}
		}

		[BrowsableAttribute(false)]
		public bool IsDefault
		{
			get
			{
				return (PImage == null && PImageList == null && PImageIndex ==-1 && PImageKey == string.Empty);
			}
		}

		internal Guid ChangeId
		{
			get
			{
				return PChangeId;
			}
		}
		
		[DescriptionAttribute("Indicates the Image to be used to draw.")]
		[DefaultValueAttribute(null)]
		public Image Image
		{
			get
			{
				return PImage;
			}
			// A non-null Image wins over any ImageList, index or key in GetImage and HasImage.
			set
			{
				PImage = value;
				PChangeId = Guid.NewGuid();
				DoRefresh();
			}
		}
		
		[DefaultValueAttribute(null)]
		[RefreshPropertiesAttribute(RefreshProperties.Repaint)]
		[DescriptionAttribute("Indicates the ImageList to be used to pick the Image.")]
		public ImageList ImageList
		{
			get
			{
				return PImageList;
			}
			set
			{
				PImageList = value;
				PChangeId = Guid.NewGuid();
				DoRefresh();
			}
		}
		
		[DefaultValueAttribute(-1)]
		[TypeConverter(typeof(ImageIndexConverter))]
		[Editor(typeof(ImageIndexUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
		[DescriptionAttribute("Indicates the Index of the Image to be picked up from the ImageList.")]
		public int ImageIndex
		{
			get
			{
				return PImageIndex;
			}
			set
			{
				PImageIndex = value;
				PChangeId = Guid.NewGuid();
				DoRefresh();
			}
		}
		
		[TypeConverter(typeof(ImageKeyConverter))]
		[DefaultValueAttribute("")]
		[Editor(typeof(ImageKeyUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
		[DescriptionAttribute("Indicates the Key of the Image to be picked up from the ImageList.")]
		public string ImageKey
		{
			get
			{
				return PImageKey;
			}
			set
			{
				PImageKey = value;
				PChangeId = Guid.NewGuid();
				DoRefresh();
			}
		}

		/// <summary>
		/// For example, with no Image, a list of 3 images, index 5 and a key present in the list,
		/// the index is out of range and the keyed image is returned. With index 1 instead, the key
		/// is ignored.
		/// </summary>
		internal Image GetImage()
		{
			if(PImage != null)
			{
				return PImage;
			}
			else if(PImageList != null)
			{
				if(PImageIndex > -1 && PImageList.Images.Count > PImageIndex)
				{
					return PImageList.Images[PImageIndex];
				}
				else if(PImageList.Images.ContainsKey(PImageKey))
				{
					return PImageList.Images[PImageKey];
				}
			}
			return null;
		}

		/// <summary>
		/// Follows the same branches as GetImage but only reports whether one of them matches,
		/// without fetching the image.
		/// </summary>
		internal bool HasImage
		{
			get
			{
				if(PImage != null)
				{
					return true;
				}
				else if(PImageList != null)
				{
					if(PImageIndex > -1 && PImageList.Images.Count > PImageIndex)
					{
						return true;
					}
					else if(PImageList.Images.ContainsKey(PImageKey))
					{
						return true;
					}
				}
				return false;
			}
		}
	}
}
