using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using SYSALIN.Controls.Grid;
using SYSALIN.Controls.Grid.Render;
using SYSALIN.Controls.Common;


namespace SYSALIN.Controls.Misc
{
	/// <summary>
	/// Expandable splitter
	/// </summary>
	[ToolboxBitmap(typeof(ExSplitter), "SYSALIN.Controls.Grid.Splitter.ExSplitter.bmp")]
	public class ExSplitter : Splitter, IRenderSupport
	{
		#region Designer generated code
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
		}
		#endregion

		#region Variables

		private IContainer components = null;
		private Rectangle _rectGrip;
		private SplitterRendererBase renderer = null;
		private MouseState _mouseState;
		private SplitterState _splitterState;
		private Control _expandingControl = null;
		private int _origHeight;
		private int _origWidth;
		#endregion

		/// <summary>
		/// Default constructor.
		/// </summary>
		public ExSplitter()
		{
            LicenseCheck.Check();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose (disposing);
		}

		/// <summary>
		/// Store initial height and width of expanding control.
		/// </summary>
		protected override void OnHandleCreated(EventArgs e) 
		{
			base.OnHandleCreated (e);
			// Captures the expanding control's size once the handle exists. A ToggleState call
			// subtracts this amount unless a grip click has stored a newer size.
			StoreOrigValues ();
		}

		#region Events/Eventhandlers

		/// <summary>
		/// Is raised after the splitter's state has changed.
		/// </summary>
		public event EventHandler StateChanged;

		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets the Splitter's renderer.
		/// </summary>
		[Description("Gets or sets the Splitter's renderer")]
		[DefaultValue(typeof(Office2003SplitterRenderer))]
		[TypeConverter(typeof(SplitterRendererTypeConverter))]
		[Category("ExSplitter")]
		public SplitterRendererBase Renderer
		{
			get
			{
				// With no renderer set, each read returns a fresh Office2003SplitterRenderer, so
				// nothing set on the returned object persists between reads.
				if (renderer == null)
					return new Office2003SplitterRenderer ();

				return renderer;
			}
			set
			{
				renderer = value;
				Invalidate ();
			}
		}

		/// <summary>
		/// Gets or sets the control to expand by the splitter.
		/// </summary>
		[Description ("Gets or sets the control to expand by the splitter")]
		[Category ("ExSplitter")]
		public Control ExpandingControl
		{
			get
			{
				return _expandingControl;
			}
			set
			{
				_expandingControl = value;
			}
		}
		

		/// <summary>
		/// Gets the splitter's expansion-state.
		/// </summary>
		[Description ("Gets the splitter's expansion-state")]
		[Category ("ExSplitter")]
		public SplitterState State
		{
			get
			{
				return _splitterState;
			}
		}
		
		#endregion

		#region Methods

		/// <summary>
		/// Toogles the splitter's state.
		/// </summary>
		[Category ("ExSplitter")]
		[Description ("Toogles the splitter's state")]
		public void ToggleState ()
		{
			DoToggleState ();
		}

		#endregion

		#region privat members

		/// <summary>
		/// Do the toogling of the state.
		/// </summary>
		private void DoToggleState ()
		{
			// Requires ExpandingControl to be set; only OnMouseDown checks for null. Top/Bottom
			// docking works on Height, any other dock on Width. Collapse subtracts the stored size
			// and expand adds it back: stored 200, height 200 → 0 → 200.
			if (Dock == DockStyle.Top || Dock == DockStyle.Bottom)
			{
				if (_splitterState == SplitterState.Expanded)
				{
					// A control already at zero height is not collapsed again, and the state stays
					// Expanded.
					if (_expandingControl.Height > 0) 
					{
						// ------------------------------
						// Collapse ...
						// ------------------------------

						// ... by just substracting the control's origining height which
						//     was stored when the splitter was initialized
						_expandingControl.Height -= _origHeight;
						SetSplitterState (SplitterState.Collapsed);
					}
				}
				else
				{
					// -----------------------------------
					// Control has been collapsed by user
					// -----------------------------------

					if (_splitterState == SplitterState.Collapsed)
					{
						// Expands only if the control has not grown past the stored height since
						// collapsing; otherwise the state stays Collapsed.
						if (_expandingControl.Height <= _origHeight)
						{
							// ------------------------------
							// Expand ...
							// ------------------------------

							// ... by just adding the control's origining height which
							//     was stored when the splitter was initialized
							_expandingControl.Height += _origHeight;
							SetSplitterState (SplitterState.Expanded);
						}
					}
				}
			}
			else
			{
				if (_splitterState == SplitterState.Expanded)
				{
					// Same rule as the Height branch, applied to Width.
					if (_expandingControl.Width > 0)
					{
						// ------------------------------
						// Collapse ...
						// ------------------------------

						// ... by just substracting the control's origining  which
						//     was stored when the splitter was initialized
						_expandingControl.Width -= _origWidth;
						SetSplitterState (SplitterState.Collapsed);
					}
				}
				else
				{
					// -----------------------------------
					// Control has been collapsed by user
					// -----------------------------------

					if (_splitterState == SplitterState.Collapsed)
					{
						if (_expandingControl.Width <= _origWidth)
						{
							// ------------------------------
							// Expand ...
							// ------------------------------

							// ... by just adding the control's origining width which
							//     was stored when the splitter was initialized
							_expandingControl.Width += _origWidth;
							SetSplitterState (SplitterState.Expanded);
						}
					}
				}
			}

			// Repaints immediately so the grip shows the current state, even when neither branch
			// toggled.
			Refresh ();
		}

		/// <summary>
		/// Sets the collapsed-state and raises the event.
		/// </summary>
		/// <param name="state">New state.</param>
		private void SetSplitterState (SplitterState state)
		{
			_splitterState = state;

			if (StateChanged != null)
				StateChanged (this, EventArgs.Empty);
		}

		/// <summary>
		/// Set state to pressed. Overriden to get also gripper's hits.
		/// </summary>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			// Without an expanding control every press is dropped here, so the splitter cannot be
			// dragged either.
			if (_expandingControl == null)
				return;
			
			// A press on the grip toggles instead of starting a drag, because base.OnMouseDown is
			// skipped. The size is re-read only while expanded, so expanding restores the size the
			// control had just before collapse.
			if (_mouseState == MouseState.OverGrip)
			{
				if (_splitterState == SplitterState.Expanded)
					StoreOrigValues();

				DoToggleState ();
				// Mono's Splitter ends a move on every captured release, also after a press that
				// began none; with the press's capture let go, the release moves nothing.
				Capture = false;
			}
			else
				base.OnMouseDown (e);
		}

		/// <summary>
		/// Store the height/width of the expanding control.
		/// </summary>
		private void StoreOrigValues ()
		{
			if (_expandingControl != null)
			{
				_origHeight = _expandingControl.Height;
				_origWidth = _expandingControl.Width;
			}
		}

		/// <summary>
		/// Recover state.
		/// </summary>
		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave (e);

			_mouseState = MouseState.Out;
			Refresh ();
		}
 
		/// <summary>
		/// Set correct cursor and mousestate.
		/// </summary>
		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);

			MouseState oldState = _mouseState;
			_mouseState = MouseState.Over;

			// In Gripper?
			if (e.X >= _rectGrip.X && e.X <= _rectGrip.X + _rectGrip.Width && e.Y >= _rectGrip.Y && e.Y <= _rectGrip.Y + _rectGrip.Height)
			{
				Cursor = Cursors.Hand;
				_mouseState = MouseState.OverGrip;
			}
			else
				Cursor = (Dock == DockStyle.Left || Dock == DockStyle.Right) ? Cursors.VSplit : Cursors.HSplit;

			// Repaints only on entry from outside, not on every move, so moving between grip and
			// body does not repaint.
			if (oldState == MouseState.Out)
				Refresh ();
		}

		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);
			Refresh ();
		}

		/// <summary>
		/// Paints the control.
		/// </summary>
		protected override void OnPaint(PaintEventArgs e)
		{
			using (Graphics g = e.Graphics)
			{
				// Get size of total splitter as rectangle
				Rectangle rectSplitter = this.ClientRectangle;

				// Left/Right docking pins the splitter to 8 px wide and centres a grip of GripSize
				// height: height 300, GripSize 60 → grip at Y 120.
				if (Dock == DockStyle.Left || Dock == DockStyle.Right)
				{

					// Get gripper-size from renderer
					int nGripWidth = Renderer.GripSize;

					// Fix width
					this.Width = 8;

					_rectGrip = new Rectangle (rectSplitter.X, rectSplitter.Y + (rectSplitter.Height-nGripWidth)/2, 8, nGripWidth);
					Renderer.DrawBackgroundVertical (g, rectSplitter, _mouseState);
					Renderer.DrawGripVertical (g, _rectGrip, _mouseState, _splitterState, this.Dock);
				}
				else if (Dock == DockStyle.Top || Dock == DockStyle.Bottom)
				{
					// Get gripper-size from renderer
					int nGripWidth = Renderer.GripSize;
						
					// The grip is centred horizontally and is 8 px tall: width 500, GripSize 60 →
					// X 220.
					_rectGrip = new Rectangle (rectSplitter.X + (rectSplitter.Width - nGripWidth)/2, rectSplitter.Y, nGripWidth, 8);

					// Fix height
					this.Height = 8;

					Renderer.DrawBackgroundHorizontal (g, rectSplitter, _mouseState);
					Renderer.DrawGripHorizontal (g, _rectGrip, _mouseState, _splitterState, this.Dock);
				}
				else
				{
					// Fill, None or any other dock throws on paint.
					throw new ArgumentException ("Docking-Style not supported");	
				}
			}
		}

		#endregion

		#region IRenderSupport メンバ

		/// <summary>
		/// Metroカラー スキームを設定します
		/// </summary>
		private SYSALIN.Controls.Grid.Render.MetroScheme metroColorScheme;

		/// <summary>
		/// Metroカラー スキームを取得します
		/// </summary>
		public SYSALIN.Controls.Grid.Render.MetroScheme MetroColorScheme
		{
			get { return metroColorScheme; }
			set { 
				metroColorScheme = value;
				// The scheme reaches the renderer only if it is already a Metro renderer.
				// RenderType applies the stored scheme when it creates one, so either order of
				// setting works.
				if (this.renderer is MetroSplitterRenderer)
				{
					(this.renderer as MetroSplitterRenderer).ApplyColorScheme(this.metroColorScheme);
				}

				// 強制的に再描画実施
				this.Invalidate();

			}
		}

		SYSALIN.Controls.Common.EnRenderType renderType;

		/// <summary>
        /// 描画のタイプを取得または設定します
		/// </summary>
		public SYSALIN.Controls.Common.EnRenderType RenderType
		{
			get
			{
				return renderType;
			}
			set
			{
				// Renderオブジェクトを選択
				this.renderType = value;
				// Office2010, Office2010Light and Metro share the Metro renderer. Values not
				// listed keep the current renderer but still repaint.
				switch (this.renderType)
				{
					case EnRenderType.Office2007:
						this.Renderer = new SYSALIN.Controls.Misc.Office2007SplitterRenderer();
						break;
					case EnRenderType.Office2010:
					case EnRenderType.Office2010Light:
					case EnRenderType.Metro:
						this.Renderer = new SYSALIN.Controls.Misc.MetroSplitterRenderer();
						(this.Renderer as MetroSplitterRenderer).ApplyColorScheme(this.MetroColorScheme);
						break;
				}

				// 強制的に再描画実施
				this.Invalidate();

			}	// Set
		}

		#endregion
	}
}
