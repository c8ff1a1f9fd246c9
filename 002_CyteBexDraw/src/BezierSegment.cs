using System.Drawing;

namespace CyteBex.Draw
{
    /// <summary>
    /// One piece of an outline: a line ('L') from StartPoint to EndPoint, or a cubic curve ('C')
    /// with the control points Control1 and Control2. T1..T2 is the part of the original segment
    /// that this piece covers after cutting.
    /// </summary>
    public class BezierSegment
    {
        public PointF StartPoint { get; set; }
        public PointF EndPoint { get; set; }
        public PointF Control1 { get; set; }
        public PointF Control2 { get; set; }
        public char SegmentType { get; set; } = 'L';
        public int PathIndex { get; set; }
        public int SegmentIndex { get; set; }
        public bool Keep { get; set; }
        public bool IsInside { get; set; }
        public double T1 { get; set; } = 0.0;
        public double T2 { get; set; } = 1.0;

        public BezierSegment()
        {
        }

        public BezierSegment(PointF startPoint, PointF endPoint, PointF control1, PointF control2, char segmentType)
        {
            StartPoint = startPoint;
            EndPoint = endPoint;
            Control1 = control1;
            Control2 = control2;
            SegmentType = segmentType;
        }

        public BezierSegment Clone()
        {
            return (BezierSegment)MemberwiseClone();
        }

        // Point on the segment at parameter t (0 = StartPoint, 1 = EndPoint)
        public PointF PointAt(double t)
        {
            if (SegmentType == 'C')
            {
                double u = 1 - t;
                double a = u * u * u, b = 3 * u * u * t, c = 3 * u * t * t, d = t * t * t;
                return new PointF(
                    (float)(a * StartPoint.X + b * Control1.X + c * Control2.X + d * EndPoint.X),
                    (float)(a * StartPoint.Y + b * Control1.Y + c * Control2.Y + d * EndPoint.Y));
            }

            return new PointF(
                (float)(StartPoint.X + t * (EndPoint.X - StartPoint.X)),
                (float)(StartPoint.Y + t * (EndPoint.Y - StartPoint.Y)));
        }
    }
}
