using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.ComponentModel.Design;

namespace SYSALIN.Controls.Grid.Slider
{
    /// <summary>
    /// プログレス・バーの拡張コントロール
    /// </summary>
	public class ExProgressBar: Control
	{
		private int maximum = 100;
		private int minimum = 0;
		private int value = 0;
		private Rectangle barBounds = Rectangle.Empty;
		private EventHandler ValueChangedEvent;
		private Orientation orientation = Orientation.Horizontal;
		ProgressBarRendererBase renderer = new ProgressBarRendererXP();

        /// <summary>
        /// コンストラクタ
        /// </summary>
		public ExProgressBar()
        {
            Grid.LicenseCheck.Check();

			// Control style settings.
			this.SetStyle(ControlStyles.UserPaint, true);		 // Control paints. This requires overriding OnPaint().
			this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);	 // Ignore background erasure.
			// Double buffering together with user painting and WM_PAINT-only painting avoids
			// flicker. ResizeRedraw repaints the whole bar after a resize.
			this.SetStyle(ControlStyles.ResizeRedraw, true);
			this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
			this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
			// The default size is horizontal: 200 wide, 30 high.
			this.Width = 200;
			this.Height = 30;
		}

		/// <summary>
		/// Event called when the value is changed.
		/// </summary>
		public event EventHandler ValueChanged 
		{
			add { ValueChangedEvent += value; }
			remove { ValueChangedEvent -= value; }
		}

		/// <summary>
		/// Gets or sets the minimum value.
		/// </summary>
        [Category("Behavior")]
        [Description("Gets or sets the minimum value.")]
		[DefaultValue(0)]
		public int Minimum
		{ 
            // Minimumの取得
			get { return minimum; }	
			
            // Minimumの設定
			set
			{ 
                // 0未満 もしくは maximum以上の場合は、
                // プロパティを更新しない 
				if (this.minimum != value && value >= 0 && value < this.maximum)
				{
					// Raising the minimum pulls Value up through the Value setter, so ValueChanged fires.
					this.minimum = value;
					if(this.value < value) 
						Value = value;
					Invalidate();
				}
            }
        }

		/// <summary>
		/// Gets or sets the maximum value.
		/// </summary>
        [Category("Behavior")]
        [Description("Gets or sets the maximum value.")]
		[DefaultValue(100)]
		public int Maximum
		{ 
			get { return maximum; }	
			set
			{ 
				// Ignored unless at least 1 and above Minimum. Lowering it below Value goes
				// through the Value setter, so ValueChanged fires: value 80, Maximum 50 → Value
				// 50.
				if(this.maximum != value && value >= 1 && value > this.minimum) 
				{
					this.maximum = value;
					if(this.value > value)
						Value = this.maximum;
					else
						Invalidate();
				}
            }
        }

		/// <summary>
		/// Fire the 'ValueChanged' event.
		/// </summary>
		protected void FireValueChanged() 
		{
			if(ValueChangedEvent != null)
				ValueChangedEvent(this, EventArgs.Empty);
		}
		
		/// <summary>
		/// Gets or sets the current value.
		/// </summary>
        [Category("Behavior")]
        [Description("Gets or sets the current value.")]
		[DefaultValue(0)]
		public int Value
		{ 
			get { return this.value; }	
			set
			{
				if (this.value != value)
				{
					// Out-of-range input is clamped, not rejected: with 0..100, 150 becomes 100
					// and -5 becomes 0.
					if(value >= this.Maximum)
						this.value = this.Maximum;
					else if(value <= this.Minimum)
						this.value = this.Minimum;
					else
						this.value = value;
				
					this.Invalidate();
					this.FireValueChanged();
				}
			}
		}

		/// <summary>
		/// Gets or sets the controls orientation.
		/// </summary>
        [Category("Behavior")]
        [Description("Gets or sets the controls orientation")]
		[DefaultValue(Orientation.Horizontal)]
		public Orientation Orientation
		{
			get { return this.orientation; }
			set 
			{
				if(this.orientation != value)
				{
					this.orientation = value;
					// Swaps width and height so the bar turns with its orientation: 200x30 becomes
					// 30x200.
					this.Bounds = new Rectangle( this.Bounds.X, this.Bounds.Y, this.Bounds.Height, this.Bounds.Width );
					this.Invalidate();
				}
			}
		}

        /// <summary>
        /// ProgressBarのレンダー処理を取得／設定します
        /// </summary>
		public ProgressBarRendererBase Renderer
		{
			get { return this.renderer; }
			set 
			{
				this.renderer  = value;
				this.Invalidate();
			}
        }
		
        /// <summary>
        /// 画面を描画する処理
        /// </summary>
        /// <param name="e"></param>
		protected override void OnPaint(PaintEventArgs e)
		{
			this.renderer.DrawBar(e.Graphics, this.ClientRectangle, this.Orientation, this.Minimum, this.Maximum, this.Value);			
        }

	}
}
