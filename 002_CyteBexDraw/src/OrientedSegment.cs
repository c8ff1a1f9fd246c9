namespace CyteBex.Draw
{
    /// <summary>
    /// A segment as it is walked when figures are connected, with the path it came from.
    /// </summary>
    public class OrientedSegment
    {
        public BezierSegment Segment { get; }
        public BezierPath SourcePath { get; }

        public OrientedSegment(BezierSegment segment, BezierPath sourcePath)
        {
            Segment = segment;
            SourcePath = sourcePath;
        }
    }
}
