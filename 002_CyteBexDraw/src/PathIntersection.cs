using System.Drawing;

namespace CyteBex.Draw
{
    /// <summary>
    /// A crossing of two outlines: the point, the subpath and segment on each side, and the
    /// parameter of the point on each of the two segments.
    /// </summary>
    public class PathIntersection
    {
        public PointF IntersectionPoint { get; }
        public int Path1Index { get; }
        public int Path2Index { get; }
        public int Segment1Index { get; }
        public int Segment2Index { get; }
        public double T1 { get; }
        public double T2 { get; }

        public PathIntersection(PointF intersectionPoint, int path1Index, int path2Index,
            int segment1Index, int segment2Index, double t1, double t2)
        {
            IntersectionPoint = intersectionPoint;
            Path1Index = path1Index;
            Path2Index = path2Index;
            Segment1Index = segment1Index;
            Segment2Index = segment2Index;
            T1 = t1;
            T2 = t2;
        }
    }
}
