/*
 * Draws an image at a location under a scale and a rotation, both about the image centre, and
 * tracks the result for hit testing. Transform rebuilds the matrix, installs it on the Graphics
 * and updates Bounds and the axis-aligned BoundingBox of the transformed rectangle. Paint then
 * draws in untransformed coordinates and HitTest reuses the same matrix, so Transform has to run
 * before either gives a meaningful result.
 */
namespace SYSALIN.Controls.Grid.Images {
	using System;
	using System.Drawing;
	using System.Drawing.Drawing2D;

	public class TransformElement {
		private Rectangle bounds = Rectangle.Empty;
		private Rectangle boundingBox = Rectangle.Empty;
		private Point location;
		private Matrix transformMatrix = new Matrix();
		private Image image;
		private float angle;
		private float scaleX = 1.0f;
		private float scaleY = 1.0f;
		private GraphicsUnit gu;

		public Rectangle Bounds {
			get { return bounds; }
			set { bounds = value; }
		}

		public Rectangle BoundingBox {
			get { return boundingBox; }
			set { boundingBox = value; }
		}

		public Point Location {
			get { return location; }
			set { location = value; }
		}

		public Matrix TransformMatrix {
			get { return transformMatrix; }
			set { transformMatrix = value; }
		}


		public Image Image {
			get {
				return image;
			}
			set {
				image = value;
			}
		}

		public float Angle {
			get { return angle; }
			set { angle = value; }
		}

		public float ScaleX {
			get { return scaleX; }
			set { scaleX = value; }
		}

		public float ScaleY {
			get { return scaleY; }
			set { scaleY = value; }
		}

		/// <summary>
		/// Needs Image to be set; Bounds takes the image's pixel size at Location.
		/// </summary>
		public virtual void Initialize() {
			Bounds = new Rectangle(Location, image.Size);
		}

		public virtual void Transform(Graphics g) {
			transformMatrix.Reset();

			// rotate translate and scale our image. Rotation is around the center of the image.
			Point rotatePt = new Point(Location.X + image.Width / 2, Location.Y + image.Height / 2);

			// With the default prepend order the final matrix moves a point by minus the centre,
			// scales it, moves it back and then, since RotateAt is appended, rotates it about the
			// centre; a 100x50 image at (10,10) keeps its centre (60,35) fixed.
			transformMatrix.Translate(rotatePt.X, rotatePt.Y);
			transformMatrix.Scale(scaleX, scaleY);
			transformMatrix.RotateAt(angle, rotatePt, MatrixOrder.Append);
			transformMatrix.Translate(-rotatePt.X, -rotatePt.Y);
			g.Transform = transformMatrix;

			// Bounds stays the untransformed rectangle; the path-based methods apply the matrix to
			// it.
			Bounds = new Rectangle(Location.X, Location.Y, image.Width, image.Height);

			// Rounded to whole pixels: a 100x50 image rotated 90 degrees about (60,35) gets a box
			// from (35,-15) to (85,85), 50 wide and 100 tall.
			BoundingBox = Rectangle.Round(GetBoundingRect(transformMatrix));
		}

		public void Output() {
		}

		/// <summary>
		/// Tests against the transformed rectangle, so a rotated image is hit only inside its
		/// rotated outline, not its bounding box.
		/// </summary>
		public bool HitTest(Point p) {
			using (GraphicsPath gp = new GraphicsPath()) {
				gp.AddRectangle(Bounds);
				gp.Transform(transformMatrix);
				return gp.IsVisible(p);
			}
		}

		public virtual void Paint(Graphics g) {
			g.DrawImage(image, Location.X, Location.Y, image.Width, image.Height);
		}


		/// <summary>
		/// Applies an affine matrix given as six elements in Matrix.Elements order (m11, m12, m21,
		/// m22, dx, dy) to the points in place; elements needs at least six entries.
		/// </summary>
		public static void TransformPoints(PointF[] points, float[] elements) {
			for (int i = 0; i < points.Length; i++) {
				float x = points[i].X;
				float y = points[i].Y;
				points[i].X = x * elements[0] + y * elements[2] + elements[4];
				points[i].Y = x * elements[1] + y * elements[3] + elements[5];
			}
		}

		public RectangleF GetBoundingRect(Matrix matrix) {
			using (GraphicsPath path = new GraphicsPath()) {
				path.AddRectangle(Bounds);
				path.Transform(transformMatrix);

				// get the points back once transformed
				float minX, maxX, minY, maxY;
				// AddRectangle yields exactly four path points, one per corner, so indices 0 to 3
				// cover the whole shape and their extremes give the smallest enclosing
				// axis-aligned rectangle.
				minX = Math.Min(Math.Min(path.PathPoints[0].X, path.PathPoints[1].X), Math.Min(path.PathPoints[2].X, path.PathPoints[3].X));
				maxX = Math.Max(Math.Max(path.PathPoints[0].X, path.PathPoints[1].X), Math.Max(path.PathPoints[2].X, path.PathPoints[3].X));
				minY = Math.Min(Math.Min(path.PathPoints[0].Y, path.PathPoints[1].Y), Math.Min(path.PathPoints[2].Y, path.PathPoints[3].Y));
				maxY = Math.Max(Math.Max(path.PathPoints[0].Y, path.PathPoints[1].Y), Math.Max(path.PathPoints[2].Y, path.PathPoints[3].Y));

				return RectangleF.FromLTRB(minX, minY, maxX, maxY);
			}
		}
	}
}
