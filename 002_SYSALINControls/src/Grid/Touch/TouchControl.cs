using System.Windows.Forms;
using System.Collections.Generic;

namespace SYSALIN.Controls.Grid.Touch
{
   /// <summary>
   /// Base class for objects that responds to WM_GESTURE messages. 
   /// </summary>
   public class TouchControl : Control
   {
      /// <summary>
      /// Windows gesture message.
      /// </summary>
      private const int WM_GESTURE = 0x0119;

      /// <summary>
      /// Gets fired when a Gesture is sent to the control.
      /// </summary>
      public event System.EventHandler<GestureEventArgs> ZoomGestureInput;

      /// <summary>
      /// Gets fired when a Gesture is sent to the control.
      /// </summary>
      public event System.EventHandler<GestureEventArgs> RotateGestureInput;

      /// <summary>
      /// Gets fired when a Gesture is sent to the control.
      /// </summary>
      public event System.EventHandler<GestureEventArgs> PanGestureInput;

      /// <summary>
      /// Gets fired when a Gesture is sent to the control.
      /// </summary>
      public event System.EventHandler<GestureEventArgs> PressAndTapGestureInput;

      /// <summary>
      /// Gets fired when a Gesture is sent to the control.
      /// </summary>
      public event System.EventHandler<GestureEventArgs> TwoFingerTapGestureInput;

      /// <summary>
      /// List of allowed gesture types.
      /// </summary>
      private List<GestureType> allowedTypes = new List<GestureType>();

      /// <summary>
      /// Gesture handler.
      /// </summary>
      private GestureHandler gestureHandler = new GestureHandler();

      /// <summary>
      /// Creates a new instance of <see cref="T:SYSALIN.Controls.Grid.Touch.TouchControl"/>.
      /// </summary>
      public TouchControl()
      {
         // Double buffering with all painting done in WM_PAINT keeps the control from flickering
         // while gestures repaint it quickly.
         this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
         this.SetStyle(ControlStyles.UserMouse, true);
         this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
         this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
      }

      /// <summary>
      /// Adds a gesture to the list of allowed types.
      /// </summary>
      /// <param name="type">Type to add.</param>
      public virtual void AddAllowedGestureType(GestureType type)
      {
         // Duplicates are skipped, so adding the same type twice leaves the list unchanged.
         if (!allowedTypes.Contains(type))
         {
            // The list is only handed to the gesture handler when the handle is created, so types
            // added after that take effect only once the handle is recreated.
            allowedTypes.Add(type);
         }
      }

      /// <summary>
      /// Fires the PanGestureInput event.
      /// </summary>
      /// <param name="args">Arguments to pass when firing event.</param>
      protected virtual void OnPanGestureInput(GestureEventArgs args)
      {
         if (PanGestureInput != null)
         {
            PanGestureInput(this, args);
         }
      }

      /// <summary>
      /// Fires the ZoomGestureInput event.
      /// </summary>
      /// <param name="args">Arguments to pass when firing event.</param>
      protected virtual void OnZoomGestureInput(GestureEventArgs args)
      {
         if (ZoomGestureInput != null)
         {
            ZoomGestureInput(this, args);
         }
      }


      /// <summary>
      /// Fires the RotateGestureInput event.
      /// </summary>
      /// <param name="args">Arguments to pass when firing event.</param>
      protected virtual void OnRotateGestureInput(GestureEventArgs args)
      {
         if (RotateGestureInput != null)
         {
            RotateGestureInput(this, args);
         }
      }

      /// <summary>
      /// Fires the PressAndTapGestureInput event.
      /// </summary>
      /// <param name="args">Arguments to pass when firing event.</param>
      protected virtual void OnPressAndTapGestureInput(GestureEventArgs args)
      {
         if (PressAndTapGestureInput != null)
         {
            PressAndTapGestureInput(this, args);
         }
      }

      /// <summary>
      /// Fires the TwoFingerTapGestureInput event.
      /// </summary>
      /// <param name="args">Arguments to pass when firing event.</param>
      protected virtual void OnTwoFingerTapGestureInput(GestureEventArgs args)
      {
         if (TwoFingerTapGestureInput != null)
         {
            TwoFingerTapGestureInput(this, args);
         }
      }

      /// <summary>
      /// Raises the gesture event.
      /// </summary>
      /// <param name="sender">sender</param>
      /// <param name="gestureArgs">Gesture information.</param>
      protected virtual void OnGestureInput(object sender, GestureEventArgs gestureArgs)
      {
         // Gesture types without a case here raise no event and are dropped silently.
         switch (gestureArgs.GestureInfo.GestureType)
         {
            case GestureType.Zoom:
               OnZoomGestureInput(gestureArgs);
               break;

            case GestureType.Rotate:
               OnRotateGestureInput(gestureArgs);
               break;

            case GestureType.Pan:
               OnPanGestureInput(gestureArgs);
               break;

            case GestureType.PressAndTap:
               OnPressAndTapGestureInput(gestureArgs);
               break;

            case GestureType.TwoFingerTap:
               OnTwoFingerTapGestureInput(gestureArgs);
               break;
         }
      }

      /// <summary>
      /// Inits a new Gesture Handler.
      /// </summary>
      /// <param name="e">Not used.</param>
      protected override void OnHandleCreated(System.EventArgs e)
      {
         base.OnHandleCreated(e);

         // A fresh handler is built for each new window handle, since the handle can be recreated
         // during the control's lifetime and the configuration is bound to that handle.
         gestureHandler = new GestureHandler();
         // The handle must already exist here, which is why this runs after the base call.
         gestureHandler.InitConfig(Handle, allowedTypes);
      }

      /// <summary>
      /// Process messages and calls handlers.
      /// </summary>
      /// <param name="m">Message.</param>
      protected override void DefWndProc(ref Message m)
      {
         // WM_GESTURE is handled in DefWndProc rather than WndProc, so overrides of WndProc still
         // see the message first.
         if (m.Msg == WM_GESTURE)
         {
            // The handler has to be loaded with this message's parameters before GetGesture can
            // read the gesture.
            gestureHandler.Init(m.WParam, m.LParam);
            GestureEventArgs gestureArgs = gestureHandler.GetGesture(this);

            // A null result means the message is not one the control reacts to, so it goes to
            // default processing instead.
            if (gestureArgs != null)
            {
               OnGestureInput(this, gestureArgs);
               // The last values are stored after the handlers run, so handlers see the previous
               // gesture's values, which lets each step be compared with the one before it.
               gestureHandler.StoreLastValues(gestureArgs);
               // A result of 1 marks the message as handled, and returning early keeps default
               // processing from running for it as well.
               m.Result = (System.IntPtr)1;
               return;
            }
         }

         base.DefWndProc(ref m);
      }
   }
}
