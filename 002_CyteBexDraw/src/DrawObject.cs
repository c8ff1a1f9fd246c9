using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Draw
{
    /// <summary>
    /// A shape on the canvas. Coordinates are in mm (1 unit = 1 pixel at zoom 1). The base class
    /// keeps its outline in PathCommands and draws, hit-tests, moves and resizes through it; each
    /// handle is the end point of one command. Shapes with their own geometry override these and
    /// give their outline as PathCommands.
    /// </summary>
    public class DrawObject
    {
        public virtual List<PathCommands> PathCommands { get; set; } = new List<PathCommands>();

        public string Name { get; set; } = "";

        public bool Selected { get; set; }

        /// <summary>Draws the outline; the graphics carries the zoom as its transform.</summary>
        public virtual void Draw(Graphics g)
        {
            using (GraphicsPath gp = GetPath())
            using (Pen pen = new Pen(Color.Black, 0))
                g.DrawPath(pen, gp);
        }

        public virtual int HandleCount
        {
            get { return PathCommands.FindAll(c => c.Pc != 'Z').Count; }
        }

        /// <summary>Handles are numbered from 1.</summary>
        public virtual PointF GetHandle(int handleNumber)
        {
            return PathCommands.FindAll(c => c.Pc != 'Z')[handleNumber - 1].P;
        }

        public virtual void MoveHandleTo(PointF point, int handleNumber)
        {
            PathCommands.FindAll(c => c.Pc != 'Z')[handleNumber - 1].P = point;
        }

        public virtual void Move(float deltaX, float deltaY)
        {
            foreach (PathCommands c in PathCommands)
            {
                c.P = new PointF(c.P.X + deltaX, c.P.Y + deltaY);
                c.b1 = new PointF(c.b1.X + deltaX, c.b1.Y + deltaY);
                c.b2 = new PointF(c.b2.X + deltaX, c.b2.Y + deltaY);
            }
        }

        public virtual void Normalize()
        {
        }

        /// <summary>
        /// True when the point lies on the outline within the tolerance, or inside a closed outline.
        /// </summary>
        public virtual bool PointInObject(PointF point, float tolerance)
        {
            using (GraphicsPath gp = GetPath())
            {
                if (gp.PointCount == 0)
                    return false;
                bool closed = PathCommands.Exists(c => c.Pc == 'Z');
                if (closed && gp.IsVisible(point))
                    return true;
                gp.Flatten();
                PointF[] pts = gp.PathPoints;
                byte[] types = gp.PathTypes;
                for (int i = 1; i < pts.Length; i++)
                {
                    if ((types[i] & (byte)PathPointType.PathTypeMask) == (byte)PathPointType.Start)
                        continue;
                    if (SegmentDistance(point, pts[i - 1], pts[i]) <= tolerance)
                        return true;
                }
                return pts.Length == 1 && SegmentDistance(point, pts[0], pts[0]) <= tolerance;
            }
        }

        /// <summary>
        /// -1 for a miss, the handle number for a handle of a selected shape, 0 for the shape itself.
        /// </summary>
        public virtual int HitTest(PointF point, float tolerance)
        {
            if (Selected)
            {
                for (int i = 1; i <= HandleCount; i++)
                {
                    PointF h = GetHandle(i);
                    if (Math.Abs(h.X - point.X) <= tolerance && Math.Abs(h.Y - point.Y) <= tolerance)
                        return i;
                }
            }
            return PointInObject(point, tolerance) ? 0 : -1;
        }

        public virtual RectangleF GetBounds()
        {
            using (GraphicsPath gp = GetPath())
                return gp.GetBounds();
        }

        /// <summary>Draws the handles of a selected shape, in screen pixels at the given zoom.</summary>
        public virtual void DrawTracker(Graphics g, float zoom)
        {
            if (!Selected)
                return;
            for (int i = 1; i <= HandleCount; i++)
            {
                PointF h = GetHandle(i);
                g.FillRectangle(Brushes.Black, h.X * zoom - 3, h.Y * zoom - 3, 7, 7);
            }
        }

        public virtual DrawObject Clone()
        {
            DrawObject o = (DrawObject)MemberwiseClone();
            o.PathCommands = PathCommands.ConvertAll(c => new PathCommands(c.P, c.b1, c.b2, c.Pc));
            return o;
        }

        protected GraphicsPath GetPath()
        {
            GraphicsPath gp = new GraphicsPath();
            PointF current = PointF.Empty;
            foreach (PathCommands c in PathCommands)
            {
                switch (c.Pc)
                {
                    case 'M':
                        gp.StartFigure();
                        current = c.P;
                        break;
                    case 'L':
                        gp.AddLine(current, c.P);
                        current = c.P;
                        break;
                    case 'C':
                        gp.AddBezier(current, c.b1, c.b2, c.P);
                        current = c.P;
                        break;
                    case 'Z':
                        gp.CloseFigure();
                        break;
                }
            }
            return gp;
        }

        protected static double SegmentDistance(PointF p, PointF a, PointF b)
        {
            double dx = b.X - a.X, dy = b.Y - a.Y;
            double len = dx * dx + dy * dy;
            double t = len == 0 ? 0 : Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / len));
            double x = a.X + t * dx - p.X, y = a.Y + t * dy - p.Y;
            return Math.Sqrt(x * x + y * y);
        }
    }
}
