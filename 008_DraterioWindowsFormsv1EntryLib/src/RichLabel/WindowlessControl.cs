namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel{
	using Draterio.Windows.Forms.v1.EntryLib;
	using System;
	using System.Windows.Forms;
	using System.Drawing;
	using System.ComponentModel;

	/// <summary>
	/// A windowless control is not a real control, it's a structural element in a template.  
	/// Its used in the place of normal winforms controls when you want to have an hierarchy
	/// of elements.  
	/// 
	/// For example:
	/// MainControl
	///		Button_1
	///			Label
	///		Button_2
	///		TextBox
	///		
	/// When MainControl gets a OnPaint event, MainControl does some stuff and then raises OnPaint 
	/// for its children ,  Button_1, Button_2, and TextBox.  When button 1 gets the OnPaint event, 
	/// it does some stuff then raises its child's (Label) OnPaint - which does stuff.  After that 
	/// button 1 is done, so control goes back the until button 2, then textbox.
	/// 
	/// </summary>
	[ToolboxItem(false)]
	internal class WindowlessControl : Component {

		private System.ComponentModel.Container components;
		private System.Drawing.Rectangle _clientRectangle;
		protected System.Windows.Forms.Control mHost;
		private WindowlessControl _parent;

		public WindowlessControl(){
			components = new System.ComponentModel.Container();
		}

		#region Properties
		/// <summary>
		/// Gets or Sets the top level WindowlessControl's HostControl. 
		/// </summary>
		public Control HostControl {
			// Walks to the top of the Parent chain and returns the mHost of the topmost element,
			// so a child whose own mHost is unset still reaches the host. The setter only stores
			// the value on this element.
			get {
				Control temp = mHost;
				WindowlessControl parent = this.Parent;
				while(parent != null){
					temp = parent.mHost;
					parent  = parent.Parent;
				}
				return temp;
			}
			set {
				mHost = value;
			}
		}

		/// <summary>
		/// Gets or Sets the parent WindowlessControl
		/// </summary>
		public WindowlessControl Parent {
			get {
				return _parent;
			}
			set {
				_parent = value;
			}
		}

		/// <summary>
		/// Gets the internal component components container. All child
		/// WindowlessControls should be added to this.
		/// </summary>
		public System.ComponentModel.Container Container {
			get {
				return components;
			}
		}

		/// <summary>
		/// Gets or Sets the Text value of the WindowlessControl. 
		/// </summary>
		public virtual System.String Text {
			get {
				return _text;
			}
			set {
				_text = value;
			}
		}
		private System.String _text = String.Empty;

		/// <summary>
		/// Gets or Sets the font of the WindowlessControl.
		/// In most cases a WindowlessControl will reference its 
		/// parents font, if its not explicitly specificied.
		/// </summary>
		public virtual System.Drawing.Font Font {
			get {
				if (_font == null && this.Parent!=null) {
					// An element with no font of its own gets a clone of its parent's font, so
					// each read returns a new Font object that the caller owns. With no parent the
					// null field is returned.
					return (System.Drawing.Font)this.Parent.Font.Clone();
				}
				return _font;
			}
			set {
				_font = value;
			}
		}
		protected System.Drawing.Font _font;

		/// <summary>
		/// Gets or Sets the back color of the Windowless control.  
		/// WindowlessControls will also reference their parent's
		/// backcolor if it's not explicitly specificied.
		/// </summary>
		public virtual System.Drawing.Color BackColor {
			get {
				// Color.Empty means "not set": the color comes from the parent chain, and the root
				// falls back to SystemColors.Control.
				if (_backColor == Color.Empty) {
					if (_parent != null) {
						return _parent.BackColor;
					}
					else {
						return System.Drawing.SystemColors.Control;
					}
				}
				else {
					return _backColor;
				}
			}
			set {
				_backColor = value;
			}
		}
		protected internal System.Drawing.Color _backColor = Color.Empty;

		/// <summary>
		/// Gets or Sets the ForeColor of the Windowless control.  
		/// WindowlessControls will also reference their parent's
		/// forecolor if it's not explicitally specificed.
		/// </summary>
		public virtual System.Drawing.Color ForeColor {
			get {
				// Same lookup as BackColor: Empty passes up to the parent, and the root falls back
				// to SystemColors.ControlText.
				if (_foreColor == Color.Empty) {
					if (_parent != null) {
						return _parent.ForeColor;
					}
					else {
						return System.Drawing.SystemColors.ControlText;
					}
				}
				else {
					return _foreColor;
				}
			}
			set {
				_foreColor = value;
			}
		}
		protected System.Drawing.Color _foreColor = Color.Empty;

		/// <summary>
		/// Gets or Sets the rectangle bounds (LTRB) for the control.
		/// </summary>
		public virtual System.Drawing.Rectangle Bounds {
			get {
				return _clientRectangle;
			}
			set {
				_clientRectangle = value;
			}
		}

		/// <summary>
		/// Gets a WindowlessControl's position in the host control.
		/// </summary>
		public System.Drawing.Point PositionInHost {
			get {
				if (this.IsDisposed) {
					throw new ObjectDisposedException("PositionInHost");
				}
				// Bounds are relative to the parent, so the absolute position is the sum of
				// Left/Top over the whole chain. For example, a child at (5,3) inside a parent at
				// (10,20) lands at (15,23) before scrolling.
				System.Drawing.Point loc = new System.Drawing.Point(this._clientRectangle.Left, this._clientRectangle.Top);
				WindowlessControl up;
				for (up = this.Parent; up != null; up = up.Parent) {
					loc.X += up.Bounds.Left;
					loc.Y += up.Bounds.Top;
				}
				// take into account scroll position
				InnerRichLabel hostSite = (InnerRichLabel)this.HostControl;
				if (hostSite != null) {
					// AutoScrollPosition is zero or negative when scrolled, so adding it moves the
					// point up or left by the scrolled amount. The cast throws if the host is any
					// control other than InnerRichLabel.
					Point autoScrollOffset = hostSite.AutoScrollPosition;
					loc.Offset(autoScrollOffset.X, hostSite.AutoScrollPosition.Y);
				}
				return loc;
			}
		}

		/// <summary>
		/// Gets the ClientRectangle (LTWH) of the WindowlessControl in relation to
		/// the host control.
		/// </summary>
		public System.Drawing.Rectangle ClientRectangle {
			get {
				if (this.IsDisposed) {
					throw new ObjectDisposedException("ClientRectangle");
				}
				System.Drawing.Point loc = PositionInHost;
				// Gives host coordinates with the size of Bounds: left and top come from
				// PositionInHost, and right and bottom add Width and Height.
				return System.Drawing.Rectangle.FromLTRB(loc.X, loc.Y, loc.X + this.Bounds.Width, loc.Y + this.Bounds.Height);
			}
		}

		public bool Visible {
			get {
				return _visible;
			}
			set {
				_visible = value;
			}
		}
		private bool _visible = true;
		#endregion

		#region Methods

		/// <summary>
		/// Raises the PaintEvent for the control. Calling base.OnPaint is not required.
		/// </summary>
		public virtual void OnPaint(System.Windows.Forms.PaintEventArgs e) {
			// Every child in the container is cast to BaseElement, so only BaseElement instances
			// may be added, or painting throws InvalidCastException.
			foreach (BaseElement element in this.components.Components) {
				element.OnPaint(e);
			}
		}

		protected internal virtual void CalculateLayout(System.Drawing.Graphics g) {
			CalculateLayout(g, false);
		}

		protected internal virtual void CalculateLayout(System.Drawing.Graphics g, bool measureOnly) {
			foreach(BaseElement element in this.components.Components) {
				element.CalculateLayout(g, measureOnly);
			}
		}

		/// <summary>
		/// Will force size adjustment to children.
		/// </summary>
		public virtual void OnSizeChanged() {
			// Passes the size change down the tree, so each child recomputes its width from its
			// parent's new MaximumWidth.
			foreach(WindowlessControl element in this.components.Components) {
				element.OnSizeChanged();
			}
		}

		/// <summary>
		/// Called when the mouse enters the control.
		/// </summary>
		protected internal virtual void OnMouseEnter() { }

		/// <summary>
		/// Caleld when teh mouse leaves the control.
		/// </summary>
		protected internal virtual void OnMouseLeave() { }

		/// <summary>
		/// Called when the control is clicked.
		/// </summary>
		protected internal virtual void OnMouseClick(BaseElement sender) { }

		/// <summary>
		/// Removes all the elements from the control.
		/// </summary>
		public void RemoveAllElements() {
			if (this.components != null) {
				// Disposing the old container also disposes every child element in it. A new empty
				// container is then created so later adds still work.
				this.components.Dispose();
			}
			components =  new System.ComponentModel.Container();
		}

		/// <summary>
		/// Returns the top-most control given a point in host coordinates.
		/// </summary>
		public virtual WindowlessControl ControlFromPoint(System.Drawing.Point pt) {
			WindowlessControl child = null;

			// Searches children from last to first, because elements added later paint later and
			// so sit on top. The first child that reports a hit wins, and this element is only the
			// answer when no child contains the point.
			for(int i=Container.Components.Count-1;i>=0;i--) {
				WindowlessControl ctrl = (WindowlessControl)Container.Components[i];
				child = ctrl.ControlFromPoint(pt);
				if (child != null) {
					return child;
				}
			}
			if (this.ClientRectangle.Contains(pt)) {
				child = this;
			}
			return child;
		}

		/// <summary>
		/// Invalidates the client rectangle of the control, relative to the host control.
		/// </summary>
		public virtual void Invalidate(){
			InnerRichLabel ctrl = (InnerRichLabel)this.HostControl;
			if(ctrl!=null){
				Rectangle rect = this.ClientRectangle;
				// Inflating by the scroll bar sizes plus one pixel also clears edges that can be
				// missed when the host's scroll offset changes.
				rect.Inflate(SystemInformation.VerticalScrollBarWidth+1, SystemInformation.HorizontalScrollBarHeight+1);
				ctrl.Invalidate(rect);
			}
		}
		#endregion

		#region Dispose
		protected override void Dispose(bool disposing) {
			if(disposing) {
				// Marks the element disposed before its children go, so PositionInHost and
				// ClientRectangle throw from then on instead of using stale data.
				IsDisposed = true;
				if(components!=null) {
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
		protected bool IsDisposed;
		#endregion
	}
}
