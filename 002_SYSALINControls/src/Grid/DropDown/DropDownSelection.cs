/*
 * Plain value holder for one selectable drop-down entry that pairs display text and an image with
 * a caller-defined tag. The constructor sets all three fields, and each property reads or replaces
 * its field without checks, so any of them may be null.
 */
#region using

using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Design;
using System.Drawing.Imaging;
using System.Security.Permissions;

using System.ComponentModel.Design;
using System.Security.Cryptography.X509Certificates;

#endregion

namespace SYSALIN.Controls.Grid.DropDown
{
    /// <summary>
    /// 可以其选参数集合
    /// </summary>
	public class DropDownSelection
	{
		#region private filed

		private string text;

		private System.Drawing.Image image;

		/// <summary>
		/// Carries caller data alongside the entry; this class never reads it.
		/// </summary>
		private object tag;

		#endregion

		#region public method

		/// <summary>
		/// 构造方法
		/// </summary>
		/// <param name="text">文字</param>
		/// <param name="image">图标</param>
		/// <param name="tag">附加值</param>
		public DropDownSelection(string text, System.Drawing.Image image, object tag)
		{
			// Values are stored as given, with no null or empty checks.
			this.text = text;
			this.image = image;
			this.tag = tag;
		}

		#endregion

		#region public property

		/// <summary>
		/// 文字
		/// </summary>
		public string Text
		{
			get
			{
				return this.text;
			}
			set
			{
				this.text = value;
			}
		}
		/// <summary>
		/// 图标
		/// </summary>
		public System.Drawing.Image Image
		{
			get
			{
				return this.image;
			}
			set
			{
				this.image = value;
			}
		}
		/// <summary>
		/// 附加值
		/// </summary>
		public object Tag
		{
			get
			{
				return this.tag;
			}
			set
			{
				this.tag = value;
			}
		}

		#endregion

	}
}
