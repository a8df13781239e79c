using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Xml;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// An object that repaints itself or hands the request to its owner (style objects keep an
    /// internal Parent and forward the call up the chain).
    /// </summary>
    public interface IRefreshable
    {
        void DoRefresh();
        void DoRefresh(Rectangle RefreshRactangle);
    }

    /// <summary>
    /// An object that knows whether it still holds its default values (drives ShouldSerializeX).
    /// </summary>
    public interface IDefault
    {
        bool IsDefault { get; }
    }

    /// <summary>
    /// A control or component that a KStyleManager can style.
    /// </summary>
    public interface IStyleManager
    {
        KStyleManager StyleManager { get; set; }
    }

    /// <summary>
    /// An object whose style can be loaded from and saved to XML.
    /// </summary>
    public interface IXMLSerializable
    {
        void LoadStyle(string fileName);
        void LoadStyle(XmlReader xmlReader);
        void LoadStyle(TextReader textReader);
        void LoadStyle(Stream stream);
        void SaveStyle(string fileName);
        void SaveStyle(XmlWriter xmlWriter);
        void SaveStyle(TextWriter textWriter);
        void SaveStyle(Stream stream);
    }

    /// <summary>
    /// A control whose outline is not a plain rectangle; drop-downs use the path for their region.
    /// </summary>
    public interface IRegionPath
    {
        GraphicsPath RegionPath { get; }
    }

    /// <summary>
    /// A control that can flash to draw attention.
    /// </summary>
    public interface IFlash
    {
        void Flash();
        void Flash(int flashAmount, int flashSpeed);
        void Flash(FlashParts flashPart);
        void Flash(int flashAmount, int flashSpeed, FlashParts flashPart);
    }
}
