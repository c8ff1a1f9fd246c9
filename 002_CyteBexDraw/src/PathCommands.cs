using System.Drawing;

namespace Draw
{
    /// <summary>
    /// One command of an outline: Pc is 'M' (move to P), 'L' (line to P), 'C' (curve to P with
    /// control points b1 and b2) or 'Z' (close).
    /// </summary>
    public class PathCommands
    {
        public PointF P;
        public PointF b1;
        public PointF b2;
        public char Pc;

        public PathCommands(PointF P, PointF b1, PointF b2, char Pc, object tag1 = null, object tag2 = null)
        {
            this.P = P;
            this.b1 = b1;
            this.b2 = b2;
            this.Pc = Pc;
        }
    }
}
