/*
 * Defines a grid column whose cells are ButtonCell instances over string data, and which holds the
 * button layout settings (corner radius, paddings, alignments, image offset, focus rectangle) and
 * the button renderer. Setting RenderType swaps in an OfficeButtonRenderer or a
 * MetroButtonRenderer through the Renderer setter, which calls Initialize with the current
 * RenderType. MetroColorScheme is pushed into the renderer whenever that renderer is a
 * MetroButtonRenderer. OnCellClick turns a cell click into the CellClick event.
 */
using System;
using SYSALIN.Controls.Grid.Data;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Cells;
using SYSALIN.Controls.Common;
using System.ComponentModel;
using SYSALIN.Controls.Grid.Events;
using System.Drawing;
using SYSALIN.Controls.Grid.Render;
using SYSALIN.Controls.Grid.Buttons;

namespace SYSALIN.Controls.Grid.Columns
{
    public class TreeListButtonColumn : TreeListColumn
    {
        public event EventHandler<CellEventArgs> CellClick;

        int cornerRadius = 3;
        bool drawFocusRect = true;
        Padding paddingText = new Padding(2, 2, 2, 2);
        Padding paddingButton = new Padding(2, 2, 2, 2);
        Point imageOffset = new Point(4, 0);
        ContentAlignment textAllign = ContentAlignment.MiddleCenter;
        ContentAlignment imageAlign = ContentAlignment.MiddleLeft;
        /// <summary>
        /// Starts at the enum's default value; changing it goes through the RenderType setter,
        /// which may replace the renderer.
        /// </summary>
        EnRenderType renderType;
        /// <summary>
        /// Set by the field initializer, so this first renderer is never passed through Initialize;
        /// only renderers assigned through Renderer are.
        /// </summary>
        ButtonRendererBase renderer = new OfficeButtonRenderer();
        MetroScheme metroColorScheme;

        public TreeListButtonColumn()
        {
        }

        [Description("Gets or sets whether the focus rect is drawn")]
        public bool DrawFocusRect
        {
            get { return drawFocusRect; }
            set { drawFocusRect = value; }
        }

        [Description("Gets or sets the corner-radius of the edges")]
        public int CornerRadius
        {
            get { return cornerRadius; }
            set { cornerRadius = value; }
        }

        [DefaultValue(typeof(ContentAlignment), "MiddleCenter")]
        [Description("The alignment of the text")]
        public ContentAlignment TextAlign
        {
            get { return textAllign; }
            set { textAllign = value; }
        }

        [DefaultValue(typeof(ContentAlignment), "MiddleLeft")]
        [Description("The alignment of the image")]
        public ContentAlignment ImageAlign
        {
            get { return imageAlign; }
            set { imageAlign = value; }
        }

        public Padding PaddingText
        {
            get { return paddingText; }
            set
            {
                if (paddingText != value)
                {
                    paddingText = value;
                }
            }
        }

        public Padding PaddingButton
        {
            get { return paddingButton; }
            set
            {
                if (paddingButton != value)
                {
                    paddingButton = value;
                }
            }
        }

        public Point ImageOffset
        {
            get { return imageOffset; }
            set
            {
                if (imageOffset != value)
                {
                    imageOffset = value;
                }
            }
        }

        public ButtonRendererBase Renderer
        {
            get { return renderer; }
            set
            {
                renderer = value;
                // Initialize gets a null first argument and the RenderType held at this moment;
                // the RenderType setter stores the new type before it assigns Renderer, so the
                // fresh renderer sees the new type.
                renderer.Initialize(null, this.RenderType);
            }
        }

        public EnRenderType RenderType
        {
            get { return renderType; }
            set
            {
                renderType = value;
                // Values not listed here leave the current renderer in place.
                switch (renderType)
                {
                    case EnRenderType.Office2007:
                    case EnRenderType.Office2010:
                    case EnRenderType.Office2010Light:
                        Renderer = new OfficeButtonRenderer();
                        break;
                    case EnRenderType.Metro:
                        // The scheme applied is whatever MetroColorScheme holds right now; if the
                        // scheme is set later, its setter applies it to this renderer again.
                        Renderer = new MetroButtonRenderer();
                        (Renderer as MetroButtonRenderer).ApplyColorScheme(MetroColorScheme);
                        break;
                }
            }
        }

        public MetroScheme MetroColorScheme
        {
            get { return metroColorScheme; }
            set
            {
                metroColorScheme = value;
                // If the current renderer is not a Metro one, the scheme is only stored, and it is
                // applied when RenderType later switches to Metro.
                if (renderer is MetroButtonRenderer)
                {
                    (renderer as MetroButtonRenderer).ApplyColorScheme(metroColorScheme);
                }
            }
        }

        public override System.Type DataType
        {
            get
            {
                return typeof(string);
            }
        }

        public void OnCellClick(TreeListCell cell)
        {
            // Builds the event arguments only when there are subscribers; with none the click is
            // dropped.
            if (CellClick != null)
            {
                CellEventArgs e = new CellEventArgs(cell);
                CellClick(this, e);
            }
        }

        public override TreeListCell CreateTreeListCell()
        {
            // Each cell created for this column is a ButtonCell, which pairs with the string
            // DataType above.
            return new ButtonCell();
        }
    }
}
