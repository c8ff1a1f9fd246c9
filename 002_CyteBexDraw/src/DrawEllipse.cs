/*
 * Models an ellipse through the rectangle it inherits. It draws directly with GDI+, hit-tests with
 * the ellipse equation, and gives its outline as a move plus four cubic curves, one per quarter,
 * closed with 'Z'.
 */
using System.Collections.Generic;
using System.Drawing;

namespace Draw
{
    /// <summary>An ellipse inside Rect; it moves and resizes as the rectangle does.</summary>
    public class DrawEllipse : DrawRectangle
    {
        public DrawEllipse()
        {
        }

        public DrawEllipse(float x, float y, float width, float height) : base(x, y, width, height)
        {
        }

        /// <summary>Four cubic curves, clockwise from the right.</summary>
        public override List<PathCommands> PathCommands
        {
            get
            {
                // Normalizing first means a rectangle dragged to a negative width or height still
                // gives positive radii.
                RectangleF r = GetNormalizedRectangle(Rect);
                // k is the usual factor for approximating a quarter ellipse with one cubic: each
                // control point lies k times the radius from its end point, along the tangent.
                // Example: a 20 x 10 rectangle gives rx 10, ry 5, kx about 5.52 and ky about 2.76.
                float k = 0.5522848f, rx = r.Width / 2, ry = r.Height / 2;
                float cx = r.X + rx, cy = r.Y + ry, kx = k * rx, ky = k * ry;
                return new List<PathCommands>
                {
                    new PathCommands(new PointF(cx + rx, cy), PointF.Empty, PointF.Empty, 'M'),
                    new PathCommands(new PointF(cx, cy + ry), new PointF(cx + rx, cy + ky), new PointF(cx + kx, cy + ry), 'C'),
                    new PathCommands(new PointF(cx - rx, cy), new PointF(cx - kx, cy + ry), new PointF(cx - rx, cy + ky), 'C'),
                    new PathCommands(new PointF(cx, cy - ry), new PointF(cx - rx, cy - ky), new PointF(cx - kx, cy - ry), 'C'),
                    new PathCommands(new PointF(cx + rx, cy), new PointF(cx + kx, cy - ry), new PointF(cx + rx, cy - ky), 'C'),
                    new PathCommands(PointF.Empty, PointF.Empty, PointF.Empty, 'Z')
                };
            }
        }

        public override void Draw(Graphics g)
        {
            using (Pen pen = new Pen(Color.Black, 0))
            {
                RectangleF r = GetNormalizedRectangle(Rect);
                g.DrawEllipse(pen, r.X, r.Y, r.Width, r.Height);
            }
        }

        public override bool PointInObject(PointF point, float tolerance)
        {
            RectangleF r = GetNormalizedRectangle(Rect);
            // Inflating by the tolerance grows both radii, so points up to the tolerance outside
            // the ellipse along its axes still hit.
            r.Inflate(tolerance, tolerance);
            float rx = r.Width / 2, ry = r.Height / 2;
            // A zero radius would make the division below divide by zero, so it counts as a miss.
            if (rx <= 0 || ry <= 0)
                return false;
            // Dividing the offset from the centre by the radii reduces the test to the unit
            // circle. Example: rectangle (0,0,20,10) and point (15,5) give dx 0.5 and dy 0, which
            // is inside.
            float dx = (point.X - r.X - rx) / rx, dy = (point.Y - r.Y - ry) / ry;
            return dx * dx + dy * dy <= 1;
        }
    }
}
