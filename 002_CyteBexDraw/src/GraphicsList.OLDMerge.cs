using Draw;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace CyteBex.Draw;

public partial class GraphicsList
{
    public partial class OLDMerge : GraphicsList
    {
        /// <summary>
        /// Union of two outlines. Disjoint outlines are concatenated, and when neither crosses the
        /// other and one holds the other, the outer one is returned unchanged.
        /// </summary>
        private List<PathCommands> UnionTwoPaths(List<PathCommands> path1, List<PathCommands> path2)
        {
            // Convert path commands to easier-to-work-with bezier segments
            List<BezierPath> bezierPaths1 = base.ConvertToBezierPaths(path1);
            // Both sides are converted before the overlap test, which works on bounding boxes of
            // the converted paths.
            List<BezierPath> bezierPaths2 = base.ConvertToBezierPaths(path2);

            // Check if paths overlap at all
            var pathsOverlap = PathsOverlap(bezierPaths1, bezierPaths2);

            // PathsOverlap compares only bounding boxes, so a false here means the boxes are apart
            // and simple concatenation is correct.
            if (!pathsOverlap)
            {
                // If no overlap, just combine the paths
                return CombineDisjointPaths(path1, path2);
            }

            // First, find all intersections between the paths
            var intersections = FindAllPathIntersections(bezierPaths1, bezierPaths2);

            // Bounding boxes can meet while the outlines never cross, so containment is tested
            // before any splitting.
            if (intersections.Count == 0)
            {
                // If paths overlap but don't have intersection points,
                // one may completely contain the other
                if (CompletelyContains(bezierPaths1, bezierPaths2))
                {
                    // The container's commands are returned as given, not copies.
                    return path1; // path1 contains path2
                }
                else if (CompletelyContains(bezierPaths2, bezierPaths1))
                {
                    return path2; // path2 contains path1
                }
                else
                {
                    // Boxes touch but neither outline holds the other, so both are kept side by
                    // side.
                    return CombineDisjointPaths(path1, path2);
                }
            }

            // Sort and clean up intersections (remove duplicates)
            intersections = CleanupIntersections(intersections);

            // Split paths at intersection points
            List<BezierPath> splitPath1 = SplitPathAtIntersections(bezierPaths1, intersections, true);
            // The flag tells the splitter which side of each intersection record applies to this
            // outline.
            List<BezierPath> splitPath2 = SplitPathAtIntersections(bezierPaths2, intersections, false);

            // Mark which segments are inside/outside
            MarkPathSegmentsImproved(splitPath1, splitPath2, false);
            // Both sides are marked against each other with keep-outside, so each keeps only the
            // parts not covered by the other outline.
            MarkPathSegmentsImproved(splitPath2, splitPath1, false);

            // For union: take outside parts of both paths
            var resultSegments = CombineSegmentsForOperation(splitPath1, splitPath2);

            // Reconstruct paths from segments
            var resultPaths = ReconstructPathsImproved(resultSegments, intersections);

            // Convert back to PathCommands
            return ConvertToPathCommandsImproved(resultPaths);
        }

        /// <summary>
        /// Subtraction of path2 from path1. Parts of path1 outside path2 are kept, and parts of
        /// path2 inside path1 are added reversed.
        /// </summary>
        private List<PathCommands> SubtractTwoPaths(List<PathCommands> path1, List<PathCommands> path2)
        {
            // Convert path commands to easier-to-work-with bezier segments
            var bezierPaths1 = base.ConvertToBezierPaths(path1);
            var bezierPaths2 = base.ConvertToBezierPaths(path2);

            // Check if paths overlap at all
            var pathsOverlap = PathsOverlap(bezierPaths1, bezierPaths2);

            // Separate bounding boxes mean path2 cannot remove anything from path1.
            if (!pathsOverlap)
            {
                // If no overlap, path1 minus path2 is just path1
                return path1;
            }

            // First, find all intersections between the paths
            var intersections = FindAllPathIntersections(bezierPaths1, bezierPaths2);

            // With no crossings, path1 is either fully covered, fully clear, or holds path2 as a
            // hole.
            if (intersections.Count == 0)
            {
                // If paths overlap but don't have intersection points,
                // one may completely contain the other
                if (CompletelyContains(bezierPaths2, bezierPaths1))
                {
                    // path2 contains path1, so result is empty
                    return new List<PathCommands>();
                }

                // When path1 holds path2, execution falls through to the splitting steps below so
                // path2 can become a hole.
                if (!CompletelyContains(bezierPaths1, bezierPaths2))
                {
                    return path1; // path2 doesn't actually overlap path1
                }
            }

            // Sort and clean up intersections (remove duplicates)
            intersections = CleanupIntersections(intersections);

            // Split paths at intersection points
            var splitPath1 = SplitPathAtIntersections(bezierPaths1, intersections, true);
            // Both sides are classified by MarkPathSegmentsImproved below. The path2 segments are
            // read through IsInside further down.
            var splitPath2 = SplitPathAtIntersections(bezierPaths2, intersections, false);

            // For path2, we want to invert the keep logic
            // Classify segments of path1 that are NOT inside path2
            // But for path2, we keep parts that ARE inside path1 (we reverse them)
            MarkPathSegmentsImproved(splitPath1, splitPath2, false);
            MarkPathSegmentsImproved(splitPath2, splitPath1, true);

            foreach (var path in splitPath2)
            {
                foreach (var segment in path.Segments)
                {
                    // Keep is set for consistency with the other operations, but the selection
                    // below filters on IsInside directly.
                    segment.Keep = segment.IsInside;
                }
            }

            // Combine the segments we want to keep
            List<BezierSegment> resultSegments = [];

            // Parts of path1 that path2 does not cover are kept in their original direction.
            foreach (var path in splitPath1)
            {
                foreach (var segment in path.Segments)
                {
                    if (!segment.IsInside)
                    {
                        resultSegments.Add(segment.Clone());
                    }
                }
            }

            // For path2, we want to keep the segments that are inside path1
            // and reverse them (to show as holes)
            foreach (var path in splitPath2)
            {
                // For closed paths, add all inside segments
                if (path.IsClosed)
                {
                    // We need to add all inside segments but in reversed order
                    // to maintain proper path direction for holes
                    var insideSegmentsList = new List<BezierSegment>(path.Segments);
                    // Reversing the list order and then each segment makes the hole run opposite
                    // to its source outline, so consecutive pieces still chain end to start.
                    insideSegmentsList.Reverse(); // Reverse the entire path order

                    foreach (var segment in insideSegmentsList)
                    {
                        if (segment.IsInside)
                        {
                            // Reverse the segment direction to create holes
                            var reversedSegment = ReverseSegment(segment);
                            // The reversed copy inherits Keep from the source, so it is forced on
                            // here.
                            reversedSegment.Keep = true;
                            resultSegments.Add(reversedSegment);
                        }
                    }
                }
            }

            // Reconstruct paths from segments
            var resultPaths = ReconstructPathsImproved(resultSegments, intersections);

            // Convert back to PathCommands
            return ConvertToPathCommandsImproved(resultPaths);
        }

        /// <summary>
        /// Intersection of two outlines. Only the area covered by both is returned.
        /// </summary>
        private List<PathCommands> IntersectTwoPaths(List<PathCommands> path1, List<PathCommands> path2)
        {
            // Convert path commands to easier-to-work-with bezier segments
            var bezierPaths1 = base.ConvertToBezierPaths(path1);
            var bezierPaths2 = base.ConvertToBezierPaths(path2);

            // Check if paths overlap at all
            var pathsOverlap = PathsOverlap(bezierPaths1, bezierPaths2);

            // Separate bounding boxes mean there is no shared area.
            if (!pathsOverlap)
            {
                // If no overlap, intersection is empty
                return new List<PathCommands>();
            }

            // First, find all intersections between the paths
            var intersections = FindAllPathIntersections(bezierPaths1, bezierPaths2);

            // With no crossings, the shared area is either the inner outline or nothing.
            if (intersections.Count == 0)
            {
                // If paths overlap but don't have intersection points,
                // one may completely contain the other
                if (CompletelyContains(bezierPaths1, bezierPaths2))
                {
                    // When path1 holds path2, the overlap is all of path2.
                    return path2; // path1 contains path2, intersection is path2
                }

                if (CompletelyContains(bezierPaths2, bezierPaths1))
                {
                    return path1; // path2 contains path1, intersection is path1
                }

                // The boxes overlap but neither outline holds the other and they never cross, so
                // the shared area is empty.
                return new List<PathCommands>(); // No actual intersection
            }

            // Sort and clean up intersections (remove duplicates)
            intersections = CleanupIntersections(intersections);

            // Split paths at intersection points
            var splitPath1 = SplitPathAtIntersections(bezierPaths1, intersections, true);
            var splitPath2 = SplitPathAtIntersections(bezierPaths2, intersections, false);

            // Mark segments as inside only for parts that overlap
            MarkPathSegmentsImproved(splitPath1, splitPath2, true);
            // Both sides are marked with keep-inside, and the inside pieces of both are collected
            // below.
            MarkPathSegmentsImproved(splitPath2, splitPath1, true);

            // Combine the segments we want to keep
            List<BezierSegment> resultSegments = [];

            // The pieces of both outlines are taken, selected by IsInside rather than Keep.
            foreach (var path in splitPath1.Concat(splitPath2))
            {
                foreach (var segment in path.Segments)
                {
                    if (segment.IsInside)
                    {
                        resultSegments.Add(segment.Clone());
                    }
                }
            }

            // Reconstruct paths from segments
            var resultPaths = ReconstructPathsImproved(resultSegments, intersections);

            // Convert back to PathCommands
            return ConvertToPathCommandsImproved(resultPaths);
        }

        // Check if any segments of the two path sets overlap
        private bool PathsOverlap(List<BezierPath> paths1, List<BezierPath> paths2)
        {
            // Get bounding boxes for quick rejection
            foreach (var path1 in paths1)
            {
                // Bounding boxes are a coarse test. A true result does not prove that the outlines
                // touch.
                var bounds1 = path1.GetBoundingBox();

                foreach (var path2 in paths2)
                {
                    var bounds2 = path2.GetBoundingBox();

                    // One touching pair is enough, so the search stops at the first match.
                    if (bounds1.IntersectsWith(bounds2))
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        // Check if one path contains another (completely)
        private bool CompletelyContains(List<BezierPath> containerPaths, List<BezierPath> containedPaths)
        {
            // For simplicity, use a point-in-polygon test for a few sample points
            // of the contained path
            foreach (var path in containedPaths)
            {
                // Open paths enclose no area and are ignored. If containedPaths is empty or holds
                // only open paths, the method returns true.
                if (!path.IsClosed) continue;

                var allPointsInside = true;

                foreach (var segment in path.Segments)
                {
                    // Only each segment's midpoint is tested, so a segment can poke out near its
                    // ends without being noticed.
                    var midPoint = segment.PointAt(0.5);

                    // Test if this point is inside any container path
                    bool isInside = false;

                    foreach (var container in containerPaths)
                    {
                        // Open containers cannot hold a point, which matches ContainsPoint
                        // returning false for them.
                        if (!container.IsClosed) continue;

                        if (ContainsPoint(container, midPoint))
                        {
                            isInside = true;
                            // Being inside any one closed container is enough for this point.
                            break;
                        }
                    }

                    if (!isInside)
                    {
                        allPointsInside = false;
                        break;
                    }
                }

                if (!allPointsInside)
                {
                    // A single midpoint outside every container rejects the whole test.
                    return false; // This path is not completely contained
                }
            }

            return true; // All paths are completely contained
        }

        // Simple path combination when paths don't overlap
        private List<PathCommands> CombineDisjointPaths(List<PathCommands> path1, List<PathCommands> path2)
        {
            // Just concatenate the commands from both paths
            var result = new List<PathCommands>(path1);
            // path1's commands come first, followed by path2's, in their original order.
            result.AddRange(path2);
            return result;
        }

        // Improved segment marking algorithm using multiple sample points
        private void MarkPathSegmentsImproved(List<BezierPath> pathsToMark, List<BezierPath> otherPaths, bool keepInsideSegments)
        {
            foreach (var path in pathsToMark)
            {
                foreach (var segment in path.Segments)
                {
                    // Use multiple points along the segment for more accurate classification
                    int sampleCount = 3;
                    // Three samples at t = 0.25, 0.5 and 0.75 are used. The ends are skipped
                    // because, after splitting, they sit on the other outline where containment is
                    // ambiguous.
                    int insidePoints = 0;

                    for (int i = 1; i <= sampleCount; i++)
                    {
                        double t = i / (double)(sampleCount + 1);
                        // The segment counts as inside when at least 2 of the 3 samples are inside
                        // (insidePoints > 1.5).
                        var point = segment.PointAt(t);

                        // Check if this point is inside any of the other paths
                        foreach (var otherPath in otherPaths)
                        {
                            if (!otherPath.IsClosed) continue;

                            if (ContainsPoint(otherPath, point))
                            {
                                insidePoints++;
                                // Each sample counts once, even if it lies inside several of the
                                // other paths.
                                break;
                            }
                        }
                    }

                    // Determine if the segment is mostly inside
                    segment.IsInside = (insidePoints > sampleCount / 2.0);

                    // Set keep flag based on the operation and whether we want inside segments
                    segment.Keep = keepInsideSegments ? segment.IsInside : !segment.IsInside;
                }
            }
        }

        // Improved path reconstruction algorithm
        private List<BezierPath> ReconstructPathsImproved(List<BezierSegment> segments, List<PathIntersection> intersections)
        {
            // An empty input yields no paths rather than one empty path.
            if (segments.Count == 0)
            {
                return new List<BezierPath>();
            }

            // Make a copy of segments to work with
            var remainingSegments = new List<BezierSegment>(segments);
            var resultPaths = new List<BezierPath>();

            while (remainingSegments.Count > 0)
            {
                var currentPath = new BezierPath();

                // Start with any remaining segment
                var firstSegment = remainingSegments[0];
                // The oldest remaining segment seeds each new chain, so output order follows input
                // order.
                remainingSegments.RemoveAt(0);
                currentPath.Segments.Add(firstSegment);

                // Try to build a chain of connected segments
                var currentPoint = firstSegment.StartPoint;
                var endPoint = firstSegment.EndPoint;
                // This caps the number of chaining steps. Each successful step removes one
                // segment, so the remaining count plus a margin is always enough.
                var maxIterations = remainingSegments.Count + 10; // Add buffer to catch potential issues
                var iterations = 0;
                var pathFound = false;

                while (iterations < maxIterations)
                {
                    // The closure test comes before the search, so a chain whose end already meets
                    // its start stops immediately.
                    iterations++;

                    // Check if we have returned to the start
                    if (PointDistance(endPoint, currentPoint) < 0.001)
                    {
                        pathFound = true;
                        break;
                    }

                    // Look for a segment that continues from the current endpoint
                    var continuationIndex = -1;
                    // Only endpoints closer than 0.001 count as joined, and the nearest one wins.
                    // A tie keeps the earlier match.
                    var minDistance = 0.001;
                    var reverseSegment = false;

                    for (int i = 0; i < remainingSegments.Count; i++)
                    {
                        var segment = remainingSegments[i];

                        // Check if segment continues in forward direction
                        var distToStart = PointDistance(endPoint, segment.StartPoint);
                        if (distToStart < minDistance)
                        {
                            continuationIndex = i;
                            minDistance = distToStart;
                            reverseSegment = false;
                        }

                        // Check if segment continues in reverse direction
                        var distToEnd = PointDistance(endPoint, segment.EndPoint);
                        // The reverse match is tested second and must be strictly nearer, so a
                        // forward continuation wins an exact tie.
                        if (distToEnd < minDistance)
                        {
                            continuationIndex = i;
                            minDistance = distToEnd;
                            reverseSegment = true;
                        }
                    }

                    // A dead end leaves this chain open. pathFound stays false, and the leftover
                    // segments seed new chains.
                    if (continuationIndex < 0)
                    {
                        // No more continuation segments found, path is complete
                        break;
                    }

                    // Add the continuation segment
                    var nextSegment = remainingSegments[continuationIndex];
                    remainingSegments.RemoveAt(continuationIndex);

                    if (reverseSegment)
                    {
                        // Need to reverse the segment direction
                        nextSegment = ReverseSegment(nextSegment);
                    }

                    currentPath.Segments.Add(nextSegment);
                    endPoint = nextSegment.EndPoint;
                }

                // The chain is closed only if its end returned to within 0.001 of its start.
                currentPath.IsClosed = pathFound;

                if (currentPath.Segments.Count > 0)
                {
                    resultPaths.Add(currentPath);
                }
            }

            return resultPaths;
        }

        // Improved point containment test
        private bool ContainsPoint(BezierPath path, PointF point)
        {
            // Open paths have no interior, so no point can be inside them.
            if (!path.IsClosed)
            {
                return false;
            }

            // Ray casting algorithm for polygon containment test
            var intersectionCount = 0;

            foreach (var segment in path.Segments)
            {
                // Segments whose type is neither 'L' nor 'C' add no crossings.
                if (segment.SegmentType == 'L')
                {
                    // Simple line segment
                    if (((segment.StartPoint.Y <= point.Y && segment.EndPoint.Y > point.Y) ||
                         (segment.EndPoint.Y <= point.Y && segment.StartPoint.Y > point.Y)))
                    {
                        // Calculate the x coordinate of the intersection of the line with a horizontal ray
                        double t = (point.Y - segment.StartPoint.Y) / (segment.EndPoint.Y - segment.StartPoint.Y);
                        // The half-open rule (one end <=, the other >) ensures a vertex shared by
                        // two segments is counted only once.
                        var x = segment.StartPoint.X + t * (segment.EndPoint.X - segment.StartPoint.X);

                        // Only crossings strictly to the right of the point count, which makes the
                        // ray run toward +X.
                        if (x > point.X)
                        {
                            intersectionCount++;
                        }
                    }
                }
                else if (segment.SegmentType == 'C')
                {
                    // For bezier curves, sample multiple points and test each line segment
                    var sampleCount = 20;
                    // Each curve is approximated by 20 chords. Points very close to the curve can
                    // be misclassified.
                    var prevPoint = segment.StartPoint;

                    for (int i = 1; i <= sampleCount; i++)
                    {
                        var t = (double)i / sampleCount;
                        var currentPoint = segment.PointAt(t);

                        // Test this line segment for intersection
                        if (((prevPoint.Y <= point.Y && currentPoint.Y > point.Y) ||
                             (currentPoint.Y <= point.Y && prevPoint.Y > point.Y)) &&
                            Math.Abs(currentPoint.Y - prevPoint.Y) > 0.00001)
                        {
                            // The 1e-5 guard above keeps this division away from a near-zero
                            // height.
                            double intersectionT = (point.Y - prevPoint.Y) / (currentPoint.Y - prevPoint.Y);
                            var x = prevPoint.X + intersectionT * (currentPoint.X - prevPoint.X);

                            if (x > point.X)
                            {
                                intersectionCount++;
                            }
                        }

                        prevPoint = currentPoint;
                    }
                }
            }

            // Point is inside if the number of intersections is odd
            return (intersectionCount % 2 == 1);
        }

        // Convert bezier paths back to PathCommands
        private List<PathCommands> ConvertToPathCommandsImproved(List<BezierPath> bezierPaths)
        {
            var pathCommands = new List<PathCommands>();

            foreach (var path in bezierPaths)
            {
                if (path.Segments.Count == 0)
                {
                    continue;
                }

                // Start with a move command
                var firstSegment = path.Segments[0];
                // The move command carries only the start point. The other fields are left at
                // default.
                pathCommands.Add(new PathCommands(firstSegment.StartPoint, default, default, 'M', default, default));

                // Add line or curve commands for each segment
                foreach (var segment in path.Segments)
                {
                    if (segment.SegmentType == 'L')
                    {
                        // A line command needs only its end point, because it starts where the
                        // previous command ended.
                        pathCommands.Add(new PathCommands(segment.EndPoint, default, default, 'L', default, default));
                    }
                    else if (segment.SegmentType == 'C')
                    {
                        pathCommands.Add(new PathCommands(segment.EndPoint, segment.Control1, segment.Control2, 'C', default, default));
                    }
                }

                // Close the path if needed
                if (path.IsClosed)
                {
                    // The close command repeats the start point. Only paths whose chain returned
                    // to its start get one.
                    pathCommands.Add(new PathCommands(firstSegment.StartPoint, default, default, 'Z', default, default));
                }
            }

            return pathCommands;
        }

        // Helper to calculate distance between two points
        private double PointDistance(PointF p1, PointF p2)
        {
            double dx = p2.X - p1.X;
            double dy = p2.Y - p1.Y;
            return Math.Sqrt(dx * dx + dy * dy);
        }

        // Helper to reverse a segment's direction
        private BezierSegment ReverseSegment(BezierSegment segment)
        {
            // Only the fields copied below carry over. Anything else keeps its default value.
            var reversed = new BezierSegment
            {
                StartPoint = segment.EndPoint,
                EndPoint = segment.StartPoint
            };

            if (segment.SegmentType == 'C')
            {
                // The control points are swapped so the reversed curve traces the same shape
                // backwards.
                reversed.Control1 = segment.Control2;
                reversed.Control2 = segment.Control1;
                reversed.SegmentType = 'C';
            }
            else
            {
                reversed.SegmentType = 'L';
            }

            reversed.PathIndex = segment.PathIndex;
            reversed.SegmentIndex = segment.SegmentIndex;
            reversed.Keep = segment.Keep;
            reversed.IsInside = segment.IsInside;
            // The parameter bounds are swapped to match the reversed direction.
            reversed.T1 = segment.T2;
            reversed.T2 = segment.T1;

            return reversed;
        }

        // Clean up intersections by removing duplicates
        private List<PathIntersection> CleanupIntersections(List<PathIntersection> intersections)
        {
            var cleaned = new List<PathIntersection>();

            for (int i = 0; i < intersections.Count; i++)
            {
                bool isDuplicate = false;

                for (int j = 0; j < cleaned.Count; j++)
                {
                    double distX = intersections[i].IntersectionPoint.X - cleaned[j].IntersectionPoint.X;
                    double distY = intersections[i].IntersectionPoint.Y - cleaned[j].IntersectionPoint.Y;
                    // This is the squared distance. The 0.0001 limit below equals a distance of
                    // 0.01 units.
                    var dist = distX * distX + distY * distY;

                    if (dist < 0.0001)
                    {
                        isDuplicate = true;
                        break;
                    }
                }

                if (!isDuplicate)
                {
                    // The first of any near-equal cluster is kept, so input order decides which
                    // record survives.
                    cleaned.Add(intersections[i]);
                }
            }

            return cleaned;
        }

        // Convert path commands to bezier segments for easier manipulation
        private List<BezierPath> ConvertToBezierPaths(List<PathCommands> pathCommands)
        {
            var bezierPaths = new List<BezierPath>();

            // Empty input gives an empty list, and a lone move command adds no path.
            if (pathCommands.Count == 0)
            {
                return bezierPaths;
            }

            var currentPath = new BezierPath();

            for (var i = 0; i < pathCommands.Count; i++)
            {
                var cmd = pathCommands[i];

                switch (cmd.Pc)
                {
                    case 'M':
                        // Start a new path
                        if (currentPath.Segments.Count > 0)
                        {
                            // A move command starts a new path only when the current one holds
                            // segments, so repeated moves do not produce empty paths.
                            bezierPaths.Add(currentPath);
                            currentPath = new BezierPath();
                        }
                        break;
                }
            }

            // Add the last path if it has segments
            if (currentPath.Segments.Count > 0)
            {
                bezierPaths.Add(currentPath);
            }

            return bezierPaths;
        }

        // Helper method to combine segments from both paths based on operation
        private List<BezierSegment> CombineSegmentsForOperation(List<BezierPath> paths1, List<BezierPath> paths2)
        {
            var result = new List<BezierSegment>();

            // Add kept segments from first path set
            foreach (var path in paths1)
            {
                foreach (var segment in path.Segments)
                {
                    if (segment.Keep)
                    {
                        // The kept pieces are cloned so that later reversal and chaining do not
                        // alter the split inputs.
                        result.Add(segment.Clone());
                    }
                }
            }

            // Add kept segments from second path set
            if (paths2 != null)
            {
                foreach (var path in paths2)
                {
                    foreach (var segment in path.Segments)
                    {
                        if (segment.Keep)
                        {
                            result.Add(segment.Clone());
                        }
                    }
                }
            }

            return result;
        }
    }
}
