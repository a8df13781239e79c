namespace SYSALIN.Controls.Grid.Touch
{
    #region Using Directives

    using System;
    using System.Drawing;
    using System.Windows.Forms;

    #endregion

    /// <summary>
    /// Gesture Information structure
    /// </summary>
    public class GestureInfo
    {
        /// <summary>
        /// Decsribe the Type of Gesture
        /// </summary>
        public GestureType GestureType;
        /// <summary>
        /// is the gesture is Start
        /// </summary>
        public bool Begin;
        /// <summary>
        /// is Gesture End
        /// </summary>
        public bool End;
        /// <summary>
        /// Is Inertial Motion to support Kinetic
        /// </summary>
        public bool Inertia;

        Point delta = Point.Empty;
        Point center = Point.Empty;
        Point location = Point.Empty;

        double zoomDistance;
        double zoomFactor;
        double rotationAngle;

        Size offSet = Size.Empty;
        Size velocity = Size.Empty;

        public GestureInfo()
        {
        }

        internal ulong ullArguments;
        /// <summary>
        /// X value
        /// </summary>
        public int X { get { return location.X; } }

        /// <summary>
        /// Y value
        /// </summary>
        public int Y { get { return location.Y; } }
        /// <summary>
        /// Delta Pint
        /// </summary>
        public Point Delta { get { return delta; } set { delta = value; } }

        /// <summary>
        /// Offset of the motion
        /// </summary>
        public Size OffSet { get { return offSet; } set { offSet = value; } }

        /// <summary>
        /// Raw Info Location of Touch event
        /// </summary>
        public Point Location { get { return location; } set { location = value; } }

        /// <summary>
        /// Distance between 2 point normally used in Zooming.
        /// </summary>
        public double ZoomDistance { get { return zoomDistance; } internal set { zoomDistance = value; } }

        /// <summary>
        /// Rotation Angle
        /// </summary>
        public double RotationAngle
        {
            get
            {
                return rotationAngle;
            }
            internal set { rotationAngle = value; }
        }

        /// <summary>
        /// Zoom factor
        /// </summary>
        public double ZoomFactor
        {
            get
            {
                return zoomFactor;
            }
            set { zoomFactor = value; }
        }
    }
}
