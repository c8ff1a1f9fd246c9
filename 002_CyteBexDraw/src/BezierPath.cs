/*
 * Holds one subpath as an ordered list of segments, together with the index of the path it belongs
 * to and whether it is closed. GetBoundingBox gives the cheap box that the intersection search
 * tests before comparing segment pairs.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace CyteBex.Draw
{
    /// <summary>
    /// One subpath of an outline: its segments in drawing order.
    /// </summary>
    public class BezierPath
    {
        public List<BezierSegment> Segments { get; set; } = new List<BezierSegment>();
        public int PathIndex { get; set; }
        public bool IsClosed { get; set; }

        // Box around the end and control points of all segments
        public RectangleF GetBoundingBox()
        {
            // An empty path returns RectangleF.Empty rather than the inverted MaxValue/MinValue
            // box the loop would leave.
            if (Segments.Count == 0)
                return RectangleF.Empty;

            float minX = float.MaxValue, minY = float.MaxValue;
            float maxX = float.MinValue, maxY = float.MinValue;

            foreach (var segment in Segments)
            {
                // Control points count toward the box, so it always holds the whole curve but can
                // be larger than it. Example: a curve from (0,0) to (10,0) with both controls at
                // y=5 gives a box 5 high, though the curve only reaches 3.75.
                var points = segment.SegmentType == 'C'
                    ? new[] { segment.StartPoint, segment.EndPoint, segment.Control1, segment.Control2 }
                    : new[] { segment.StartPoint, segment.EndPoint };

                foreach (var p in points)
                {
                    minX = Math.Min(minX, p.X);
                    minY = Math.Min(minY, p.Y);
                    maxX = Math.Max(maxX, p.X);
                    maxY = Math.Max(maxY, p.Y);
                }
            }

            return new RectangleF(minX, minY, maxX - minX, maxY - minY);
        }
    }
}
