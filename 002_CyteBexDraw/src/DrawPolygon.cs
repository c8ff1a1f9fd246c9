using System.Drawing;

namespace Draw
{
    /// <summary>A freehand polyline: a move to the first point and a line to each further point.</summary>
    public class DrawPolygon : DrawObject
    {
        public DrawPolygon()
        {
        }

        public DrawPolygon(float x, float y)
        {
            PathCommands.Add(new PathCommands(new PointF(x, y), PointF.Empty, PointF.Empty, 'M'));
        }

        public void AddPoint(PointF point)
        {
            PathCommands.Add(new PathCommands(point, PointF.Empty, PointF.Empty, 'L'));
        }
    }
}
