/*
 * Finds where two sets of Bézier paths cross and cuts their segments at those points, with the
 * curve-intersection math and boolean-merge entry points kept in the nested OLDMerge class.
 * FindAllPathIntersections culls path pairs by bounding box, then hands every segment pair to
 * FindSegmentIntersections, which picks a line-line, line-curve or curve-curve solver by segment
 * type. The curve solvers halve curves recursively with de Casteljau at t = 0.5, discard halves
 * whose control-point boxes miss, and fall back to a chord test once the pieces are small or deep
 * enough. Each hit becomes a PathIntersection with both path indices, both segment indices and
 * both local parameters. SplitPathAtIntersections then reads either side of those records, chosen
 * by a flag, to cut one path set. The MergePaths methods fold a list of draw objects pairwise from
 * the first.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;

namespace CyteBex.Draw
{
    public partial class GraphicsList
    {
        /// <summary>
        /// Averages each coordinate in float. Used as the t = 0.5 step of de Casteljau subdivision,
        /// so (0,0) and (3,1) give (1.5,0.5).
        /// </summary>
        private PointF Midpoint(PointF p1, PointF p2)
        {
            return new PointF((p1.X + p2.X) / 2, (p1.Y + p2.Y) / 2);
        }

        /// <summary>
        /// Returns new paths in which every segment that an intersection falls on is cut at that
        /// point. isFirstPath picks the Path1Index, Segment1Index and T1 fields of each record when
        /// true, and the Path2/Segment2/T2 fields when false. T1 and T2 are read as parameters
        /// local to their segment, in 0..1.
        /// </summary>
        private List<BezierPath> SplitPathAtIntersections(List<BezierPath> paths, List<PathIntersection> intersections, bool isFirstPath)
        {
            // Create a copy of paths
            List<BezierPath> splitPaths = new List<BezierPath>();
            // Each segment is cloned, so cutting the copies below leaves the caller's paths and
            // segments unchanged.
            foreach (var originalPath in paths)
            {
                var pathCopy = new BezierPath();
                pathCopy.PathIndex = originalPath.PathIndex;
                pathCopy.IsClosed = originalPath.IsClosed;
                pathCopy.Segments = new List<BezierSegment>();

                foreach (var segment in originalPath.Segments)
                {
                    pathCopy.Segments.Add(segment.Clone());
                }

                splitPaths.Add(pathCopy);
            }

            // For each path in the copy
            for (int i = 0; i < splitPaths.Count; i++)
            {
                // Intersections are matched to this path by PathIndex, not by its position in the
                // list, so paths with equal PathIndex values all receive the same cuts.
                var path = splitPaths[i];

                // Get intersections for this path
                var pathIntersections = new List<PathIntersection>();
                foreach (var intersection in intersections)
                {
                    // Keeps only records whose chosen side names this path; records for other
                    // paths are ignored here.
                    if ((isFirstPath && intersection.Path1Index == path.PathIndex) ||
                        (!isFirstPath && intersection.Path2Index == path.PathIndex))
                    {
                        pathIntersections.Add(intersection);
                    }
                }

                // Sort intersections by their parameter on this path
                pathIntersections.Sort((a, b) =>
                    (isFirstPath ? a.T1 : a.T2).CompareTo(isFirstPath ? b.T1 : b.T2));

                // Group intersections by segment
                var splitSegments = new List<BezierSegment>();
                // Maps a segment index within this path to its cut points, each stored with the
                // local parameter on that segment.
                var splitMap = new Dictionary<int, List<Tuple<PathIntersection, double>>>();

                foreach (var intersection in pathIntersections)
                {
                    // Segment index and parameter come from the same side as the path filter
                    // above, so a record is never read half from one side and half from the other.
                    int segIndex = isFirstPath ? intersection.Segment1Index : intersection.Segment2Index;
                    double t = isFirstPath ? intersection.T1 : intersection.T2;

                    if (!splitMap.ContainsKey(segIndex))
                    {
                        splitMap[segIndex] = new List<Tuple<PathIntersection, double>>();
                    }

                    splitMap[segIndex].Add(new Tuple<PathIntersection, double>(intersection, t));
                }

                // Sort parameters for each segment
                foreach (var segmentSplits in splitMap.Values)
                {
                    // Sorting per segment gives ascending parameters, which the cutting loop needs
                    // because it always cuts the leftover tail that lies after the previous cut.
                    segmentSplits.Sort((a, b) => a.Item2.CompareTo(b.Item2));
                }

                // Build the split path
                for (int j = 0; j < path.Segments.Count; j++)
                {
                    var segment = path.Segments[j];

                    // If this segment doesn't need splitting, add it directly
                    if (!splitMap.ContainsKey(j))
                    {
                        // Segments with no cuts are copied unchanged, so the new segment list
                        // keeps the original order with split pieces inserted in place.
                        splitSegments.Add(segment.Clone());
                        continue;
                    }

                    // Otherwise, split it at each intersection
                    var splits = splitMap[j];
                    // remaining is the part of the segment not yet emitted, covering the original
                    // range lastT..1.
                    var remaining = segment.Clone();
                    double lastT = 0;

                    foreach (var split in splits)
                    {
                        // Because remaining covers only lastT..1, t is renormalised to (t - lastT)
                        // / (1 - lastT). For cuts at 0.25 and 0.75, the first uses 0.25 and the
                        // second uses (0.75 - 0.25) / 0.75 ≈ 0.667. Cuts within 0.001 of either
                        // end of the remaining piece are skipped and leave lastT unchanged, which
                        // avoids near-zero-length pieces.
                        double t = split.Item2;

                        // Adjust t for the current segment
                        double adjustedT = (t - lastT) / (1.0 - lastT);

                        // Skip if it's too close to the endpoints
                        if (adjustedT <= 0.001 || adjustedT >= 0.999)
                            continue;

                        // Split the segment
                        var splitResult = SplitSegment(remaining, adjustedT);
                        // Both new endpoints are set to the stored intersection point rather than
                        // the point evaluated at adjustedT. The pieces therefore meet exactly at
                        // the computed crossing, and both path sets cut by the same record share
                        // those coordinates.
                        splitResult.Item1.EndPoint = splitResult.Item2.StartPoint = split.Item1.IntersectionPoint;
                        splitSegments.Add(splitResult.Item1);
                        remaining = splitResult.Item2;
                        // lastT is kept in the segment's original parameter space, so the next
                        // renormalisation is measured from this cut.
                        lastT = t;
                    }

                    // Add the remaining part
                    splitSegments.Add(remaining);
                }

                // Update the path with the split segments
                path.Segments = splitSegments;
            }

            return splitPaths;
        }

        // Helper method to split a Bezier segment at parameter t
        private Tuple<BezierSegment, BezierSegment> SplitSegment(BezierSegment segment, double t)
        {
            // Parameters of 0 or 1 would give a degenerate piece, so only the open interval is
            // accepted and anything else throws.
            if (t <= 0 || t >= 1)
                throw new ArgumentException("Split parameter must be between 0.0 and 1.0 exclusive");

            // Each branch below gives both halves the parent's PathIndex and SegmentIndex and
            // divides its T1..T2 range at the same fraction t.
            if (segment.SegmentType == 'L')
            {
                // Split a line segment
                PointF p1 = segment.StartPoint;
                PointF p2 = segment.EndPoint;
                // A line is split by the point PointAt returns for t; the halves keep the original
                // end points and carry empty control points.
                PointF splitPoint = segment.PointAt(t);

                BezierSegment seg1 = new BezierSegment(p1, splitPoint, new PointF(), new PointF(), 'L');
                BezierSegment seg2 = new BezierSegment(splitPoint, p2, new PointF(), new PointF(), 'L');

                // Set parameters
                seg1.PathIndex = segment.PathIndex;
                seg2.PathIndex = segment.PathIndex;
                seg1.SegmentIndex = segment.SegmentIndex;
                seg2.SegmentIndex = segment.SegmentIndex;

                seg1.T1 = segment.T1;
                // The dividing value is T1 + (T2 - T1) * t; for T1 = 0.2, T2 = 0.6 and t = 0.5 it
                // is 0.4, so the halves cover 0.2..0.4 and 0.4..0.6.
                seg1.T2 = segment.T1 + (segment.T2 - segment.T1) * t;

                seg2.T1 = segment.T1 + (segment.T2 - segment.T1) * t;
                seg2.T2 = segment.T2;

                return new Tuple<BezierSegment, BezierSegment>(seg1, seg2);
            }
            else if (segment.SegmentType == 'C')
            {
                // Split a cubic Bezier curve using de Casteljau's algorithm
                PointF p0 = segment.StartPoint;
                PointF p1 = segment.Control1;
                PointF p2 = segment.Control2;
                PointF p3 = segment.EndPoint;

                // Three rounds of linear interpolation at t follow: p01, p12 and p23 on the
                // control polygon, then p012 and p123, then p0123, which lies on the curve. Each
                // value is computed in double and stored as float.
                PointF p01 = new PointF(
                    (float)((1 - t) * p0.X + t * p1.X),
                    (float)((1 - t) * p0.Y + t * p1.Y));

                PointF p12 = new PointF(
                    (float)((1 - t) * p1.X + t * p2.X),
                    (float)((1 - t) * p1.Y + t * p2.Y));

                PointF p23 = new PointF(
                    (float)((1 - t) * p2.X + t * p3.X),
                    (float)((1 - t) * p2.Y + t * p3.Y));

                PointF p012 = new PointF(
                    (float)((1 - t) * p01.X + t * p12.X),
                    (float)((1 - t) * p01.Y + t * p12.Y));

                PointF p123 = new PointF(
                    (float)((1 - t) * p12.X + t * p23.X),
                    (float)((1 - t) * p12.Y + t * p23.Y));

                PointF p0123 = new PointF(
                    (float)((1 - t) * p012.X + t * p123.X),
                    (float)((1 - t) * p012.Y + t * p123.Y));

                // The first half runs p0 to p0123 with controls p01 and p012, and the second runs
                // p0123 to p3 with controls p123 and p23; together they trace the original curve.
                BezierSegment seg1 = new BezierSegment(p0, p0123, p01, p012, 'C');
                BezierSegment seg2 = new BezierSegment(p0123, p3, p123, p23, 'C');

                // Set parameters
                seg1.PathIndex = segment.PathIndex;
                seg2.PathIndex = segment.PathIndex;
                seg1.SegmentIndex = segment.SegmentIndex;
                seg2.SegmentIndex = segment.SegmentIndex;

                seg1.T1 = segment.T1;
                seg1.T2 = segment.T1 + (segment.T2 - segment.T1) * t;

                seg2.T1 = segment.T1 + (segment.T2 - segment.T1) * t;
                seg2.T2 = segment.T2;

                return new Tuple<BezierSegment, BezierSegment>(seg1, seg2);
            }
            else
            {
                // For other segment types, approximate with a line
                PointF p1 = segment.PointAt(t);

                // Types other than L and C become two straight lines through PointAt(t), so any
                // curvature of the original is lost.
                BezierSegment seg1 = new BezierSegment(segment.StartPoint, p1, new PointF(), new PointF(), 'L');
                BezierSegment seg2 = new BezierSegment(p1, segment.EndPoint, new PointF(), new PointF(), 'L');

                // Set parameters
                seg1.PathIndex = segment.PathIndex;
                seg2.PathIndex = segment.PathIndex;
                seg1.SegmentIndex = segment.SegmentIndex;
                seg2.SegmentIndex = segment.SegmentIndex;

                seg1.T1 = segment.T1;
                seg1.T2 = segment.T1 + (segment.T2 - segment.T1) * t;

                seg2.T1 = segment.T1 + (segment.T2 - segment.T1) * t;
                seg2.T2 = segment.T2;

                return new Tuple<BezierSegment, BezierSegment>(seg1, seg2);
            }
        }

        /// <summary>
        /// Tests every segment of each path in paths1 against every segment of each path in paths2.
        /// Only a path-level bounding-box test prunes the pairs, so cost grows with the product of
        /// the segment counts.
        /// </summary>
        private List<PathIntersection> FindAllPathIntersections(List<BezierPath> paths1, List<BezierPath> paths2)
        {
            List<PathIntersection> intersections = new List<PathIntersection>();

            // Compare each segment of each path
            foreach (var path1 in paths1)
            {
                // The first path's box is computed once and reused against every path in the
                // second set.
                var bbox1 = path1.GetBoundingBox();

                foreach (var path2 in paths2)
                {
                    // Quick bounding box test
                    var bbox2 = path2.GetBoundingBox();
                    if (!bbox1.IntersectsWith(bbox2))
                        continue;

                    // Test segment pairs
                    for (int i = 0; i < path1.Segments.Count; i++)
                    {
                        var seg1 = path1.Segments[i];

                        // i and j are positions in each path's segment list, which
                        // SplitPathAtIntersections later matches against its own segment
                        // positions.
                        for (int j = 0; j < path2.Segments.Count; j++)
                        {
                            var seg2 = path2.Segments[j];

                            // Find intersections between these two segments
                            var segmentIntersections = FindSegmentIntersections(seg1, seg2);

                            foreach (var point in segmentIntersections)
                            {
                                // Each tuple carries the crossing point, the parameter on seg1 and
                                // the parameter on seg2; these become T1 and T2 of the record.
                                intersections.Add(new PathIntersection(
                                    point.Item1, path1.PathIndex, path2.PathIndex,
                                    i, j, point.Item2, point.Item3));
                            }
                        }
                    }
                }
            }

            return intersections;
        }

        // Finds intersections between two Bezier segments
        private List<Tuple<PointF, double, double>> FindSegmentIntersections(
            BezierSegment segment1, BezierSegment segment2)
        {
            // In every result tuple, Item2 is the parameter on segment1 and Item3 is the parameter
            // on segment2. A pair whose types are not both L or C yields an empty list.
            var intersections = new List<Tuple<PointF, double, double>>();

            // Quick bounding box test first
            var bbox1 = GetSegmentBoundingBox(segment1);
            var bbox2 = GetSegmentBoundingBox(segment2);

            // Segment boxes include control points, so a miss here rules out any crossing between
            // the two segments.
            if (!bbox1.IntersectsWith(bbox2))
                return intersections;

            // Different handling based on segment types
            if (segment1.SegmentType == 'L' && segment2.SegmentType == 'L')
            {
                // Line-line intersection (analytical solution)
                var point = FindLineLineIntersection(
                    segment1.StartPoint, segment1.EndPoint,
                    segment2.StartPoint, segment2.EndPoint);

                // The line-line solver returns null for parallel or non-overlapping segments, so
                // at most one point comes from this branch.
                if (point != null)
                {
                    intersections.Add(point);
                }
            }
            else if (segment1.SegmentType == 'L' && segment2.SegmentType == 'C')
            {
                // Line-curve intersection (recursive subdivision)
                intersections.AddRange(FindLineCurveIntersections(
                    segment1.StartPoint, segment1.EndPoint,
                    segment2.StartPoint, segment2.Control1,
                    segment2.Control2, segment2.EndPoint));
            }
            else if (segment1.SegmentType == 'C' && segment2.SegmentType == 'L')
            {
                // Curve-line intersection (recursive subdivision, swap results)
                var curveResult = FindLineCurveIntersections(
                    segment2.StartPoint, segment2.EndPoint,
                    segment1.StartPoint, segment1.Control1,
                    segment1.Control2, segment1.EndPoint);

                // The line solver returns line parameter first and curve parameter second;
                // swapping them puts segment1's (curve) parameter in Item2.
                foreach (var result in curveResult)
                {
                    intersections.Add(new Tuple<PointF, double, double>(
                        result.Item1, result.Item3, result.Item2));
                }
            }
            else if (segment1.SegmentType == 'C' && segment2.SegmentType == 'C')
            {
                // Curve-curve intersection (recursive subdivision)
                intersections.AddRange(FindCurveCurveIntersections(
                    segment1.StartPoint, segment1.Control1,
                    segment1.Control2, segment1.EndPoint,
                    segment2.StartPoint, segment2.Control1,
                    segment2.Control2, segment2.EndPoint));
            }

            return intersections;
        }

        public partial class OLDMerge
        {
            public OLDMerge()
            {
            }

            /// <summary>
            /// Folds the draw objects from the left, as ((A ∪ B) ∪ C), through UnionTwoPaths. An
            /// empty input gives a new empty list.
            /// </summary>
            public List<global::Draw.PathCommands> MergePathsUnion(List<global::Draw.DrawObject> drawObjects)
            {
                if (drawObjects.Count == 0)
                    return new List<global::Draw.PathCommands>();

                // A single object returns its own PathCommands list, not a copy, so changes the
                // caller makes to the result show up in that object.
                if (drawObjects.Count == 1)
                    return drawObjects[0].PathCommands;

                // Start with the first path
                List<global::Draw.PathCommands> result = new List<global::Draw.PathCommands>(drawObjects[0].PathCommands);

                // Union with each subsequent path
                for (int i = 1; i < drawObjects.Count; i++)
                {
                    // Each step replaces result with the value UnionTwoPaths returns, so the next
                    // object is combined with the accumulated shape.
                    result = UnionTwoPaths(result, drawObjects[i].PathCommands);
                }

                return result;
            }

            // Get a bounding box for a segment
            private RectangleF GetSegmentBoundingBox(BezierSegment segment)
            {
                // Starts from the end points only; for lines this box is exact.
                float minX = Math.Min(segment.StartPoint.X, segment.EndPoint.X);
                float minY = Math.Min(segment.StartPoint.Y, segment.EndPoint.Y);
                float maxX = Math.Max(segment.StartPoint.X, segment.EndPoint.X);
                float maxY = Math.Max(segment.StartPoint.Y, segment.EndPoint.Y);

                // Include control points for cubic curves
                if (segment.SegmentType == 'C')
                {
                    // A cubic curve lies inside the convex hull of its four points, so adding the
                    // controls gives a box that always contains the curve, though it may be
                    // larger.
                    minX = Math.Min(minX, Math.Min(segment.Control1.X, segment.Control2.X));
                    minY = Math.Min(minY, Math.Min(segment.Control1.Y, segment.Control2.Y));
                    maxX = Math.Max(maxX, Math.Max(segment.Control1.X, segment.Control2.X));
                    maxY = Math.Max(maxY, Math.Max(segment.Control1.Y, segment.Control2.Y));
                }

                return new RectangleF(minX, minY, maxX - minX, maxY - minY);
            }

            // Find intersections between two line segments
            private Tuple<PointF, double, double> FindLineLineIntersection(
                PointF a1, PointF a2, PointF b1, PointF b2)
            {
                // Line segment intersection algorithm
                double x1 = a1.X, y1 = a1.Y;
                double x2 = a2.X, y2 = a2.Y;
                double x3 = b1.X, y3 = b1.Y;
                // Solves a1 + ua(a2 - a1) = b1 + ub(b2 - b1). The denominator is the cross product
                // of the two direction vectors; values below 0.0001 are treated as parallel, and
                // collinear overlaps also return null.
                double x4 = b2.X, y4 = b2.Y;

                // Calculate determinants
                double denominator = (x2 - x1) * (y4 - y3) - (y2 - y1) * (x4 - x3);

                // If denominator is zero, lines are parallel
                if (Math.Abs(denominator) < 0.0001)
                    return null;

                // Calculate intersection
                double ua = ((x3 - x1) * (y4 - y3) - (y3 - y1) * (x4 - x3)) / denominator;
                // Example: a from (0,0) to (2,2) and b from (0,2) to (2,0) give a denominator of
                // 2·(-2) - 2·2 = -8, ua = -4 / -8 = 0.5 and ub = 0.5, so the point is (1,1).
                double ub = ((x3 - x1) * (y2 - y1) - (y3 - y1) * (x2 - x1)) / denominator;

                // Check if intersection is within both segments
                if (ua >= 0 && ua <= 1 && ub >= 0 && ub <= 1)
                {
                    // The bounds are inclusive, so segments that only touch at an end point are
                    // reported with ua or ub equal to 0 or 1.
                    float x = (float)(x1 + ua * (x2 - x1));
                    float y = (float)(y1 + ua * (y2 - y1));

                    // Return intersection point and parameters
                    return new Tuple<PointF, double, double>(
                        new PointF(x, y), ua, ub);
                }

                // Reached when the infinite lines cross outside one of the segments.
                return null;
            }

            // Find intersections between a line and a cubic Bezier curve
            private List<Tuple<PointF, double, double>> FindLineCurveIntersections(
                PointF lineStart, PointF lineEnd,
                PointF p0, PointF p1, PointF p2, PointF p3)
            {
                // Item2 of each result is the parameter along the line and Item3 is the parameter
                // along the curve, in the curve's full 0..1 range.
                var intersections = new List<Tuple<PointF, double, double>>();

                // Recursive subdivision algorithm to find intersections
                int recursionDepth = 8;  // Adjust based on precision requirements
                // Depth 8 limits the halving to at most 2^8 = 256 curve pieces, each spanning
                // 1/256 of the parameter range.
                FindLineCurveIntersectionsRecursive(
                    lineStart, lineEnd,
                    p0, p1, p2, p3,
                    0, 1, 0, recursionDepth,
                    ref intersections);

                return intersections;
            }

            // Recursive helper for line-curve intersection
            private void FindLineCurveIntersectionsRecursive(
                PointF lineStart, PointF lineEnd,
                PointF p0, PointF p1, PointF p2, PointF p3,
                double tMin, double tMax, int depth, int maxDepth,
                ref List<Tuple<PointF, double, double>> intersections)
            {
                // Skip if the curve's bounding box doesn't touch the line's bounding box
                float curveMinX = Math.Min(Math.Min(p0.X, p1.X), Math.Min(p2.X, p3.X));
                float curveMinY = Math.Min(Math.Min(p0.Y, p1.Y), Math.Min(p2.Y, p3.Y));
                float curveMaxX = Math.Max(Math.Max(p0.X, p1.X), Math.Max(p2.X, p3.X));
                float curveMaxY = Math.Max(Math.Max(p0.Y, p1.Y), Math.Max(p2.Y, p3.Y));
                var curveBox = new RectangleF(curveMinX, curveMinY, curveMaxX - curveMinX, curveMaxY - curveMinY);

                float lineMinX = Math.Min(lineStart.X, lineEnd.X);
                float lineMinY = Math.Min(lineStart.Y, lineEnd.Y);
                float lineMaxX = Math.Max(lineStart.X, lineEnd.X);
                float lineMaxY = Math.Max(lineStart.Y, lineEnd.Y);
                var lineBox = new RectangleF(lineMinX, lineMinY, lineMaxX - lineMinX, lineMaxY - lineMinY);

                // Halves whose control-point box misses the line's box are dropped, which is what
                // keeps the search from visiting all 256 pieces.
                if (!curveBox.IntersectsWith(lineBox))
                    return;

                // Check if we've reached maximum recursion
                if (depth >= maxDepth)
                {
                    // Fall back to approximating the curve with line segments
                    // and checking for line-line intersections
                    var intersection = FindLineLineIntersection(
                        lineStart, lineEnd, p0, p3);

                    if (intersection != null)
                    {
                        // The chord's parameter is mapped back into this piece's range; for tMin =
                        // 0.5, tMax = 0.75 and a chord parameter of 0.4 the curve parameter is 0.5
                        // + 0.25 · 0.4 = 0.6.
                        double t = tMin + (tMax - tMin) * intersection.Item3;
                        intersections.Add(new Tuple<PointF, double, double>(
                            intersection.Item1, intersection.Item2, t));
                    }

                    return;
                }

                // Check if a line segment would be sufficient based on size
                float curveWidth = Math.Max(Math.Max(p0.X, p1.X), Math.Max(p2.X, p3.X)) -
                                   Math.Min(Math.Min(p0.X, p1.X), Math.Min(p2.X, p3.X));
                float curveHeight = Math.Max(Math.Max(p0.Y, p1.Y), Math.Max(p2.Y, p3.Y)) -
                                    Math.Min(Math.Min(p0.Y, p1.Y), Math.Min(p2.Y, p3.Y));

                // Pieces smaller than one unit in both directions are treated as their chord p0–p3
                // before the depth limit is reached.
                if (curveWidth < 1 && curveHeight < 1)
                {
                    // Small enough to treat as a line segment
                    var intersection = FindLineLineIntersection(
                        lineStart, lineEnd, p0, p3);

                    if (intersection != null)
                    {
                        double t = tMin + (tMax - tMin) * intersection.Item3;
                        intersections.Add(new Tuple<PointF, double, double>(
                            intersection.Item1, intersection.Item2, t));
                    }

                    return;
                }

                // Further subdivide the curve
                double tMid = (tMin + tMax) / 2;

                // De Casteljau subdivision points
                PointF q0 = Midpoint(p0, p1);
                // Halving at t = 0.5 splits the parameter range at tMid. The left half is p0, q0,
                // r0, s and the right half is s, r1, q2, p3, where s is the curve point at the
                // middle.
                PointF q1 = Midpoint(p1, p2);
                PointF q2 = Midpoint(p2, p3);
                PointF r0 = Midpoint(q0, q1);
                PointF r1 = Midpoint(q1, q2);
                PointF s = Midpoint(r0, r1);

                // Recursively check the two halves
                FindLineCurveIntersectionsRecursive(
                    lineStart, lineEnd,
                    p0, q0, r0, s,
                    tMin, tMid, depth + 1, maxDepth,
                    ref intersections);

                // Both halves are searched and share the same list, so results accumulate in order
                // of curve parameter along each recursion path.
                FindLineCurveIntersectionsRecursive(
                    lineStart, lineEnd,
                    s, r1, q2, p3,
                    tMid, tMax, depth + 1, maxDepth,
                    ref intersections);
            }

            // Find intersections between two cubic Bezier curves
            private List<Tuple<PointF, double, double>> FindCurveCurveIntersections(
                PointF a0, PointF a1, PointF a2, PointF a3,
                PointF b0, PointF b1, PointF b2, PointF b3)
            {
                // Item2 of each result is the parameter on curve A and Item3 the parameter on
                // curve B, both in 0..1.
                var intersections = new List<Tuple<PointF, double, double>>();

                // Quick test with control point bounding boxes
                float minX1 = Math.Min(Math.Min(a0.X, a1.X), Math.Min(a2.X, a3.X));
                float minY1 = Math.Min(Math.Min(a0.Y, a1.Y), Math.Min(a2.Y, a3.Y));
                float maxX1 = Math.Max(Math.Max(a0.X, a1.X), Math.Max(a2.X, a3.X));
                float maxY1 = Math.Max(Math.Max(a0.Y, a1.Y), Math.Max(a2.Y, a3.Y));

                float minX2 = Math.Min(Math.Min(b0.X, b1.X), Math.Min(b2.X, b3.X));
                float minY2 = Math.Min(Math.Min(b0.Y, b1.Y), Math.Min(b2.Y, b3.Y));
                float maxX2 = Math.Max(Math.Max(b0.X, b1.X), Math.Max(b2.X, b3.X));
                float maxY2 = Math.Max(Math.Max(b0.Y, b1.Y), Math.Max(b2.Y, b3.Y));

                var hull1 = new RectangleF(minX1, minY1, maxX1 - minX1, maxY1 - minY1);
                var hull2 = new RectangleF(minX2, minY2, maxX2 - minX2, maxY2 - minY2);

                // If the control point boxes don't intersect, the curves can't intersect
                if (!hull1.IntersectsWith(hull2))
                    return intersections;

                // Recursive subdivision
                int recursionDepth = 10;  // Can increase for more precision
                // Depth 10 counts splits of either curve, since each level halves only one of
                // them, not ten per curve.
                FindCurveCurveIntersectionsRecursive(
                    a0, a1, a2, a3, 0, 1,
                    b0, b1, b2, b3, 0, 1,
                    0, recursionDepth, ref intersections);

                return intersections;
            }

            // Recursive helper for curve-curve intersection
            private void FindCurveCurveIntersectionsRecursive(
                PointF a0, PointF a1, PointF a2, PointF a3,
                double tMinA, double tMaxA,
                PointF b0, PointF b1, PointF b2, PointF b3,
                double tMinB, double tMaxB,
                int depth, int maxDepth,
                ref List<Tuple<PointF, double, double>> intersections)
            {
                // Calculate bounding boxes
                float minX1 = Math.Min(Math.Min(a0.X, a1.X), Math.Min(a2.X, a3.X));
                float minY1 = Math.Min(Math.Min(a0.Y, a1.Y), Math.Min(a2.Y, a3.Y));
                float maxX1 = Math.Max(Math.Max(a0.X, a1.X), Math.Max(a2.X, a3.X));
                float maxY1 = Math.Max(Math.Max(a0.Y, a1.Y), Math.Max(a2.Y, a3.Y));

                float minX2 = Math.Min(Math.Min(b0.X, b1.X), Math.Min(b2.X, b3.X));
                float minY2 = Math.Min(Math.Min(b0.Y, b1.Y), Math.Min(b2.Y, b3.Y));
                float maxX2 = Math.Max(Math.Max(b0.X, b1.X), Math.Max(b2.X, b3.X));
                float maxY2 = Math.Max(Math.Max(b0.Y, b1.Y), Math.Max(b2.Y, b3.Y));

                // These are control-point boxes, so they contain the curve pieces and a miss
                // safely prunes the branch.
                var bbox1 = new RectangleF(minX1, minY1, maxX1 - minX1, maxY1 - minY1);
                var bbox2 = new RectangleF(minX2, minY2, maxX2 - minX2, maxY2 - minY2);

                // If bounding boxes don't intersect, no point in further checking
                if (!bbox1.IntersectsWith(bbox2))
                    return;

                // If we're at max recursion depth or both curves are small enough to be approximated as lines
                if (depth >= maxDepth ||
                    ((maxX1 - minX1 < 0.5) && (maxY1 - minY1 < 0.5) &&
                     (maxX2 - minX2 < 0.5) && (maxY2 - minY2 < 0.5)))
                {
                    // Approximate with line segment intersection
                    var intersection = FindLineLineIntersection(a0, a3, b0, b3);

                    if (intersection != null)
                    {
                        // Chord parameters are mapped into each piece's range as tMin + (tMax -
                        // tMin) · u, giving parameters on the full original curves.
                        double tA = tMinA + (tMaxA - tMinA) * intersection.Item2;
                        double tB = tMinB + (tMaxB - tMinB) * intersection.Item3;
                        intersections.Add(new Tuple<PointF, double, double>(
                            intersection.Item1, tA, tB));
                    }

                    return;
                }

                // Subdivide the curves and recursively check
                if (bbox1.Width * bbox1.Height > bbox2.Width * bbox2.Height)
                {
                    // Subdivide first curve
                    double tMid = (tMinA + tMaxA) / 2;

                    // De Casteljau subdivision points
                    PointF a01 = Midpoint(a0, a1);
                    // This branch runs only when A's box area is strictly larger; on a tie, such
                    // as two zero-area boxes, B is split instead. Splitting the larger piece
                    // shrinks both toward the 0.5 size limit at a similar pace.
                    PointF a12 = Midpoint(a1, a2);
                    PointF a23 = Midpoint(a2, a3);
                    PointF a012 = Midpoint(a01, a12);
                    PointF a123 = Midpoint(a12, a23);
                    PointF a0123 = Midpoint(a012, a123);

                    // Recursively check the two halves against the second curve
                    FindCurveCurveIntersectionsRecursive(
                        a0, a01, a012, a0123, tMinA, tMid,
                        b0, b1, b2, b3, tMinB, tMaxB,
                        depth + 1, maxDepth, ref intersections);

                    // B is passed on unchanged with its full range, so both halves of A are tested
                    // against the same B piece.
                    FindCurveCurveIntersectionsRecursive(
                        a0123, a123, a23, a3, tMid, tMaxA,
                        b0, b1, b2, b3, tMinB, tMaxB,
                        depth + 1, maxDepth, ref intersections);
                }
                else
                {
                    // Subdivide second curve
                    double tMid = (tMinB + tMaxB) / 2;

                    // De Casteljau subdivision points
                    PointF b01 = Midpoint(b0, b1);
                    // Same midpoint de Casteljau halving as for A, applied to B over tMinB..tMaxB.
                    PointF b12 = Midpoint(b1, b2);
                    PointF b23 = Midpoint(b2, b3);
                    PointF b012 = Midpoint(b01, b12);
                    PointF b123 = Midpoint(b12, b23);
                    PointF b0123 = Midpoint(b012, b123);

                    // Recursively check the first curve against the two halves of the second
                    FindCurveCurveIntersectionsRecursive(
                        a0, a1, a2, a3, tMinA, tMaxA,
                        b0, b01, b012, b0123, tMinB, tMid,
                        depth + 1, maxDepth, ref intersections);

                    // A stays whole here; only B's range is divided at tMid.
                    FindCurveCurveIntersectionsRecursive(
                        a0, a1, a2, a3, tMinA, tMaxA,
                        b0123, b123, b23, b3, tMid, tMaxB,
                        depth + 1, maxDepth, ref intersections);
                }
            }

            /// <summary>
            /// Same float average as the outer Midpoint, giving the nested class its own copy for
            /// its subdivision code.
            /// </summary>
            private PointF Midpoint(PointF p1, PointF p2)
            {
                return new PointF((p1.X + p2.X) / 2, (p1.Y + p2.Y) / 2);
            }

            // Merge path for punch out operation (A - B)
            public List<global::Draw.PathCommands> MergePathsPunchOut(List<global::Draw.DrawObject> drawObjects)
            {
                // Empty input gives a new empty list, and a single object returns its own
                // PathCommands list unchanged.
                if (drawObjects.Count == 0)
                    return new List<global::Draw.PathCommands>();

                if (drawObjects.Count == 1)
                    return drawObjects[0].PathCommands;

                // Start with the first path
                List<global::Draw.PathCommands> result = new List<global::Draw.PathCommands>(drawObjects[0].PathCommands);

                // Subtract each subsequent path
                for (int i = 1; i < drawObjects.Count; i++)
                {
                    // Subtraction is folded from the left, as ((A − B) − C), so every later object
                    // is cut from the first object's shape.
                    result = SubtractTwoPaths(result, drawObjects[i].PathCommands);
                }

                return result;
            }

            // Merge path for intersect operation (A  B)
            public List<global::Draw.PathCommands> MergePathsIntersect(List<global::Draw.DrawObject> drawObjects)
            {
                // Same empty and single-object handling as the union and punch-out methods.
                if (drawObjects.Count == 0)
                    return new List<global::Draw.PathCommands>();

                if (drawObjects.Count == 1)
                    return drawObjects[0].PathCommands;

                // Start with the first path
                List<global::Draw.PathCommands> result = new List<global::Draw.PathCommands>(drawObjects[0].PathCommands);

                // Intersect with each subsequent path
                for (int i = 1; i < drawObjects.Count; i++)
                {
                    // Folded as ((A ∩ B) ∩ C), so the result keeps only the area shared by all
                    // objects.
                    result = IntersectTwoPaths(result, drawObjects[i].PathCommands);
                }

                return result;
            }
        }
    }
}
