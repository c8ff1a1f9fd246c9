/*
 * Stores a line as two points and bases its outline, handles, move and hit test directly on those
 * points rather than on a stored command list.
 */
using System.Collections.Generic;
using System.Drawing;

namespace Draw
{
    /// <summary>A straight line; handle 1 is the start point, handle 2 the end point.</summary>
    public class DrawLine : DrawObject
    {
        public PointF _startPoint;
        public PointF _endPoint;

        public DrawLine()
        {
        }

        public DrawLine(float x1, float y1, float x2, float y2)
        {
            _startPoint = new PointF(x1, y1);
            _endPoint = new PointF(x2, y2);
        }

        /// <summary>
        /// The list is built fresh on every get, so changes to the returned commands do not change
        /// the line.
        /// </summary>
        public override List<PathCommands> PathCommands
        {
            get
            {
                return new List<PathCommands>
                {
                    new PathCommands(_startPoint, PointF.Empty, PointF.Empty, 'M'),
                    new PathCommands(_endPoint, PointF.Empty, PointF.Empty, 'L')
                };
            }
        }

        public override int HandleCount
        {
            get { return 2; }
        }

        public override PointF GetHandle(int handleNumber)
        {
            // Any number other than 1 gives the end point.
            return handleNumber == 1 ? _startPoint : _endPoint;
        }

        public override void MoveHandleTo(PointF point, int handleNumber)
        {
            // Any handle number other than 1 moves the end point.
            if (handleNumber == 1)
                _startPoint = point;
            else
                _endPoint = point;
        }

        public override void Move(float deltaX, float deltaY)
        {
            _startPoint = new PointF(_startPoint.X + deltaX, _startPoint.Y + deltaY);
            _endPoint = new PointF(_endPoint.X + deltaX, _endPoint.Y + deltaY);
        }

        public override bool PointInObject(PointF point, float tolerance)
        {
            // SegmentDistance clamps to the ends, so a hit means being within tolerance of the
            // segment itself, not of its endless line. Example: for the line (0,0)-(10,0), the
            // point (12,0) is 2 away.
            return SegmentDistance(point, _startPoint, _endPoint) <= tolerance;
        }
    }
}
