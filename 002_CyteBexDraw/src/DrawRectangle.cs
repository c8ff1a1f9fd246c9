/*
 * Keeps a rectangle as Rect, which can have a negative width or height after a handle is dragged
 * past the opposite side. Drawing, hit-testing and bounds use the normalized form; handles and
 * PathCommands use Rect as stored. Normalize folds the stored Rect back to a positive size.
 * Subclasses reuse Rect and the eight handles.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace Draw
{
    /// <summary>
    /// A rectangle. Handles: 1 top-left, 2 top, 3 top-right, 4 right, 5 bottom-right, 6 bottom,
    /// 7 bottom-left, 8 left.
    /// </summary>
    public class DrawRectangle : DrawObject
    {
        public RectangleF Rect { get; set; }

        public DrawRectangle()
        {
        }

        public DrawRectangle(float x, float y, float width, float height)
        {
            Rect = new RectangleF(x, y, width, height);
        }

        /// <summary>
        /// The outline is rebuilt from Rect on every get and never uses the base class's stored
        /// list, so edits to the returned commands are lost. Move and MoveHandleTo change Rect
        /// instead. The outline runs clockwise on screen, starting at the top-left corner.
        /// </summary>
        public override List<PathCommands> PathCommands
        {
            get
            {
                RectangleF r = Rect;
                return new List<PathCommands>
                {
                    new PathCommands(new PointF(r.Left, r.Top), PointF.Empty, PointF.Empty, 'M'),
                    new PathCommands(new PointF(r.Right, r.Top), PointF.Empty, PointF.Empty, 'L'),
                    new PathCommands(new PointF(r.Right, r.Bottom), PointF.Empty, PointF.Empty, 'L'),
                    new PathCommands(new PointF(r.Left, r.Bottom), PointF.Empty, PointF.Empty, 'L'),
                    new PathCommands(PointF.Empty, PointF.Empty, PointF.Empty, 'Z')
                };
            }
        }

        public override void Draw(Graphics g)
        {
            using (Pen pen = new Pen(Color.Black, 0))
            {
                RectangleF r = GetNormalizedRectangle(Rect);
                g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height);
            }
        }

        /// <summary>
        /// The count is fixed at eight and does not depend on PathCommands. The base hit test and
        /// tracker therefore loop over the four corners and four edge midpoints.
        /// </summary>
        public override int HandleCount
        {
            get { return 8; }
        }

        public override PointF GetHandle(int handleNumber)
        {
            RectangleF r = Rect;
            // The centres use X and Width as stored, so they stay at mid-edge even when the size
            // is negative.
            float xCenter = r.X + r.Width / 2, yCenter = r.Y + r.Height / 2;
            switch (handleNumber)
            {
                case 1: return new PointF(r.Left, r.Top);
                case 2: return new PointF(xCenter, r.Top);
                case 3: return new PointF(r.Right, r.Top);
                case 4: return new PointF(r.Right, yCenter);
                case 5: return new PointF(r.Right, r.Bottom);
                case 6: return new PointF(xCenter, r.Bottom);
                case 7: return new PointF(r.Left, r.Bottom);
                // Handle 8, and any number outside 1 to 7, gives the left-edge midpoint.
                default: return new PointF(r.Left, yCenter);
            }
        }

        public override void MoveHandleTo(PointF point, int handleNumber)
        {
            // Each handle moves only the edges it touches: a corner moves one vertical and one
            // horizontal edge, and an edge handle moves one edge. Example: for rectangle
            // (10,10,20,20), handle 5 moved to (40,35) gives (10,10,30,25). Dragging handle 1 past
            // the right edge leaves a negative width until Normalize runs.
            float left = Rect.Left, top = Rect.Top, right = Rect.Right, bottom = Rect.Bottom;
            if (handleNumber == 1 || handleNumber == 7 || handleNumber == 8)
                left = point.X;
            if (handleNumber == 3 || handleNumber == 4 || handleNumber == 5)
                right = point.X;
            if (handleNumber == 1 || handleNumber == 2 || handleNumber == 3)
                top = point.Y;
            if (handleNumber == 5 || handleNumber == 6 || handleNumber == 7)
                bottom = point.Y;
            Rect = new RectangleF(left, top, right - left, bottom - top);
        }

        public override void Move(float deltaX, float deltaY)
        {
            // Only the position changes; the size is kept, even when it is negative.
            Rect = new RectangleF(Rect.X + deltaX, Rect.Y + deltaY, Rect.Width, Rect.Height);
        }

        public override void Normalize()
        {
            Rect = GetNormalizedRectangle(Rect);
        }

        public override bool PointInObject(PointF point, float tolerance)
        {
            RectangleF r = GetNormalizedRectangle(Rect);
            // The test uses the box grown by the tolerance, so any point inside the rectangle
            // hits, not only points near its edges. Contains includes the left and top edges but
            // not the right and bottom ones.
            r.Inflate(tolerance, tolerance);
            return r.Contains(point);
        }

        public override RectangleF GetBounds()
        {
            return GetNormalizedRectangle(Rect);
        }

        /// <summary>
        /// Taking the min and max of each pair puts reversed edges back in order. Example:
        /// (30,10,-20,20) has left 30 and right 10, which gives (10,10,20,20).
        /// </summary>
        public static RectangleF GetNormalizedRectangle(RectangleF r)
        {
            return RectangleF.FromLTRB(Math.Min(r.Left, r.Right), Math.Min(r.Top, r.Bottom),
                                       Math.Max(r.Left, r.Right), Math.Max(r.Top, r.Bottom));
        }
    }
}
