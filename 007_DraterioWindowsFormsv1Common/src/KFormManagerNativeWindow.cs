/*
 * Replaces the system-drawn frame of a Form with a custom caption, border and caption buttons by
 * attaching to the form's window handle, and also paints the form's client background from a
 * KFormManager's style settings. The constructor stores the form and the manager and turns on
 * double buffering. InitializeWindow then creates the three caption buttons and hooks the form's
 * events, and InitializeNC attaches or releases the handle depending on ShouldDrawNC. Once
 * attached, WndProc intercepts non-client messages. Painting runs through PaintNonClientArea,
 * OnPaint, DrawFrame and DrawButtons into an off-screen bitmap, from which the form's Region is
 * built using Magenta as the key color. Mouse messages move the caption buttons between Default,
 * Hover and Pressed and trigger close, maximize and minimize; button rectangles computed by
 * SetButtonsProperties are shared by painting and by hit testing in GetButtonAtPos.
 */
namespace Draterio.Windows.Forms.v1.Common
{
  using System;
  using System.IO;
  using System.Text;
  using Microsoft.Win32;
  using System.Windows.Forms;
  using System.Windows.Forms.VisualStyles;
  using System.Drawing;
  using System.Drawing.Design;
  using System.Drawing.Imaging;
  using System.Drawing.Drawing2D;
  using Draterio.Windows.Forms.v1.Common.Properties;
  using System.Reflection;
  using System.Runtime.InteropServices;
  using System.Security;
  using System.Security.Permissions;

  /// <summary>
  /// Represents a base class binding the FormManager to the Form MetaData
  /// </summary>
  public class KFormManagerNativeWindow : NativeWindow, IDisposable
  {
    #region Imports

    [DllImport("User32.dll")]
    public static extern IntPtr GetParent(IntPtr hwnd);

    [DllImport("User32.dll")]
    public static extern int GetWindowText(IntPtr hWnd, StringBuilder lpString, int nMaxCount);

    /// <summary>
    /// Used by PaintNonClientArea to get a device context for the whole window, caption and borders
    /// included, rather than only the client area.
    /// </summary>
    [DllImport("User32.dll")]
    public static extern IntPtr GetDCEx(IntPtr hwnd, IntPtr hrgn, int flags);

    [DllImport("User32.dll")]
    public static extern IntPtr GetWindowDC(IntPtr hwnd);

    [DllImport("User32.dll")]
    public static extern bool EnumChildWindows(IntPtr hWndParent, EnumChildProc lpEnumFunc, IntPtr lParam);

    [DllImport("User32.dll")]
    public static extern Int32 GetClassName(IntPtr hWnd, StringBuilder lpClassName, Int32 nMaxCount);

    /// <summary>
    /// Used by Refresh to send WM_NCPAINT synchronously; it is declared void, so whatever result
    /// the message returns is discarded.
    /// </summary>
    [DllImport("User32.dll")]
    public static extern void SendMessage(IntPtr hwnd, Int32 msg, IntPtr wParam, IntPtr lParam);

    /// <summary>
    /// A DC obtained from GetDCEx has to be handed back through this call, which PaintNonClientArea
    /// does after painting.
    /// </summary>
    [DllImport("User32.dll")]
    internal static extern int ReleaseDC(IntPtr hWnd, IntPtr hDC);

    /// <summary>
    /// Passing empty strings for both arguments turns visual styles off for the window, so the
    /// system stops drawing a themed frame over the custom one; passing null for both restores the
    /// default theme.
    /// </summary>
    [DllImport("Uxtheme.dll", CharSet = CharSet.Auto)]
    internal static extern int SetWindowTheme(IntPtr hWnd, String subAppName, String subIdList);

    /// <summary>
    /// With PreserveSig set to false, a failing HRESULT is thrown as an exception and the
    /// function's output flag becomes the bool return value; ShouldDrawNC calls it only when the OS
    /// major version is at least 6.
    /// </summary>
    [DllImport("dwmapi.dll", PreserveSig = false)]
    public static extern bool DwmIsCompositionEnabled();

    #endregion Imports

    #region Constants

    /// <summary>
    /// Refresh sends this message by hand, and WndProc answers it with the custom painter instead
    /// of the default frame drawing.
    /// </summary>
    private const int WM_NCPAINT = 0x85;

    // WParam is if activated and nonactivated
    private const int WM_NCACTIVATE = 0x86;

    #endregion Constants

    #region Delegates

    /// <summary>
    /// Represents a delegate for EnumChildWindows
    /// </summary>
    public delegate bool EnumChildProc(IntPtr hwnd, IntPtr lParam);

    #endregion Delegates

    #region Fields

    /// <summary>
    /// The form whose frame is drawn. It stays null if the constructor received a null argument,
    /// and WndProc then passes every message straight to the default procedure.
    /// </summary>
    private Form MyParentForm;

    /// <summary>
    /// Source of every style switch read here: DrawNCArea, DrawClientArea, VisualStyle, the color
    /// schemes, padding, corner shapes and background styles.
    /// </summary>
    private KFormManager MyFormManager;

    /// <summary>
    /// Selects the active or inactive color set in DrawFrame and DrawButtons; it starts true and is
    /// updated from WM_NCACTIVATE unless KFormManager.IsDropDownEnabled is set.
    /// </summary>
    private Boolean MyFormActive = true;

    /// <summary>
    /// The three caption buttons are created in InitializeWindow, laid out by SetButtonsProperties,
    /// and read by painting and hit testing; the handlers that touch them assume InitializeWindow
    /// has already run.
    /// </summary>
    private KCaptionButton MyCloseButton;

    private KCaptionButton MyMaximizeButton;

    private KCaptionButton MyMinimizeButton;

    /// <summary>
    /// Off-screen image of the frame. It starts at 1x1 so the first OnPaint sees a size mismatch,
    /// reallocates it at the form's size and rebuilds the Region.
    /// </summary>
    private Bitmap MyFormBitmap = new Bitmap(1, 1);

    /// <summary>
    /// Size at which the form's icon is drawn in the caption; GetTextRectangle also reserves this
    /// width in front of the caption text.
    /// </summary>
    private Size MyCaptionIconSize = new Size(16, 16);

    /// <summary>
    /// False until the first mouse move after the pointer enters. That first move only marks the
    /// pointer as inside and repaints, and later moves do the hover hit testing. It is cleared on
    /// mouse leave, after Maximize or Minimize clicks, and for some system commands in WndProc.
    /// </summary>
    private Boolean IsMouseInForm;

    /// <summary>
    /// The button under the pointer at the last move or click. A button-up only performs a click if
    /// it lands on this same button, and double clicks are swallowed while it is set.
    /// </summary>
    private KCaptionButton MyLastActiveButton;

    /// <summary>
    /// MDI client found on the form, if there is one; its Paint event is routed to parent_Paint so
    /// the custom background also shows behind MDI children.
    /// </summary>
    private MdiClient MyMdiClient;

    /// <summary>
    /// Set by a non-client left button down on an enabled caption button, and cleared on button up
    /// or mouse leave; while it is set, a button the pointer moves onto shows as Pressed instead of
    /// Hover.
    /// </summary>
    private Boolean IsMouseDown;

    /// <summary>
    /// True once TrackMouseEvent has been armed, so the request is made once per entry. Mouse leave
    /// clears it, and the next move arms tracking again.
    /// </summary>
    private Boolean IsMouseTracking;

    /// <summary>
    /// Set by ApplyCustomPaint once the theme has been stripped on a supported OS; nothing in this
    /// class sets it back to false.
    /// </summary>
    private Boolean applyCustomPaint;

    /// <summary>
    /// Shared painter. Its Colors property is reassigned from the manager's current scheme right
    /// before each use, because the scheme can change between paints.
    /// </summary>
    private Office2007Painter MyOffice2007Painter = new Office2007Painter();

    #endregion Fields

    #region .ctor

    /// <summary>
    /// Only stores the references and enables double buffering. The caller must still call
    /// InitializeWindow to create the buttons and hook events; handle creation then reaches
    /// InitializeNC through OnHandleCreated. With a null argument, the fields are left null.
    /// </summary>
    public KFormManagerNativeWindow(Form parentForm, KFormManager parentKFormManager)
    {
      if (parentForm == null || parentKFormManager == null)
      {
        // Need a form and a Formmanager to continue
        return;
      }

      this.MyFormManager = parentKFormManager;

      this.MyParentForm = parentForm;

      // SetStyle is protected on Control, so DoubleBufferControl reaches it through reflection;
      // this reduces flicker when parent_Paint fills the client area.
      this.DoubleBufferControl(this.MyParentForm);
    }

    #endregion .ctor

    #region Methods

    /// <summary>
    /// Refreshes the Control
    /// </summary>
    public virtual void Refresh()
    {
      // Reading Handle would force the handle to be created, so the frame repaint is requested
      // only for a form whose handle already exists and which is not disposed.
      if (this.MyParentForm.IsHandleCreated && !this.MyParentForm.IsDisposed)
      {
        // The message goes through the form's window procedure. When this object is attached to
        // the handle, WndProc receives it and repaints the whole frame through PaintNonClientArea.
        SendMessage(this.MyParentForm.Handle, WM_NCPAINT, IntPtr.Zero, IntPtr.Zero);
      }
    }

    /// <summary>
    /// Initialized the Window with the Default Buttons
    /// </summary>
    public void InitializeWindow()
    {
      // The buttons are created first because every handler hooked below, and WndProc once
      // attached, reads them without checking for null.
      this.MyCloseButton = new KCaptionButton(CaptionButtonTypes.Close, this.MyParentForm);

      this.MyMaximizeButton = new KCaptionButton(CaptionButtonTypes.Maximize, this.MyParentForm);

      this.MyMinimizeButton = new KCaptionButton(CaptionButtonTypes.Minimize, this.MyParentForm);

      // Hooks HandleCreated and HandleDestroyed. If the form's handle already exists,
      // HandleCreated will not fire for it, and InitializeNC then has to be called directly.
      this.SetHandles(this.MyParentForm);

      // Picks up an MdiClient that was added before this call; any added later arrive through
      // ControlAdded.
      this.CheckMdiClient();

      this.MyParentForm.Load += new EventHandler(this.MyNativeWindow_Load);

      this.MyParentForm.Resize += new EventHandler(this.parent_Resize);

      this.MyParentForm.Paint += new PaintEventHandler(this.parent_Paint);

      this.MyParentForm.StyleChanged += new EventHandler(this.parent_StyleChanged);

      // ControlAdded and ControlRemoved keep MyMdiClient and its Paint hook in step with the
      // form's controls.
      this.MyParentForm.ControlAdded += new ControlEventHandler(MyParentForm_ControlAdded);

      this.MyParentForm.ControlRemoved += new ControlEventHandler(MyParentForm_ControlRemoved);

      // The Layout handler only acts for MenuStripDockStyle, where the painted area depends on the
      // docked children.
      this.MyParentForm.Layout += new LayoutEventHandler(MyParentForm_Layout);

      this.MyParentForm.TextChanged += new EventHandler(MyParentForm_TextChanged);

      // Computes the initial button visibility, state, size and position from the form's
      // ControlBox, MinimizeBox, MaximizeBox and border style.
      this.SetButtonsProperties();
    }

    /// <summary>
    /// Sets the Caption Rectangles
    /// </summary>
    private void SetButtonsProperties()
    {
      // Recomputes everything from the form each time it runs, because DrawFrame calls it on every
      // frame paint and parent_Resize on each resize. Without a control box, all three buttons are
      // hidden.
      if (!this.MyParentForm.ControlBox)
      {
        this.MyCloseButton.Visible = false;

        this.MyMinimizeButton.Visible = false;

        this.MyMaximizeButton.Visible = false;
      }
      else
      {
        this.MyCloseButton.Visible = true;

        this.MyMinimizeButton.Visible = true;

        this.MyMaximizeButton.Visible = true;

        // Minimize is hidden when neither box is available or the form is a tool window, and stays
        // visible but Disabled when only MinimizeBox is off. For example, with MinimizeBox false,
        // MaximizeBox true and a Sizable border, the outer test passes and the inner one fails, so
        // Minimize becomes Disabled.
        if (!this.MyParentForm.MinimizeBox || this.MyParentForm.FormBorderStyle == FormBorderStyle.FixedToolWindow || this.MyParentForm.FormBorderStyle == FormBorderStyle.SizableToolWindow)
        {
          if (!this.MyParentForm.MaximizeBox || this.MyParentForm.FormBorderStyle == FormBorderStyle.FixedToolWindow || this.MyParentForm.FormBorderStyle == FormBorderStyle.SizableToolWindow)
          {
            this.MyMinimizeButton.Visible = false;
          }
          else
          {
            this.MyMinimizeButton.State = ControlStates.Disabled;
          }
        }
        else if (this.MyMinimizeButton.State == ControlStates.Disabled)
        {
          this.MyMinimizeButton.State = ControlStates.Default;
        }

        // The same rule mirrored for Maximize: hidden when neither box is usable or for a tool
        // window, and Disabled when only MaximizeBox is off.
        if (!this.MyParentForm.MaximizeBox || this.MyParentForm.FormBorderStyle == FormBorderStyle.FixedToolWindow || this.MyParentForm.FormBorderStyle == FormBorderStyle.SizableToolWindow)
        {
          if (!this.MyParentForm.MinimizeBox || this.MyParentForm.FormBorderStyle == FormBorderStyle.FixedToolWindow || this.MyParentForm.FormBorderStyle == FormBorderStyle.SizableToolWindow)
          {
            this.MyMaximizeButton.Visible = false;
          }
          else
          {
            this.MyMaximizeButton.State = ControlStates.Disabled;
          }
        }
        else if (this.MyMaximizeButton.State == ControlStates.Disabled)
        {
          this.MyMaximizeButton.State = ControlStates.Default;
        }
      }

      if (this.MyParentForm.ControlBox)
      {
        // CalculateButtonSize fills in Size, which the Location arithmetic below depends on, so it
        // has to run first.
        this.MyCloseButton.CalculateButtonSize();

        Int32 verticalScrollWidth = 0;
        if (this.MyParentForm.VerticalScroll.Visible)
        {
          verticalScrollWidth = SystemInformation.VerticalScrollBarWidth;
        }
        // Half of the width the frame adds beyond the client area, after removing a visible
        // vertical scrollbar, is used as the bottom border thickness. For example, a
        // 416-pixel-wide form with a 400-pixel client width and no scrollbar gives 8.
        Int32 hBorderThickness = (this.MyParentForm.Width - this.MyParentForm.ClientSize.Width - verticalScrollWidth) / 2;
        Int32 horizontalScrollWidth = 0;
        if (this.MyParentForm.HorizontalScroll.Visible)
        {
          horizontalScrollWidth = SystemInformation.HorizontalScrollBarHeight;
        }
        // Caption height is whatever part of the height is not taken by the client area, the
        // bottom border or a horizontal scrollbar. With Height 300, client height 262 and a border
        // of 8, the caption is 30 pixels.
        Rectangle captionRectangle = new Rectangle(0, 0, this.MyParentForm.Width, this.MyParentForm.Height - this.MyParentForm.ClientRectangle.Height - hBorderThickness - horizontalScrollWidth);
        // Close is placed against the right edge and centred vertically in the caption. For
        // Sizable forms it is inset by the sizing frame width; for the listed fixed and
        // tool-window styles it is inset by twice the fixed frame width.
        switch (this.MyParentForm.FormBorderStyle)
        {
          case FormBorderStyle.Sizable:
            this.MyCloseButton.Location = new Point(this.MyParentForm.Width - this.MyCloseButton.Size.Width - SystemInformation.FrameBorderSize.Width, (captionRectangle.Height - this.MyCloseButton.Size.Height) / 2);
            break;
          case FormBorderStyle.None:
          case FormBorderStyle.FixedSingle:
          case FormBorderStyle.Fixed3D:
          case FormBorderStyle.FixedDialog:
          case FormBorderStyle.FixedToolWindow:
          case FormBorderStyle.SizableToolWindow:
            this.MyCloseButton.Location = new Point(this.MyParentForm.Width - this.MyCloseButton.Size.Width - SystemInformation.FixedFrameBorderSize.Width * 2, (captionRectangle.Height - this.MyCloseButton.Size.Height) / 2);
            break;
        }

        // Tool windows and forms with neither box get empty rectangles for Maximize and Minimize.
        // A zero-size Rectangle contains no point, so GetButtonAtPos cannot match them.
        if (!this.MyParentForm.MaximizeBox && !this.MyParentForm.MinimizeBox || (this.MyParentForm.FormBorderStyle == FormBorderStyle.FixedToolWindow || this.MyParentForm.FormBorderStyle == FormBorderStyle.SizableToolWindow))
        {
          this.MyMaximizeButton.Location = Point.Empty;

          this.MyMinimizeButton.Location = Point.Empty;

          this.MyMaximizeButton.Size = Size.Empty;

          this.MyMinimizeButton.Size = Size.Empty;
        }
        else
        {
          this.MyMaximizeButton.CalculateButtonSize();

          this.MyMinimizeButton.CalculateButtonSize();

          // Buttons are laid out right to left, with Maximize directly left of Close and Minimize
          // directly left of Maximize. With Close at X 380 and 26 wide, and Maximize 26 wide,
          // Maximize lands at 354 and Minimize at 328.
          this.MyMaximizeButton.Location = this.MyCloseButton.Location - new Size(this.MyCloseButton.Size.Width, 0);

          this.MyMinimizeButton.Location = this.MyMaximizeButton.Location - new Size(this.MyMaximizeButton.Size.Width, 0);
        }
      }
      else
      {
        // Without a control box, all three buttons become empty rectangles at the origin, so
        // nothing in the caption is hit-tested or reserved for them.
        this.MyCloseButton.Location = Point.Empty;

        this.MyMaximizeButton.Location = Point.Empty;

        this.MyMinimizeButton.Location = Point.Empty;

        this.MyCloseButton.Size = Size.Empty;

        this.MyMaximizeButton.Size = Size.Empty;

        this.MyMinimizeButton.Size = Size.Empty;
      }
    }

    /// <summary>
    /// Setups the API calls to apply Custompaint
    /// </summary>
    /// <returns></returns>
    public Boolean ApplyCustomPaint()
    {
      // On the first call, the window theme is stripped on version 5.1 or later and true is
      // returned. Once the flag is true, later calls take the else branch, restore the default
      // theme and still return true.
      if (!this.applyCustomPaint)
      {
        this.applyCustomPaint = false;

        OperatingSystem MyOSVersion = Environment.OSVersion;

        // Version 5.1 or later means major 5 with minor at least 1, or any major of 6 and above.
        // On 5.0 the flag stays false and the theme is not touched.
        if ((MyOSVersion.Version.Major == 5 && MyOSVersion.Version.Minor >= 1) || MyOSVersion.Version.Major >= 6)
        {
          // The try keeps a failure to load or call Uxtheme.dll from escaping; the flag is set
          // afterwards in either case.
          try
          {
            SetWindowTheme(this.MyParentForm.Handle, "", "");
          }
          catch
          {
            // Compatibilty reasons
          }

          this.applyCustomPaint = true;
        }
      }
      else
      {
        try
        {
          SetWindowTheme(this.MyParentForm.Handle, null, null);
        }
        catch
        {
          // Compatibilty reasons
        }
      }

      return this.applyCustomPaint;
    }

    /// <summary>
    /// The caption text is painted by DrawFrame, so a title change needs a frame repaint; this
    /// handler checks only DrawNCArea, not the full ShouldDrawNC.
    /// </summary>
    private void MyParentForm_TextChanged(Object sender, EventArgs e)
    {
      if (this.MyFormManager.DrawNCArea)
      {
        this.Refresh();
      }
    }

    /// <summary>
    /// In MenuStripDockStyle the painted background is the space left by docked controls, so any
    /// layout change can move it; this forces a client repaint.
    /// </summary>
    private void MyParentForm_Layout(Object sender, LayoutEventArgs e)
    {
      if (this.MyFormManager.ClientAreaDefinition == FormClientAreaDefinitions.MenuStripDockStyle)
      {
        this.MyParentForm.Invalidate();
      }
    }

    /// <summary>
    /// Implements the Custom Paint Method
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void parent_Paint(Object sender, PaintEventArgs e)
    {
      // Also serves the MdiClient's Paint event, so sender may be either the form or its
      // MdiClient, and the bounds come from whichever raised the event.
      if (this.MyFormManager.DrawClientArea)
      {
        Rectangle clientArea = ((Control)sender).ClientRectangle;

        // MenuStripDockStyle shrinks the area by the form's docked children; otherwise the
        // manager's ClientAreaPadding is subtracted. With a 400x300 client and padding 10 on every
        // side, the area becomes X 10, Y 10, 380x280.
        if (this.MyFormManager.ClientAreaDefinition == FormClientAreaDefinitions.MenuStripDockStyle)
        {
          clientArea = this.CalculateClientRectangle(clientArea);
        }
        else
        {
          clientArea.X += this.MyFormManager.ClientAreaPadding.Left;

          clientArea.Y += this.MyFormManager.ClientAreaPadding.Top;

          clientArea.Height -= this.MyFormManager.ClientAreaPadding.Top + this.MyFormManager.ClientAreaPadding.Bottom;

          clientArea.Width -= this.MyFormManager.ClientAreaPadding.Left + this.MyFormManager.ClientAreaPadding.Right;
        }

        // Padding or docked controls can leave a zero or negative size, and a LinearGradientBrush
        // cannot be built on an empty rectangle, so painting is skipped in that case.
        if (clientArea.Width > 0 && clientArea.Height > 0)
        {
          switch (this.MyFormManager.VisualStyle)
          {
            case ControlVisualStyles.Office2007:
              // Colors is refreshed here too, because the painter is shared with the frame drawing
              // and the scheme can change at any time.
              Office2007Schemes formOffice2007Scheme = this.MyFormManager.FormOffice2007Scheme;

              switch (formOffice2007Scheme)
              {
                case Office2007Schemes.ClassicBlue:
                case Office2007Schemes.ModernBlue:
                  this.MyOffice2007Painter.Colors = new Office2007BlueColors();
                  break;

                case Office2007Schemes.ClassicBlack:
                case Office2007Schemes.ModernBlack:
                  this.MyOffice2007Painter.Colors = new Office2007BlackColors();
                  break;

                case Office2007Schemes.ClassicSilver:
                case Office2007Schemes.ModernSilver:
                  this.MyOffice2007Painter.Colors = new Office2007SilverColors();
                  break;
              }

              // Modern schemes use the painter's own Word2007 background; Classic schemes use a
              // two-color gradient at the BackgroundStyle's GradientAngle.
              switch (this.MyFormManager.FormOffice2007Scheme)
              {
                case Office2007Schemes.ModernBlue:
                case Office2007Schemes.ModernSilver:
                case Office2007Schemes.ModernBlack:
                  this.MyOffice2007Painter.DrawWord2007Background(e.Graphics, clientArea);
                  break;

                case Office2007Schemes.ClassicBlue:
                case Office2007Schemes.ClassicSilver:
                case Office2007Schemes.ClassicBlack:
                  LinearGradientBrush classicBackledgeBrush = new LinearGradientBrush(clientArea, this.MyOffice2007Painter.Colors.Word2007BackgroundLineColor, this.MyOffice2007Painter.Colors.Word2007BackgroundColor, this.MyFormManager.BackgroundStyle.GradientAngle);

                  e.Graphics.FillRectangle(classicBackledgeBrush, clientArea);

                  classicBackledgeBrush.Dispose();
                  break;
              }

              break;
            
            // Office2003 and Custom hand all background drawing to BackgroundStyle. Any other
            // VisualStyle value paints no fill here but still gets the background image below.
            case ControlVisualStyles.Office2003:
              this.MyFormManager.BackgroundStyle.PaintOffice2003(e.Graphics, clientArea, this.MyFormManager.FormOffice2003Scheme, ControlStates.Default);
              break;

            case ControlVisualStyles.Custom:
              this.MyFormManager.BackgroundStyle.Paint(e.Graphics, clientArea);
              break;
          }

          // Fires the Background Image Paint
          this.MyFormManager.BackgroundImageStyle.Paint(e.Graphics, clientArea, ((Control)sender).RightToLeft, e.ClipRectangle);
        }
      }

      // Fires the Event
      this.MyFormManager.RaiseAfterPaint(sender, e);
    }

    /// <summary>
    /// Repaints the frame once the form has loaded, when custom frame drawing applies.
    /// </summary>
    private void MyNativeWindow_Load(Object sender, EventArgs e)
    {
      if (this.ShouldDrawNC())
      {
        this.Refresh();
      }
    }

    /// <summary>
    /// Button positions depend on the form's width, so they are recomputed before the frame
    /// repaint. The client area and its children are invalidated either way, because the background
    /// is stretched over the whole area.
    /// </summary>
    private void parent_Resize(Object sender, EventArgs e)
    {
      if (this.ShouldDrawNC())
      {
        this.SetButtonsProperties();

        this.Refresh();
      }

      // Invalidate so the custom Form gets repainted correctly
      this.MyParentForm.Invalidate(true);
    }

    /// <summary>
    /// A style change can alter the border style or the box flags, and so the frame, which is
    /// repainted here.
    /// </summary>
    private void parent_StyleChanged(Object sender, EventArgs e)
    {
      if (this.ShouldDrawNC())
      {
        this.Refresh();
      }
    }

    /// <summary>
    /// Evaluates what the CaptionButton did
    /// </summary>
    /// <param name="MyButton"></param>
    private void CaptionButtonClick(KCaptionButton MyButton)
    {
      // Called from WndProc on a button-up over the same button that took the preceding
      // button-down or was last hovered.
      switch (MyButton.ButtonType)
      {
        case CaptionButtonTypes.Close:
          this.MyParentForm.Close();
          break;
        case CaptionButtonTypes.Maximize:
          // Maximize toggles between Maximized and Normal. IsMouseInForm is cleared because the
          // frame moves under the pointer, so the next move only registers the pointer again
          // before hover testing resumes.
          this.MyParentForm.WindowState = this.MyParentForm.WindowState == FormWindowState.Maximized ? FormWindowState.Normal : FormWindowState.Maximized;
          this.IsMouseInForm = false;
          this.MyMaximizeButton.State = ControlStates.Default;
          break;
        case CaptionButtonTypes.Minimize:
          // The button is reset and the frame repainted while the window is still visible, before
          // the state changes to Minimized.
          MyButton.State = ControlStates.Default;
          this.Refresh();
          this.MyParentForm.WindowState = FormWindowState.Minimized;
          this.IsMouseInForm = false;
          break;
      }
      this.MyLastActiveButton = null;
    }

    /// <summary>
    /// When the form gets an MdiClient, it is double buffered and its background is painted by
    /// parent_Paint like the form's.
    /// </summary>
    private void MyParentForm_ControlAdded(Object sender, ControlEventArgs e)
    {
      if (e.Control is MdiClient)
      {
        this.MyMdiClient = (MdiClient)e.Control;

        this.DoubleBufferControl(this.MyMdiClient);

        // parent_Paint reads its bounds from the sender, so the MDI area gets the same background
        // fill as the form.
        e.Control.Paint += new PaintEventHandler(parent_Paint);
      }
    }

    private void MyParentForm_ControlRemoved(Object sender, ControlEventArgs e)
    {
      if (e.Control is MdiClient)
      {
        // Removing the handler with a new delegate instance works because delegate equality
        // compares the target object and the method.
        this.MyMdiClient.Paint -= new PaintEventHandler(parent_Paint);

        this.MyMdiClient = null;
      }
    }

    /// <summary>
    /// Initializes the Non-Client Area
    /// </summary>
    public void InitializeNC()
    {
      // When the custom frame applies, this object attaches to the form's handle and strips the
      // theme; otherwise it detaches and undoes those changes so the system frame returns.
      if (this.ShouldDrawNC())
      {
        try
        {
          // Shrinking the cached bitmap to 1x1 forces the next OnPaint to rebuild both the bitmap
          // and the form's Region at the current size.
          if (this.MyFormBitmap != null)
          {
            this.MyFormBitmap.Dispose();

            this.MyFormBitmap = new Bitmap(1, 1);
          }

          // From here on, every message for the form passes through WndProc first.
          this.AssignHandle(this.MyParentForm.Handle);

          SetWindowTheme(this.MyParentForm.Handle, "", "");
        }
        catch
        {
          // Compatibilty reasons :-/
        }
      }
      else
      {
        try
        {
          // Detaching first stops WndProc from painting the custom frame while the theme and
          // region are being restored.
          this.ReleaseHandle();

          SetWindowTheme(this.MyParentForm.Handle, null, null);

          // Clearing the transparency key and the Region lets the form stop following the custom
          // frame's outline.
          this.MyParentForm.TransparencyKey = Color.Empty;

          // The Region is read before being cleared, so it can be disposed once the form no longer
          // uses it.
          Region formRegion = this.MyParentForm.Region;

          this.MyParentForm.Region = null;

          if (formRegion != null)
          {
            formRegion.Dispose();
          }
        }
        catch
        {
          // Compatibilty reasons :-/
        }
      }
    }

    /// <summary>
    /// Determines if the Non-Client Area should be drawn
    /// </summary>
    /// <returns></returns>
    private Boolean ShouldDrawNC()
    {
      // Gate used by most paths: the manager must ask for frame drawing, and visual styles must be
      // supported by the OS and enabled by the user.
      if (!this.MyFormManager.DrawNCArea)
      {
        return false;
      }

      // Check for the Windows Theme
      if (!VisualStyleInformation.IsSupportedByOS || !VisualStyleInformation.IsEnabledByUser)
      {
        return false;
      }

      // Check if running under Vista and the glass effect is enabled, than NevDrawNC
      if (this.MyFormManager.DetectVistaGlass && Environment.OSVersion.Version.Major >= 6)
      {
        // On version 6 and later with DetectVistaGlass set, the answer depends only on
        // composition: true when it is off, false when it is on. The VisualStyle and border checks
        // below are not reached.
        return !DwmIsCompositionEnabled();
      }

      // Otherwise, only the Office2007 style with a visible border gets a custom frame.
      if (this.MyFormManager.VisualStyle != ControlVisualStyles.Office2007)
      {
        return false;
      }

      if (this.MyParentForm.FormBorderStyle == FormBorderStyle.None)
      {
        return false;
      }

      return true;
    }

    /// <summary>
    /// Checks the form for an MdiClient Window
    /// </summary>
    private void CheckMdiClient()
    {
      // Stops at the first MdiClient found among the form's direct controls.
      foreach (Control control in this.MyParentForm.Controls)
      {
        if (control is MdiClient)
        {
          this.MyMdiClient = (MdiClient)control;

          this.DoubleBufferControl(this.MyMdiClient);

          control.Paint += new PaintEventHandler(parent_Paint);

          break;
        }
      }
    }

    /// <summary>
    /// Double Buffers the Control (that would be a Form)
    /// </summary>
    private void DoubleBufferControl(Control MyControl)
    {
      // SetStyle is protected on Control, so it is invoked through reflection. If reflection on
      // non-public members raises a SecurityException, the control simply stays as it was.
      try
      {
        Type myControlType = typeof(Control);

        BindingFlags bindFlags = BindingFlags.Instance | BindingFlags.NonPublic;

        MethodInfo setStyleMethod = myControlType.GetMethod("SetStyle", bindFlags);

        // OptimizedDoubleBuffer together with AllPaintingInWmPaint paints through a buffer during
        // WM_PAINT and skips separate background erasing, which cuts flicker of the gradient
        // background.
        setStyleMethod.Invoke(MyControl, new object[] { ControlStyles.OptimizedDoubleBuffer, true });

        setStyleMethod.Invoke(MyControl, new object[] { ControlStyles.AllPaintingInWmPaint, true });
      }
      catch (SecurityException)
      {
        // Do Nothing
      }
    }

    /// <summary>
    /// Event fired when the handle for the parent window is
    /// created.
    /// </summary>
    /// <param name="sender">Not Used.</param>
    /// <param name="e">Not Used.</param>
    internal void OnHandleCreated(Object sender, EventArgs e)
    {
      // A form property change that recreates the handle produces a new window, so attaching and
      // stripping the theme have to be redone for it.
      if (this.ShouldDrawNC())
      {
        this.InitializeNC();
      }
    }

    /// <summary>
    /// Event fired when the handle for the parent window is
    /// destroyed.
    /// </summary>
    /// <param name="sender">Not Used.</param>
    /// <param name="e">Not Used.</param>
    internal void OnHandleDestroyed(Object sender, EventArgs e)
    {
      // NativeWindow has to let go of a destroyed handle; when HandleCreated fires again,
      // InitializeNC attaches to the new one.
      this.ReleaseHandle();
    }

    /// <summary>
    /// Sets the handle events for the parent window.
    /// </summary>
    /// <param name="parent"></param>
    private void SetHandles(Control parent)
    {
      parent.HandleCreated += new EventHandler(this.OnHandleCreated);

      parent.HandleDestroyed += new EventHandler(this.OnHandleDestroyed);
    }

    // Paints the non-client area.
    private void PaintNonClientArea(ref Message m)
    {
      // DCX_WINDOW gives a DC for the whole window, DCX_CACHE takes it from the system cache, and
      // DCX_CLIPSIBLINGS keeps drawing off overlapping sibling windows. No region flag is set, so
      // the zero region argument is not used.
      const Int32 DCX_WINDOW = 0x00000001;
      const Int32 DCX_CACHE = 0x00000002;

      const Int32 DCX_CLIPSIBLINGS = 0x00000010;

      IntPtr hDC = GetDCEx(m.HWnd, IntPtr.Zero, DCX_CLIPSIBLINGS | DCX_WINDOW | DCX_CACHE);
      // GetDCEx returns zero when it fails, and then nothing is painted for this message.
      if (hDC != IntPtr.Zero)
      {
        var graphics = Graphics.FromHdc(hDC);

        graphics.SmoothingMode = SmoothingMode.None;

        // OnPaint draws the frame into the off-screen bitmap and copies it onto this DC in a
        // single call.
        this.OnPaint(graphics);

        ReleaseDC(m.HWnd, hDC);

        graphics.Dispose();
      }
    }

    protected override void WndProc(ref Message m)
    {
      // Without a form, the subclass stays transparent and forwards every message.
      if (this.MyParentForm == null)
      {
        base.WndProc(ref m);

        return;
      }

      // Checked on every message because the manager's settings and the composition state can
      // change while attached; when the answer is no, the default procedure draws the normal
      // frame.
      if (!this.ShouldDrawNC())
      {
        base.WndProc(ref m);

        return;
      }

      const Int32 WM_SETTEXT = 0xC;
      const Int32 WM_NCCREATE = 0x81;

      const Int32 WM_NCMOUSEMOVE = 0xA0;
      const Int32 WM_MOUSEMOVE = 0x200;

      const Int32 WM_NCLBUTTONUP = 0xA2;
      const Int32 WM_NCLBUTTONDOWN = 0xA1;
      const Int32 WM_NCLBUTTONDBLCLK = 0xA3;

      const Int32 WM_NCUAHDRAWCAPTION = 0xAE;

      const Int32 WM_NCMOUSELEAVE = 0x2A2;
      const Int32 WM_MOUSELEAVE = 0x2A3;

      switch (m.Msg)
      {
        // Enables different activate
        case WM_NCACTIVATE:

          // A minimized window keeps the default activation handling, so no custom frame is
          // painted for it.
          if (this.MyParentForm.WindowState == FormWindowState.Minimized)
          {
            base.WndProc(ref m);

            return;
          }

          // Don't do it for DropDownMenus --> flickers like crazy
          if (!KFormManager.IsDropDownEnabled)
          {
            // A wParam of 1 means the window has become active, which selects the active colors in
            // DrawFrame and DrawButtons.
            this.MyFormActive = m.WParam == (IntPtr)0x1;
          }

          this.PaintNonClientArea(ref m);

          // Returning nonzero without calling the default procedure lets activation proceed while
          // keeping the system from drawing its own caption over the custom one.
          m.Result = (IntPtr)0x1;

          break;
        case WM_SETTEXT:

          // The default procedure stores the new title first and may redraw the system caption, so
          // the custom frame is painted afterwards.
          base.WndProc(ref m);

          this.PaintNonClientArea(ref m);

          break;
        case WM_NCLBUTTONDBLCLK:

          // Swallow double clicks on a caption button
          if (this.MyLastActiveButton == null)
          {
            // Passed on only when no caption button is recorded as last active, so a double click
            // on the plain caption still gets default handling while one on a button does not.
            base.WndProc(ref m);
          }

          break;
        case WM_NCUAHDRAWCAPTION:

          // Suppress the themed caption drawing
          break;
        case WM_NCMOUSELEAVE:
        case WM_MOUSELEAVE:

          // Leaving the window clears hover and press tracking and returns all three buttons to
          // Default before the frame is repainted.
          this.IsMouseInForm = false;

          this.IsMouseTracking = false;

          this.IsMouseDown = false;

          this.MyCloseButton.State = ControlStates.Default;

          this.MyMaximizeButton.State = ControlStates.Default;

          this.MyMinimizeButton.State = ControlStates.Default;

          this.MyLastActiveButton = null;

          // Default processing runs before the repaint, so the custom frame is the last thing
          // drawn.
          base.WndProc(ref m);

          this.PaintNonClientArea(ref m);

          break;
        case WM_NCMOUSEMOVE:
        case WM_MOUSEMOVE:

          // Leave messages only arrive after TrackMouseEvent has been armed, so it is requested
          // once per entry and re-armed after each leave.
          if (!this.IsMouseTracking)
          {
            // start "WM_MOUSELEAVE" message
            NativeMethods.TRACKMOUSEEVENT tme = new NativeMethods.TRACKMOUSEEVENT();

            tme.dwFlags = 0x00000013;
            tme.hwndTrack = this.Handle;

            if (NativeMethods._TrackMouseEvent(tme))
            {
              // we are now in tracking mode
              this.IsMouseTracking = true;

              m.Result = IntPtr.Zero;
            }
          }

          if (this.MyParentForm.Site != null && this.MyParentForm.Site.DesignMode)
          {
            // No hownercolour effects in DesignMode
            base.WndProc(ref m);

            return;
          }

          // The first move after entering only marks the pointer as inside and repaints; button
          // hit testing starts with the next move.
          if (this.IsMouseInForm)
          {
            // The position is converted to coordinates relative to the window's top-left corner,
            // the space in which the button rectangles are stored.
            Point mouseLocation = this.GetLocationLParam(m.LParam);

            KCaptionButton activeButton = this.GetButtonAtPos(mouseLocation);

            Boolean needUpdate = false;

            if (activeButton != null)
            {
              // A disabled button under the pointer does not take hover; instead, a previous
              // button still shown as Hover or Pressed is reset.
              if (activeButton.State != ControlStates.Disabled)
              {
                // If we are not mouse downed, so we should update to a hovering state

                // If mouse is down, and not over last active button, let's update the button to
                // a Pressed state.
                if (activeButton != null && activeButton != this.MyLastActiveButton && activeButton.State != ControlStates.Hover && activeButton.State != ControlStates.Pressed)
                {
                  if (this.IsMouseDown)
                  {
                    activeButton.State = ControlStates.Pressed;
                  }
                  else
                  {
                    activeButton.State = ControlStates.Hover;
                  }

                  needUpdate = true;
                }

                // Moving straight from one button to another resets the previous one.
                if (this.MyLastActiveButton != activeButton && this.MyLastActiveButton != null)
                {
                  this.MyLastActiveButton.State = ControlStates.Default;

                  needUpdate = true;
                }

                this.MyLastActiveButton = activeButton;
              }
              else if (this.MyLastActiveButton != null && (this.MyLastActiveButton.State == ControlStates.Hover || this.MyLastActiveButton.State == ControlStates.Pressed))
              {
                this.MyLastActiveButton.State = ControlStates.Default;

                needUpdate = true;
              }
            }
            else
            {
              // Off every button, the last active button goes back to Default unless it is
              // disabled or hidden, and the tracking is cleared.
              if (this.MyLastActiveButton != null)
              {
                if (this.MyLastActiveButton.State != ControlStates.Disabled && this.MyLastActiveButton.Visible)
                {
                  this.MyLastActiveButton.State = ControlStates.Default;
                }

                this.MyLastActiveButton = null;

                needUpdate = true;
              }
            }

            // A state change is painted at once and the message is consumed without default
            // processing.
            if (needUpdate)
            {
              this.PaintNonClientArea(ref m);

              return;
            }

            // Moves over a button that need no repaint are consumed; moves elsewhere in the window
            // go to the default procedure.
            if (activeButton == null)
            {
              base.WndProc(ref m);
            }
          }
          else
          {
            this.IsMouseInForm = true;

            this.PaintNonClientArea(ref m);
          }

          break;

        case WM_NCLBUTTONUP:
        case WM_NCLBUTTONDOWN:

          // On a sited form in design mode, clicks go to the default procedure and the custom
          // button handling below is bypassed. Forms without a Site fall through to it.
          if (this.MyParentForm.Site != null && this.MyParentForm.Site.DesignMode)
          {
            base.WndProc(ref m);

            return;
          }

          // IsMouseDown is cleared on any button-up, including one released away from the buttons.
          if (m.Msg == WM_NCLBUTTONUP)
          {
            this.IsMouseDown = false;
          }

          Point locationMouse = this.GetLocationLParam(m.LParam);

          KCaptionButton myCaption = this.GetButtonAtPos(locationMouse);

          // Disabled buttons and clicks outside all buttons fall through to the else branch.
          if (myCaption != null && myCaption.State != ControlStates.Disabled)
          {
            // A button-down only presses the button. The action fires on the button-up, and only
            // if that button-up lands on the button recorded as last active.
            if (m.Msg == WM_NCLBUTTONDOWN)
            {
              myCaption.State = ControlStates.Pressed;

              this.IsMouseDown = true;
            }
            else if (this.MyLastActiveButton == myCaption)
            {
              myCaption.State = ControlStates.Hover;

              this.CaptionButtonClick(myCaption);
            }

            this.PaintNonClientArea(ref m);

            // The message is consumed, so the default procedure never sees clicks on the custom
            // buttons.
            m.Result = (IntPtr)1;
          }
          else
          {
            // For a maximized form, clicks away from the buttons are consumed as well. For other
            // forms the default procedure handles them, for example to start a drag, and the frame
            // is repainted afterwards.
            if (this.MyParentForm.WindowState == FormWindowState.Maximized)
            {
              this.PaintNonClientArea(ref m);

              m.Result = (IntPtr)1;
            }
            else
            {
              base.WndProc(ref m);

              this.PaintNonClientArea(ref m);
            }
          }

          // Remembered for the next button-up and for swallowing double clicks; it is null when
          // the click missed every button.
          this.MyLastActiveButton = myCaption;

          break;
        case WM_NCCREATE:

          this.PaintNonClientArea(ref m);

          base.WndProc(ref m);

          break;
        case WM_NCPAINT:

          if (this.ShouldDrawNC())
          {
            this.PaintNonClientArea(ref m);

            // Returning 1 without default processing means the system frame is not drawn at all;
            // the custom image covers the whole window.
            m.Result = (IntPtr)1;
          }
          else
          {
            base.WndProc(ref m);
          }

          break;
        case 274:
          Int32 wparam = (Int32)m.WParam;
          // The wParam values are compared exactly as given. For these commands, the
          // pointer-inside flag is cleared so the next move starts fresh, and the message then
          // gets normal processing.
          if (wparam == 61728 || wparam == 61730)
          {
            this.IsMouseInForm = false;
          }
          if (m.WParam == (IntPtr)61488)
          {
            this.IsMouseInForm = false;
          }

          base.WndProc(ref m);
          break;
        default:
          base.WndProc(ref m);
          break;
      }
    }

    /// <summary>
    /// Gets a Location out of the WndProc Message
    /// </summary>
    /// <param name="lParam"></param>
    /// <returns></returns>
    private Point GetLocationLParam(IntPtr lParam)
    {
      // The low and high words of lParam hold the screen X and Y as signed values. For example,
      // lParam 0x00C80064 gives x = 100 and y = 200.
      Int32 x = unchecked((Int16)(lParam.ToInt64() & 0xFFFF));

      // Each word is read as a signed 16-bit value, so points on monitors left of or above the
      // primary one come out negative.
      Int32 y = unchecked((Int16)((lParam.ToInt64() >> 16) & 0xFFFF));

      return this.ScreenToWindow(new Point(x, y));
    }

    /// <summary>
    /// Gets the Position in the Formclient (Form not the Client)
    /// </summary>
    /// <param name="scrPoint"></param>
    /// <returns></returns>
    private Point ScreenToWindow(Point scrPoint)
    {
      // Subtracting the form's Location gives window-relative coordinates. For example, a point at
      // 500,120 on a form located at 100,100 becomes 400,20.
      Point windowLocation = this.MyParentForm.Location;
      return new Point(scrPoint.X - windowLocation.X, scrPoint.Y - windowLocation.Y);
    }

    /// <summary>
    /// Gets the Rectangle of the What Button)
    /// </summary>
    /// <param name="p"></param>
    /// <returns></returns>
    private KCaptionButton GetButtonAtPos(Point p)
    {
      // We need this because the Captionbuttons are always drawn from front to rear
      Point mouseLocation = Point.Empty;

      Rectangle buttonRect = Rectangle.Empty;

      // Calculate the relative MouseLocation
      if (this.MyParentForm.RightToLeft == RightToLeft.Yes && this.MyParentForm.RightToLeftLayout)
      {
        // With mirrored right-to-left layout, X is flipped against the form width; a point 20
        // pixels from the left edge of a 400-wide form is tested as X 380.
        mouseLocation = new Point(this.MyParentForm.Width - p.X, p.Y);
      }
      else
      {
        mouseLocation = p;
      }

      // Closebutton
      buttonRect = new Rectangle(this.MyCloseButton.Location, this.MyCloseButton.Size);

      // Buttons are tested in the order Close, Maximize, Minimize, and the first rectangle
      // containing the point wins.
      if (buttonRect.Contains(mouseLocation))
      {
        return this.MyCloseButton;
      }

      // MaxButton
      buttonRect = new Rectangle(this.MyMaximizeButton.Location, this.MyMaximizeButton.Size);

      if (buttonRect.Contains(mouseLocation))
      {
        return this.MyMaximizeButton;
      }

      // MinButton
      buttonRect = new Rectangle(this.MyMinimizeButton.Location, this.MyMinimizeButton.Size);

      if (buttonRect.Contains(mouseLocation))
      {
        return this.MyMinimizeButton;
      }

      // Null means the point lies over none of the three buttons.
      return null;
    }

    /// <summary>
    /// Returns the Rectangle of the Clientarea of the Form
    /// </summary>
    /// <returns></returns>
    private Rectangle GetFormClientRectangle()
    {
      Rectangle windowRect = new Rectangle(this.MyParentForm.Location, this.MyParentForm.Size);

      if (this.MyParentForm.IsMdiChild)
      {
        windowRect = this.MyParentForm.RectangleToScreen(windowRect);
      }

      Rectangle clientRect = this.MyParentForm.RectangleToScreen(MyParentForm.ClientRectangle);

      return new Rectangle(clientRect.Left - windowRect.Left, clientRect.Top - windowRect.Top, clientRect.Width, clientRect.Height);
    }

    /// <summary>
    /// Paint Method
    /// </summary>
    /// <param name="g"></param>
    protected virtual void OnPaint(Graphics g)
    {
      // Draws into the cached bitmap and copies it to the window in one call, so the frame appears
      // without flicker. The bitmap is reallocated only when the form size changes, and only then
      // is the Region rebuilt.
      Boolean needNewRegion = false;

      if (this.MyFormBitmap.Size != MyParentForm.Size)
      {
        this.MyFormBitmap.Dispose();

        // A new 32-bit bitmap starts with every pixel zero; DrawFrame then paints the caption, the
        // borders and the magenta areas into it.
        this.MyFormBitmap = new Bitmap(MyParentForm.Size.Width, MyParentForm.Size.Height, PixelFormat.Format32bppPArgb);

        needNewRegion = true;
      }

      Graphics MyFormGraphics = Graphics.FromImage(MyFormBitmap);

      try
      {
        this.DrawFrame(MyFormGraphics);

        // The bitmap is copied at its natural size with its top-left at the window origin.
        g.DrawImageUnscaled(this.MyFormBitmap, Point.Empty);

        if (needNewRegion)
        {
          if (this.MyParentForm.Region != null)
          {
            this.MyParentForm.Region.Dispose();
          }

          // The window shape is built from the new bitmap with Magenta passed as the key color;
          // DrawFrame fills the caption and bottom strip with magenta before painting the border
          // path over them.
          this.MyParentForm.Region = BitmapRegion.ConvertBitmapToRegion(this.MyFormBitmap, Color.Magenta, TransparencyMode.ColorKeyTransparent);
        }
      }
      finally
      {
        if (MyFormGraphics != null)
        {
          MyFormGraphics.Dispose();
        }
      }
    }

    /// <summary>
    /// Draws the Form
    /// </summary>
    protected virtual void DrawFrame(Graphics MyGraphics)
    {
      // Nothing is drawn for a borderless form.
      if (this.MyParentForm.FormBorderStyle == FormBorderStyle.None)
      {
        return;
      }

      // Outline of the whole window built from the manager's corner shapes. It is filled directly,
      // and clipped per band for the two caption gradients.
      GraphicsPath borderPath = this.GetBorderPath(this.MyParentForm.Size, Point.Empty);

      // Button layout is recomputed on every paint, so DrawButtons and GetButtonAtPos both see the
      // current positions.
      this.SetButtonsProperties();

      Office2007Schemes formOffice2007Scheme = this.MyFormManager.FormOffice2007Scheme;

      switch (formOffice2007Scheme)
      {
        case Office2007Schemes.ClassicBlue:
        case Office2007Schemes.ModernBlue:
          this.MyOffice2007Painter.Colors = new Office2007BlueColors();
          break;

        case Office2007Schemes.ClassicBlack:
        case Office2007Schemes.ModernBlack:
          this.MyOffice2007Painter.Colors = new Office2007BlackColors();
          break;

        case Office2007Schemes.ClassicSilver:
        case Office2007Schemes.ModernSilver:
          this.MyOffice2007Painter.Colors = new Office2007SilverColors();
          break;
      }

      // Start the Drawing of the Titlebar
      Rectangle fullCaptionRectangle = Rectangle.Empty;

      Int32 verticalScrollWidth = 0;

      if (this.MyParentForm.VerticalScroll.Visible)
      {
        verticalScrollWidth = SystemInformation.VerticalScrollBarWidth;
      }
      // Same bottom border and caption height calculation as in SetButtonsProperties; the two have
      // to match for the buttons to be centred in the painted caption.
      Int32 hBorderThickness = (this.MyParentForm.Width - this.MyParentForm.ClientSize.Width - verticalScrollWidth) / 2;

      Int32 horizontalScrollWidth = 0;

      if (this.MyParentForm.HorizontalScroll.Visible)
      {
        horizontalScrollWidth = SystemInformation.HorizontalScrollBarHeight;
      }

      fullCaptionRectangle = new Rectangle(0, 0, this.MyParentForm.Width, this.MyParentForm.Height - this.MyParentForm.ClientRectangle.Height - hBorderThickness - horizontalScrollWidth);

      // Calculate the "third" for the gradient
      Int32 captionThird = fullCaptionRectangle.Height / 3;

      // For captions 12 pixels or taller, the remainder of the division is subtracted again,
      // making the upper band shorter. A 31-pixel caption gives 10 minus 1, so the upper band is 9
      // pixels and the lower band 22.
      if (captionThird > 3)
      {
        captionThird -= fullCaptionRectangle.Height % 3;
      }

      // The whole caption strip is painted magenta first, and only the parts inside the border
      // path are painted over, so the top corners outside the rounded path keep the key color.
      MyGraphics.FillRectangle(Brushes.Magenta, fullCaptionRectangle);

      // Upper part of CaptionGradient
      if (captionThird > 0 && this.MyParentForm.Width > 0)
      {
        LinearGradientBrush captionUpperGradient = null;

        Rectangle captionUpperRectangle = new Rectangle(0, 0, this.MyParentForm.Width, captionThird);

        // Clipping to the band and then filling the border path gives each gradient band the
        // rounded outline of the window.
        MyGraphics.SetClip(captionUpperRectangle);

        if (this.MyFormActive)
        {
          // An angle of 90 degrees runs each gradient from the top of its band to the bottom.
          captionUpperGradient = new LinearGradientBrush(captionUpperRectangle, this.MyOffice2007Painter.Colors.CaptionActiveGradientUpBegin, this.MyOffice2007Painter.Colors.CaptionActiveGradientUpEnd, 90.0f);
        }
        else
        {
          captionUpperGradient = new LinearGradientBrush(captionUpperRectangle, this.MyOffice2007Painter.Colors.CaptionDeActiveGradientUpBegin, this.MyOffice2007Painter.Colors.CaptionDeActiveGradientUpEnd, 90.0f);
        }

        MyGraphics.FillPath(captionUpperGradient, borderPath);

        captionUpperGradient.Dispose();

        MyGraphics.ResetClip();
      }

      if (this.MyParentForm.Width > 0 && fullCaptionRectangle.Height - captionThird > 0)
      {
        LinearGradientBrush captionBackgroundBrush = null;

        Rectangle captionBackgroundRectangle = new Rectangle(0, captionThird, this.MyParentForm.Width, fullCaptionRectangle.Height - captionThird);

        MyGraphics.SetClip(captionBackgroundRectangle);

        if (this.MyFormActive)
        {
          captionBackgroundBrush = new LinearGradientBrush(captionBackgroundRectangle, this.MyOffice2007Painter.Colors.CaptionActiveGradientDownBegin, this.MyOffice2007Painter.Colors.CaptionActiveGradientDownEnd, 90.0f);
        }
        else
        {
          captionBackgroundBrush = new LinearGradientBrush(captionBackgroundRectangle, this.MyOffice2007Painter.Colors.CaptionDeActiveGradientDownBegin, this.MyOffice2007Painter.Colors.CaptionDeActiveGradientDownEnd, 90.0f);
        }

        MyGraphics.FillPath(captionBackgroundBrush, borderPath);

        captionBackgroundBrush.Dispose();

        MyGraphics.ResetClip();
      }

      SolidBrush formBorderIn = null;

      if (this.MyFormActive)
      {
        formBorderIn = new SolidBrush(this.MyOffice2007Painter.Colors.FormActiveBorderIn);
      }
      else
      {
        formBorderIn = new SolidBrush(this.MyOffice2007Painter.Colors.FormDeActiveBorderIn);
      }

      Rectangle cornerRectangle = Rectangle.Empty;

      // The left and right strips below the caption use the sizing frame width for sizable styles
      // and the fixed frame width for the others.
      switch (this.MyParentForm.FormBorderStyle)
      {
        case FormBorderStyle.Sizable:
        case FormBorderStyle.SizableToolWindow:
          MyGraphics.FillRectangle(formBorderIn, new Rectangle(0, fullCaptionRectangle.Height, SystemInformation.FrameBorderSize.Width, this.MyParentForm.Height - fullCaptionRectangle.Height));

          MyGraphics.FillRectangle(formBorderIn, new Rectangle(this.MyParentForm.Width - SystemInformation.FrameBorderSize.Width, fullCaptionRectangle.Height, SystemInformation.FrameBorderSize.Width, this.MyParentForm.Height - fullCaptionRectangle.Height));

          cornerRectangle = new Rectangle(0, this.MyParentForm.Height - SystemInformation.FrameBorderSize.Height, this.MyParentForm.Width, this.MyParentForm.Height);
          break;
        case FormBorderStyle.None:
        case FormBorderStyle.FixedSingle:
        case FormBorderStyle.Fixed3D:
        case FormBorderStyle.FixedDialog:
        case FormBorderStyle.FixedToolWindow:
          MyGraphics.FillRectangle(formBorderIn, new Rectangle(0, fullCaptionRectangle.Height, SystemInformation.FixedFrameBorderSize.Width, this.MyParentForm.Height - fullCaptionRectangle.Height));

          MyGraphics.FillRectangle(formBorderIn, new Rectangle(this.MyParentForm.Width - SystemInformation.FixedFrameBorderSize.Width, fullCaptionRectangle.Height, SystemInformation.FixedFrameBorderSize.Width, this.MyParentForm.Height - fullCaptionRectangle.Height));

          cornerRectangle = new Rectangle(0, this.MyParentForm.Height - SystemInformation.FixedFrameBorderSize.Height, this.MyParentForm.Width, this.MyParentForm.Height - SystemInformation.FixedFrameBorderSize.Height);
          break;
      }

      // The bottom strip is cleared to magenta and then refilled inside the border path, so the
      // bottom corners are cut by the same key color as the top ones.
      MyGraphics.SetClip(cornerRectangle);

      MyGraphics.FillRectangle(Brushes.Magenta, cornerRectangle);

      MyGraphics.FillPath(formBorderIn, borderPath);

      MyGraphics.ResetClip();

      Pen formBorderInLine = new Pen(formBorderIn);

      // A line in the inner border color marks the last row of the caption, separating it from the
      // client area.
      MyGraphics.DrawLine(formBorderInLine, 0, fullCaptionRectangle.Height - 1, this.MyParentForm.Width, fullCaptionRectangle.Height - 1);

      formBorderInLine.Dispose();

      formBorderIn.Dispose();

      Pen formBorderOut = null;

      if (this.MyFormActive)
      {
        formBorderOut = new Pen(this.MyOffice2007Painter.Colors.FormActiveBorderOut);
      }
      else
      {
        formBorderOut = new Pen(this.MyOffice2007Painter.Colors.FormDeActiveBorderOut);
      }

      // The outer border is stroked last along the same path, outlining the shape over the caption
      // and side fills.
      MyGraphics.DrawPath(formBorderOut, borderPath);

      borderPath.Dispose();

      // Draw the Text
      Font captionFont = new Font("Segoe UI", 10);

      // Caption text stays on one line, is vertically centred, and is cut with an ellipsis when it
      // does not fit the width left by GetTextRectangle.
      StringFormat textFormat = new StringFormat();

      textFormat.Alignment = StringAlignment.Near;

      textFormat.LineAlignment = StringAlignment.Center;

      textFormat.FormatFlags |= StringFormatFlags.NoWrap;

      textFormat.Trimming = StringTrimming.EllipsisCharacter;

      SolidBrush textColorBrush = null;

      if (this.MyFormActive)
      {
        textColorBrush = new SolidBrush(this.MyOffice2007Painter.Colors.FormCaptionActiveFontColor);
      }
      else
      {
        textColorBrush = new SolidBrush(this.MyOffice2007Painter.Colors.FormCaptionDeActiveFontColor);
      }

      // The icon is drawn only for standard border styles with a control box; tool windows show
      // only the text.
      switch (this.MyParentForm.FormBorderStyle)
      {
        case FormBorderStyle.Sizable:
        case FormBorderStyle.FixedSingle:
        case FormBorderStyle.Fixed3D:
        case FormBorderStyle.FixedDialog:
          if (this.MyParentForm.ControlBox)
          {
            MyGraphics.DrawIcon(this.MyParentForm.Icon, this.GetIconRectangle(fullCaptionRectangle));
          }

          // Right-to-left text without mirrored layout is drawn right to left inside the same
          // rectangle.
          if (this.MyParentForm.RightToLeft == RightToLeft.Yes && !this.MyParentForm.RightToLeftLayout)
          {
            textFormat.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
          }

          MyGraphics.DrawString(this.MyParentForm.Text, captionFont, textColorBrush, this.GetTextRectangle(fullCaptionRectangle), textFormat);
          break;
        case FormBorderStyle.None:
        case FormBorderStyle.FixedToolWindow:
        case FormBorderStyle.SizableToolWindow:
          if (this.MyParentForm.RightToLeft == RightToLeft.Yes && !this.MyParentForm.RightToLeftLayout)
          {
            textFormat.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
          }

          MyGraphics.DrawString(this.MyParentForm.Text, captionFont, textColorBrush, this.GetTextRectangle(fullCaptionRectangle), textFormat);
          break;
      }

      textColorBrush.Dispose();

      textFormat.Dispose();

      captionFont.Dispose();

      // Buttons are drawn last so they sit on top of the caption gradient and the text.
      this.DrawButtons(MyGraphics);
    }

    /// <summary>
    /// Gets the Icon Rectangle
    /// </summary>
    /// <param name="MyCaptionRectangle"></param>
    /// <returns></returns>
    private Rectangle GetIconRectangle(Rectangle MyCaptionRectangle)
    {
      // The icon sits just inside the left frame, using the sizing width for Sizable and the fixed
      // width otherwise, and is centred vertically. With a 30-pixel caption and a 16-pixel icon, Y
      // is (30 - 16) / 2 = 7.
      switch (this.MyParentForm.FormBorderStyle)
      {
        case FormBorderStyle.Sizable:
          Size window = SystemInformation.FrameBorderSize;

          return new Rectangle(new Point(window.Width, (MyCaptionRectangle.Height - this.MyCaptionIconSize.Height) / 2), this.MyCaptionIconSize);
      }
      return new Rectangle(new Point(SystemInformation.FixedFrameBorderSize.Width, (MyCaptionRectangle.Height - this.MyCaptionIconSize.Height) / 2), this.MyCaptionIconSize);
    }

    /// <summary>
    /// Gets the Textdrawingrectangle
    /// </summary>
    /// <param name="MyCaptionRectangle"></param>
    /// <returns></returns>
    private RectangleF GetTextRectangle(Rectangle MyCaptionRectangle)
    {
      // For standard styles, the text starts after the frame and the icon slot, and its width
      // excludes the frame on both sides and every button present. For a 400-wide caption with
      // frame 4, icon 16 and three 26-pixel buttons, the text starts at X 20 and is 400 - 78 - 16
      // - 8 = 298 wide.
      RectangleF textRectangle = RectangleF.Empty;

      switch (this.MyParentForm.FormBorderStyle)
      {
        case FormBorderStyle.FixedSingle:
        case FormBorderStyle.Fixed3D:
        case FormBorderStyle.FixedDialog:
        case FormBorderStyle.Sizable:
          if (this.MyParentForm.ControlBox)
          {
            // With neither box, only the Close width is reserved, because Maximize and Minimize
            // have empty sizes in that case.
            if (!this.MyParentForm.MaximizeBox && !this.MyParentForm.MinimizeBox)
            {
              Size size = SystemInformation.FrameBorderSize;

              textRectangle = new RectangleF(size.Width + MyCaptionRectangle.X + this.MyCaptionIconSize.Width, MyCaptionRectangle.Y, MyCaptionRectangle.Width - this.MyCloseButton.Size.Width - this.MyCaptionIconSize.Width - SystemInformation.FrameBorderSize.Width * 2, MyCaptionRectangle.Height);
            }
            else
            {
              Size size = SystemInformation.FrameBorderSize;

              textRectangle = new RectangleF(size.Width + MyCaptionRectangle.X + this.MyCaptionIconSize.Width, MyCaptionRectangle.Y, MyCaptionRectangle.Width - this.MyCloseButton.Size.Width - this.MyMinimizeButton.Size.Width - this.MyMaximizeButton.Size.Width - this.MyCaptionIconSize.Width - SystemInformation.FrameBorderSize.Width * 2, MyCaptionRectangle.Height);
            }
          }
          else
          {
            // Without a control box all button sizes are empty, so the Close width terms add
            // nothing here.
            Size size = SystemInformation.FrameBorderSize;

            textRectangle = new RectangleF(size.Width + MyCaptionRectangle.X + this.MyCloseButton.Size.Width, MyCaptionRectangle.Y, MyCaptionRectangle.Width - this.MyCloseButton.Size.Width - SystemInformation.FrameBorderSize.Width * 2, MyCaptionRectangle.Height);
          }
          break;
        case FormBorderStyle.None:
        case FormBorderStyle.FixedToolWindow:
        case FormBorderStyle.SizableToolWindow:
          if (this.MyParentForm.ControlBox)
          {
            Size size = SystemInformation.FixedFrameBorderSize;

            textRectangle = new RectangleF(size.Width + MyCaptionRectangle.X, MyCaptionRectangle.Y, MyCaptionRectangle.Width - this.MyCloseButton.Size.Width - SystemInformation.FixedFrameBorderSize.Width * 2, MyCaptionRectangle.Height);
          }
          else
          {
            // A tool window without a control box gives the text the whole caption.
            textRectangle = new RectangleF(MyCaptionRectangle.X, MyCaptionRectangle.Y, MyCaptionRectangle.Width, MyCaptionRectangle.Height);
          }
          break;
      }
      return textRectangle;
    }

    /// <summary>
    /// Draws the Captionbuttons
    /// </summary>
    protected virtual void DrawButtons(Graphics g)
    {
      // Only the Office2007 style draws buttons. Each visible button gets a hover or pressed
      // background from the painter and then the scheme's glyph centred in its rectangle: normal
      // when the form is active, greyed when it is inactive or the button is disabled.
      if (this.MyFormManager.VisualStyle == ControlVisualStyles.Office2007)
      {
        Boolean onBlack = false;

        Office2007Schemes formOffice2007FormScheme = this.MyFormManager.FormOffice2007Scheme;

        switch (formOffice2007FormScheme)
        {
          case Office2007Schemes.ClassicBlue:
          case Office2007Schemes.ModernBlue:
            this.MyOffice2007Painter.Colors = new Office2007BlueColors();
            break;

          case Office2007Schemes.ClassicBlack:
          case Office2007Schemes.ModernBlack:
            this.MyOffice2007Painter.Colors = new Office2007BlackColors();
            // Black schemes set the flag that is passed to DrawCaptionButton for every button.
            onBlack = true;
            break;

          case Office2007Schemes.ClassicSilver:
          case Office2007Schemes.ModernSilver:
            this.MyOffice2007Painter.Colors = new Office2007SilverColors();
            break;
        }

        if (this.MyCloseButton.Visible)
        {
          if (this.MyCloseButton.State != ControlStates.Disabled)
          {
            // The Default state draws no background, only the glyph.
            switch (this.MyCloseButton.State)
            {
              case ControlStates.Hover:
                this.MyOffice2007Painter.DrawCaptionButton(g, new Rectangle(this.MyCloseButton.Location, this.MyCloseButton.Size), CaptionButtonState.Hover, onBlack);
                break;
              case ControlStates.Pressed:
                this.MyOffice2007Painter.DrawCaptionButton(g, new Rectangle(this.MyCloseButton.Location, this.MyCloseButton.Size), CaptionButtonState.Pressed, onBlack);
                break;
            }

            Image closeButton = null;

            Office2007Schemes formOffice2007Scheme = this.MyFormManager.FormOffice2007Scheme;

            switch (formOffice2007Scheme)
            {
              case Office2007Schemes.ClassicBlack:
              case Office2007Schemes.ModernBlack:
                closeButton = Resources.Office2007BlackCloseButton;
                break;

              case Office2007Schemes.ClassicSilver:
              case Office2007Schemes.ModernSilver:
                closeButton = Resources.Office2007SilverCloseButton;
                break;

              default:
                closeButton = Resources.Office2007BlueCloseButton;
                break;
            }

            // The glyph is centred in the button: a 26-wide button at X 380 with a 12-wide image
            // draws the image at X 387.
            if (MyFormActive)
            {
              g.DrawImage(closeButton,
                      this.MyCloseButton.Location.X + (this.MyCloseButton.Size.Width - closeButton.Width) / 2,
                      this.MyCloseButton.Location.Y + (this.MyCloseButton.Size.Height - closeButton.Height) / 2,
                      closeButton.Width,
                      closeButton.Height);
            }
            else
            {
              // When the form is inactive, the glyph is greyed even though the button itself is
              // enabled.
              ControlPaint.DrawImageDisabled(g,
                              closeButton, 
                              this.MyCloseButton.Location.X + (this.MyCloseButton.Size.Width - closeButton.Width) / 2,
                              this.MyCloseButton.Location.Y + (this.MyCloseButton.Size.Height - closeButton.Height) / 2,
                              Color.Transparent);
            }
          }
          else
          {
            // A disabled Close still shows its glyph, greyed and without any background.
            Image closeButton = null;

            Office2007Schemes formOffice2007Scheme = this.MyFormManager.FormOffice2007Scheme;

            switch (formOffice2007Scheme)
            {
              case Office2007Schemes.ClassicBlack:
              case Office2007Schemes.ModernBlack:
                closeButton = Resources.Office2007BlackCloseButton;
                break;

              case Office2007Schemes.ClassicSilver:
              case Office2007Schemes.ModernSilver:
                closeButton = Resources.Office2007SilverCloseButton;
                break;

              default:
                closeButton = Resources.Office2007BlueCloseButton;
                break;
            }

            ControlPaint.DrawImageDisabled(g,
                                    closeButton, 
                                    this.MyCloseButton.Location.X + (this.MyCloseButton.Size.Width - closeButton.Width) / 2,
                                    this.MyCloseButton.Location.Y + (this.MyCloseButton.Size.Height - closeButton.Height) / 2,
                                    Color.Transparent);
          }
        }

        if (this.MyMinimizeButton.Visible)
        {
          if (this.MyMinimizeButton.State != ControlStates.Disabled)
          {
            switch (this.MyMinimizeButton.State)
            {
              case ControlStates.Hover:
                this.MyOffice2007Painter.DrawCaptionButton(g, new Rectangle(this.MyMinimizeButton.Location, this.MyMinimizeButton.Size), CaptionButtonState.Hover, onBlack);
                break;
              case ControlStates.Pressed:
                this.MyOffice2007Painter.DrawCaptionButton(g, new Rectangle(this.MyMinimizeButton.Location, this.MyMinimizeButton.Size), CaptionButtonState.Pressed, onBlack);
                break;
            }

            Image minimizeButton = null;

            Office2007Schemes formOffice2007Scheme = this.MyFormManager.FormOffice2007Scheme;

            switch (formOffice2007Scheme)
            {
              case Office2007Schemes.ClassicBlack:
              case Office2007Schemes.ModernBlack:
                minimizeButton = Resources.Office2007BlackMinimizeButton;
                break;

              case Office2007Schemes.ClassicSilver:
              case Office2007Schemes.ModernSilver:
                minimizeButton = Resources.Office2007SilverMinimizeButton;
                break;

              default:
                minimizeButton = Resources.Office2007BlueMinimizeButton;
                break;
            }

            if (this.MyFormActive)
            {
              g.DrawImage(minimizeButton,
                      this.MyMinimizeButton.Location.X + (this.MyMinimizeButton.Size.Width - minimizeButton.Width) / 2,
                      this.MyMinimizeButton.Location.Y + (this.MyMinimizeButton.Size.Height - minimizeButton.Height) / 2,
                      minimizeButton.Width,
                      minimizeButton.Height);
            }
            else
            {
              ControlPaint.DrawImageDisabled(g,
                              minimizeButton,
                              this.MyMinimizeButton.Location.X + (this.MyMinimizeButton.Size.Width - minimizeButton.Width) / 2,
                              this.MyMinimizeButton.Location.Y + (this.MyMinimizeButton.Size.Height - minimizeButton.Height) / 2,
                              Color.Transparent);
            }
          }
          else
          {
            Image minimizeButton = null;

            Office2007Schemes formOffice2007Scheme = this.MyFormManager.FormOffice2007Scheme;

            switch (formOffice2007Scheme)
            {
              case Office2007Schemes.ClassicBlack:
              case Office2007Schemes.ModernBlack:
                minimizeButton = Resources.Office2007BlackMinimizeButton;
                break;

              case Office2007Schemes.ClassicSilver:
              case Office2007Schemes.ModernSilver:
                minimizeButton = Resources.Office2007SilverMinimizeButton;
                break;

              default:
                minimizeButton = Resources.Office2007BlueMinimizeButton;
                break;
            }

            ControlPaint.DrawImageDisabled(g,
                                    minimizeButton,
                                    this.MyMinimizeButton.Location.X + (this.MyMinimizeButton.Size.Width - minimizeButton.Width) / 2,
                                    this.MyMinimizeButton.Location.Y + (this.MyMinimizeButton.Size.Height - minimizeButton.Height) / 2,
                                    Color.Transparent);
          }
        }

        if (this.MyMaximizeButton.Visible)
        {
          if (this.MyMaximizeButton.State != ControlStates.Disabled)
          {
            switch (this.MyMaximizeButton.State)
            {
              case ControlStates.Hover:
                this.MyOffice2007Painter.DrawCaptionButton(g, new Rectangle(this.MyMaximizeButton.Location, this.MyMaximizeButton.Size), CaptionButtonState.Hover, onBlack);
                break;
              case ControlStates.Pressed:
                this.MyOffice2007Painter.DrawCaptionButton(g, new Rectangle(this.MyMaximizeButton.Location, this.MyMaximizeButton.Size), CaptionButtonState.Pressed, onBlack);
                break;
            }

            Image maximizeButton = null;

            Office2007Schemes formOffice2007Scheme = this.MyFormManager.FormOffice2007Scheme;

            switch (formOffice2007Scheme)
            {
              case Office2007Schemes.ClassicBlack:
              case Office2007Schemes.ModernBlack:
                // While the form is maximized, the restore glyph replaces the maximize glyph.
                if (this.MyParentForm.WindowState == FormWindowState.Maximized)
                {
                  maximizeButton = Resources.Office2007BlackNormalButton;
                }
                else
                {
                  maximizeButton = Resources.Office2007BlackMaximizeButton;
                }
                break;

              case Office2007Schemes.ClassicSilver:
              case Office2007Schemes.ModernSilver:
                if (this.MyParentForm.WindowState == FormWindowState.Maximized)
                {
                  maximizeButton = Resources.Office2007SilverNormalButton;
                }
                else
                {
                  maximizeButton = Resources.Office2007SilverMaximizeButton;
                }
                break;

              default:
                if (this.MyParentForm.WindowState == FormWindowState.Maximized)
                {
                  maximizeButton = Resources.Office2007BlueNormalButton;
                }
                else
                {
                  maximizeButton = Resources.Office2007BlueMaximizeButton;
                }
                break;

            }

            if (this.MyFormActive)
            {
              g.DrawImage(maximizeButton,
                  this.MyMaximizeButton.Location.X + (this.MyMaximizeButton.Size.Width - maximizeButton.Width) / 2,
                  this.MyMaximizeButton.Location.Y + (this.MyMaximizeButton.Size.Height - maximizeButton.Height) / 2,
                  maximizeButton.Width,
                  maximizeButton.Height);
            }
            else
            {
              ControlPaint.DrawImageDisabled(g,
                              maximizeButton,
                              this.MyMaximizeButton.Location.X + (this.MyMaximizeButton.Size.Width - maximizeButton.Width) / 2,
                              this.MyMaximizeButton.Location.Y + (this.MyMaximizeButton.Size.Height - maximizeButton.Height) / 2,
                              Color.Transparent);
            }
          }
          else
          {
            Image maximizeButton = null;

            // A disabled Maximize picks its glyph by the same scheme and window-state rules, but
            // always draws it greyed.
            switch (this.MyFormManager.FormOffice2007Scheme)
            {
              case Office2007Schemes.ClassicBlack:
              case Office2007Schemes.ModernBlack:
                if (this.MyParentForm.WindowState == FormWindowState.Maximized)
                {
                  maximizeButton = Resources.Office2007BlackNormalButton;
                }
                else
                {
                  maximizeButton = Resources.Office2007BlackMaximizeButton;
                }
                break;

              case Office2007Schemes.ClassicSilver:
              case Office2007Schemes.ModernSilver:
                if (this.MyParentForm.WindowState == FormWindowState.Maximized)
                {
                  maximizeButton = Resources.Office2007SilverNormalButton;
                }
                else
                {
                  maximizeButton = Resources.Office2007SilverMaximizeButton;
                }
                break;

              default:
                if (this.MyParentForm.WindowState == FormWindowState.Maximized)
                {
                  maximizeButton = Resources.Office2007BlueNormalButton;
                }
                else
                {
                  maximizeButton = Resources.Office2007BlueMaximizeButton;
                }
                break;

            }

            ControlPaint.DrawImageDisabled(g,
                                    maximizeButton,
                                    this.MyMaximizeButton.Location.X + (this.MyMaximizeButton.Size.Width - maximizeButton.Width) / 2,
                                    this.MyMaximizeButton.Location.Y + (this.MyMaximizeButton.Size.Height - maximizeButton.Height) / 2,
                                    Color.Transparent);
          }
        }
      }
    }

    /// <summary>
    /// Gets the Border Drawing Path
    /// </summary>
    /// <param name="MyPathSize"></param>
    /// <returns></returns>
    private GraphicsPath GetBorderPath(Size MyPathSize, Point MyPathLocation)
    {
      // Copies only the four corner shapes from the manager into a new BorderStyle and asks it for
      // the window outline; the second rectangle passed, a square twice the system caption height,
      // goes to GetGraphicsPath as given.
      BorderStyle estimatedBorderStyle = new BorderStyle();

      estimatedBorderStyle.BorderShape.TopLeft = this.MyFormManager.BorderShape.TopLeft;

      estimatedBorderStyle.BorderShape.TopRight = this.MyFormManager.BorderShape.TopRight;

      estimatedBorderStyle.BorderShape.BottomLeft = this.MyFormManager.BorderShape.BottomLeft;

      estimatedBorderStyle.BorderShape.BottomRight = this.MyFormManager.BorderShape.BottomRight;

      return estimatedBorderStyle.GetGraphicsPath(new Rectangle(MyPathLocation, MyPathSize), new Rectangle(MyPathLocation, new Size(SystemInformation.CaptionHeight * 2, SystemInformation.CaptionHeight * 2)));
    }

    /// <summary>
    /// Shrinks the rectangle by the total size of visible children docked to each edge; Fill and
    /// None children are ignored. A 24-pixel top strip and a 22-pixel bottom strip turn a
    /// 300-pixel-high client into Y 24, height 254.
    /// </summary>
    private Rectangle CalculateClientRectangle(Rectangle MyRectangle)
    {
      Padding layoutPadding = Padding.Empty;

      if (this.MyParentForm != null)
      {
        // Sizes on the same edge add up, so two top-docked strips of 24 and 25 pixels reserve 49.
        foreach (Control childControl in this.MyParentForm.Controls)
        {
          if (childControl.Visible)
          {
            switch (childControl.Dock)
            {
              case DockStyle.Bottom:
                layoutPadding.Bottom += childControl.Height;
                break;

              case DockStyle.Left:
                layoutPadding.Left += childControl.Width;
                break;

              case DockStyle.Right:
                layoutPadding.Right += childControl.Width;
                break;

              case DockStyle.Top:
                layoutPadding.Top += childControl.Height;
                break;
            }
          }
        }
      }

      // Adjust the layout
      MyRectangle.X += layoutPadding.Left;

      MyRectangle.Y += layoutPadding.Top;

      MyRectangle.Height -= layoutPadding.Top + layoutPadding.Bottom;

      MyRectangle.Width -= layoutPadding.Left + layoutPadding.Right;

      return MyRectangle;
    }

    #endregion Methods

    #region Implement IDisposable

    /// <summary>
    /// Detaches from the handle, removes the handlers hooked in InitializeWindow and SetHandles,
    /// frees the bitmap, and takes away the custom Region.
    /// </summary>
    public virtual void Dispose()
    {
      // ReleaseHandle is called only while attached, which is when Handle is nonzero.
      if (this.Handle != IntPtr.Zero)
      {
        this.ReleaseHandle();
      }

      this.MyParentForm.Load -= new EventHandler(this.MyNativeWindow_Load);

      this.MyParentForm.Resize -= new EventHandler(this.parent_Resize);

      this.MyParentForm.Paint -= new PaintEventHandler(this.parent_Paint);

      this.MyParentForm.StyleChanged -= new EventHandler(this.parent_StyleChanged);

      this.MyParentForm.ControlAdded -= new ControlEventHandler(MyParentForm_ControlAdded);

      this.MyParentForm.ControlRemoved -= new ControlEventHandler(MyParentForm_ControlRemoved);

      this.MyParentForm.Layout -= new LayoutEventHandler(MyParentForm_Layout);

      // Remove handle events.
      this.MyParentForm.HandleCreated -= new EventHandler(this.OnHandleCreated);

      this.MyParentForm.HandleDestroyed -= new EventHandler(this.OnHandleDestroyed);

      if (this.MyFormBitmap != null)
      {
        this.MyFormBitmap.Dispose();
      }

      // The theme is restored only when a Region is present, which is the case once the custom
      // frame has been painted at least once.
      if (this.MyParentForm.Region != null)
      {
        Region formRegion = this.MyParentForm.Region;

        this.MyParentForm.Region = null;

        formRegion.Dispose();

        SetWindowTheme(this.MyParentForm.Handle, null, null);
      }

      // With the handle released, this WM_NCPAINT reaches the default procedure, so the system
      // redraws its own frame; the client area is invalidated for the same reason.
      this.Refresh();

      this.MyParentForm.Invalidate(true);
    }

    #endregion Implement IDisposable
  }
}
