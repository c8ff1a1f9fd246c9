/*
 * Helpers for boolean-style operations on outlines built from lines and cubic Bézier curves.
 * ConvertToBezierPaths turns PathCommands into BezierPath objects, and
 * ConvertToPathCommandsImproved writes such paths back out. MarkPathSegmentsImproved sets each
 * segment's Keep flag by testing whether it lies inside the other shape, using ContainsPoint's
 * even-odd ray cast. CombineSegmentsForOperation collects the segments whose Keep flag is set, and
 * ReconstructPathsImproved chains the loose segments into paths by matching endpoints. The
 * remaining methods find crossings between lines and curves by splitting curves in half, and drop
 * crossings that lie too close together.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace CyteBex.Draw
{
    public partial class GraphicsList
    {
        /// <summary>
        /// Returns the unused segment whose start or end lies nearest to point, strictly within
        /// tolerance, or null if none does. It looks it up in connectionMap, whose keys come from
        /// PointToKey. A match found through its end point is returned as a new OrientedSegment
        /// with a reversed segment and the same SourcePath, so the result always starts near point.
        /// </summary>
        private OrientedSegment FindBestConnectedSegment(PointF point, Dictionary<string, List<OrientedSegment>> connectionMap, HashSet<OrientedSegment> usedSegments, double tolerance)
        {
            OrientedSegment bestSegment = null;
            // Starting the best distance at tolerance means a candidate must be strictly closer
            // than tolerance; one at exactly that distance is never picked.
            double minDistance = tolerance;
            bool reverseConnection = false;

            // Buscar en un área alrededor del punto
            int searchRadius = (int)Math.Ceiling(tolerance);
            // Scans a square of grid keys around point in whole-unit steps, which is (2r+1)² keys
            // for radius r. For example, a tolerance of 1.5 gives r = 2 and 25 keys. A segment
            // filed under several of these keys is measured more than once, but the strict
            // comparisons leave the result unchanged.
            for (int dx = -searchRadius; dx <= searchRadius; dx++)
            {
                for (int dy = -searchRadius; dy <= searchRadius; dy++)
                {
                    PointF searchPoint = new PointF(point.X + dx, point.Y + dy);
                    string key = PointToKey(searchPoint);

                    if (!connectionMap.ContainsKey(key))
                        continue;

                    foreach (var orientedSegment in connectionMap[key])
                    {
                        // Segments already placed in a chain are skipped, so each one can be
                        // picked only once by this search.
                        if (usedSegments.Contains(orientedSegment))
                            continue;

                        // Check distance to start point
                        double distToStart = PointDistance(point, orientedSegment.Segment.StartPoint);
                        if (distToStart < minDistance)
                        {
                            bestSegment = orientedSegment;
                            minDistance = distToStart;
                            reverseConnection = false;
                        }

                        // Check distance to end point
                        double distToEnd = PointDistance(point, orientedSegment.Segment.EndPoint);
                        // The end point is tested after the start point, and only a strictly
                        // smaller distance wins. On a tie, the unreversed match is kept.
                        if (distToEnd < minDistance)
                        {
                            bestSegment = orientedSegment;
                            minDistance = distToEnd;
                            reverseConnection = true;
                        }
                    }
                }
            }

            // The reversed result is a new object, not the instance stored in connectionMap.
            if (bestSegment != null && reverseConnection)
            {
                // Create reversed segment
                bestSegment = new OrientedSegment(
                    ReverseSegment(bestSegment.Segment),
                    bestSegment.SourcePath);
            }

            return bestSegment;
        }

        /// <summary>
        /// Builds the lookup key by rounding each coordinate to the nearest integer. For example,
        /// (3.4, -1.6) becomes "3,-2". Math.Round rounds halves to even by default, so 2.5 maps to
        /// 2 and 3.5 maps to 4.
        /// </summary>
        private string PointToKey(PointF point)
        {
            // Redondear al entero más cercano para buscar conexiones
            int x = (int)Math.Round(point.X);
            int y = (int)Math.Round(point.Y);
            return $"{x},{y}";
        }

        /// <summary>
        /// Walks the commands in order and tracks a current point. 'M' starts a new path, 'L' and
        /// 'C' add segments from the current point, and 'Z' adds a closing line when needed and
        /// marks the path closed. Other command letters are ignored. For example, M(0,0) L(10,0)
        /// L(10,10) Z gives one closed path with three line segments, SegmentIndex 0 to 2, the last
        /// running from (10,10) back to (0,0).
        /// </summary>
        private List<BezierPath> ConvertToBezierPaths(List<global::Draw.PathCommands> pathCommands)
        {
            List<BezierPath> paths = new List<BezierPath>();

            // An empty command list gives an empty path list.
            if (pathCommands.Count == 0)
                return paths;

            BezierPath currentPath = new BezierPath();
            PointF currentPoint = PointF.Empty;
            PointF pathStartPoint = PointF.Empty;
            bool hasCurrentPoint = false;
            // pathIndex is the index the path being built will have in the output. It is stamped
            // on the path and on each of its segments, and it moves up by one each time a path is
            // added to the list.
            int pathIndex = 0;

            for (int i = 0; i < pathCommands.Count; i++)
            {
                var cmd = pathCommands[i];

                switch (cmd.Pc)
                {
                    case 'M': // MoveTo - inicio de un nuevo path
                        // A path is emitted only if it already has segments. Consecutive 'M'
                        // commands therefore reuse the same empty path, and only the last move
                        // position counts.
                        if (currentPath.Segments.Count > 0)
                        {
                            paths.Add(currentPath);
                            currentPath = new BezierPath();
                            pathIndex++;
                        }

                        // The move target becomes both the current point and the point a later 'Z'
                        // closes back to.
                        currentPoint = cmd.P;
                        pathStartPoint = currentPoint;
                        hasCurrentPoint = true;
                        currentPath.PathIndex = pathIndex;
                        break;

                    case 'L': // LineTo
                        // A line or curve before any 'M', or right after 'Z', has no current point
                        // and is dropped. A point at (0,0) is a real point.
                        if (hasCurrentPoint)
                        {
                            BezierSegment lineSegment = new BezierSegment(
                                currentPoint, cmd.P, PointF.Empty, PointF.Empty, 'L');
                            lineSegment.PathIndex = pathIndex;
                            // SegmentIndex is the segment's position inside its own path, counted
                            // before the segment is added.
                            lineSegment.SegmentIndex = currentPath.Segments.Count;
                            currentPath.Segments.Add(lineSegment);
                            currentPoint = cmd.P;
                        }
                        break;

                    case 'C': // Curve
                        if (hasCurrentPoint)
                        {
                            // For a curve, cmd.P is the end point and cmd.b1 and cmd.b2 are used
                            // as the two control points.
                            BezierSegment curveSegment = new BezierSegment(
                                currentPoint, cmd.P, cmd.b1, cmd.b2, 'C');
                            curveSegment.PathIndex = pathIndex;
                            curveSegment.SegmentIndex = currentPath.Segments.Count;
                            currentPath.Segments.Add(curveSegment);
                            currentPoint = cmd.P;
                        }
                        break;

                    case 'Z': // ClosePath
                              // Si el punto actual no es el punto inicial, agregar línea para cerrar
                        if (hasCurrentPoint &&
                            !(Math.Abs(currentPoint.X - pathStartPoint.X) < 0.001 && Math.Abs(currentPoint.Y - pathStartPoint.Y) < 0.001))
                        {
                            // The closing line is added only when the current point differs from
                            // the path's start by 0.001 or more on either axis. A path that
                            // already ends at its start gets no zero-length segment.
                            BezierSegment closingSegment = new BezierSegment(
                                currentPoint, pathStartPoint, PointF.Empty, PointF.Empty, 'L');
                            closingSegment.PathIndex = pathIndex;
                            closingSegment.SegmentIndex = currentPath.Segments.Count;
                            currentPath.Segments.Add(closingSegment);
                        }

                        // 'Z' emits the current path even when it has no segments. A 'Z' with no
                        // current point, for example a second 'Z' in a row, adds an empty closed
                        // path and still advances pathIndex.
                        currentPath.IsClosed = true;
                        paths.Add(currentPath);
                        currentPath = new BezierPath();
                        pathIndex++;
                        currentPoint = PointF.Empty;
                        pathStartPoint = PointF.Empty;
                        // Clearing the current point means line or curve commands after 'Z' are
                        // dropped until the next 'M'.
                        hasCurrentPoint = false;
                        break;
                }
            }

            // Agregar el path actual si tiene segmentos
            if (currentPath.Segments.Count > 0)
            {
                // A trailing path that never saw 'Z' is emitted here without being marked closed.
                // A trailing 'M' with no segments adds nothing.
                paths.Add(currentPath);
            }

            return paths;
        }

        /// <summary>
        /// Uses the end points, plus both control points for a 'C' segment. A cubic lies inside the
        /// convex hull of its four points, so the box encloses the curve but can be larger. For
        /// example, with start (0,0), end (10,0) and controls (3,5) and (7,5), the box is 10 by 5,
        /// while the curve only reaches y = 3.75.
        /// </summary>
        private RectangleF GetSegmentBoundingBox(BezierSegment segment)
        {
            float minX = Math.Min(segment.StartPoint.X, segment.EndPoint.X);
            float minY = Math.Min(segment.StartPoint.Y, segment.EndPoint.Y);
            float maxX = Math.Max(segment.StartPoint.X, segment.EndPoint.X);
            float maxY = Math.Max(segment.StartPoint.Y, segment.EndPoint.Y);

            if (segment.SegmentType == 'C')
            {
                minX = Math.Min(minX, Math.Min(segment.Control1.X, segment.Control2.X));
                minY = Math.Min(minY, Math.Min(segment.Control1.Y, segment.Control2.Y));
                maxX = Math.Max(maxX, Math.Max(segment.Control1.X, segment.Control2.X));
                maxY = Math.Max(maxY, Math.Max(segment.Control1.Y, segment.Control2.Y));
            }

            return new RectangleF(minX, minY, maxX - minX, maxY - minY);
        }

        /// <summary>
        /// Only bounding boxes are compared. The result is true as soon as any pair of boxes meets,
        /// and false when either list is empty. RectangleF.IntersectsWith uses strict comparisons,
        /// so boxes that only touch along an edge do not count as overlapping.
        /// </summary>
        private bool PathsOverlap(List<BezierPath> paths1, List<BezierPath> paths2)
        {
            foreach (var path1 in paths1)
            {
                RectangleF bounds1 = path1.GetBoundingBox();
                foreach (var path2 in paths2)
                {
                    RectangleF bounds2 = path2.GetBoundingBox();
                    if (bounds1.IntersectsWith(bounds2))
                        return true;
                }
            }
            return false;
        }

        /// <summary>
        /// A contained path passes when the PointAt(0.5) sample of every one of its segments lies
        /// inside at least one closed container path. Open contained paths are skipped, so an empty
        /// list, or a list of only open paths, gives true. One sample per segment is tested.
        /// </summary>
        private bool CompletelyContains(List<BezierPath> containerPaths, List<BezierPath> containedPaths)
        {
            foreach (var containedPath in containedPaths)
            {
                if (!containedPath.IsClosed) continue;

                bool allTestPointsInside = true;

                foreach (var segment in containedPath.Segments)
                {
                    PointF testPoint = segment.PointAt(0.5);
                    bool pointIsInside = false;

                    foreach (var containerPath in containerPaths)
                    {
                        if (containerPath.IsClosed && ContainsPoint(containerPath, testPoint))
                        {
                            pointIsInside = true;
                            break;
                        }
                    }

                    if (!pointIsInside)
                    {
                        allTestPointsInside = false;
                        break;
                    }
                }

                if (!allTestPointsInside) return false;
            }

            return true;
        }

        /// <summary>
        /// Puts all of path1's commands before path2's in a new list. Neither input list is
        /// changed.
        /// </summary>
        private List<global::Draw.PathCommands> CombineDisjointPaths(List<global::Draw.PathCommands> path1, List<global::Draw.PathCommands> path2)
        {
            List<global::Draw.PathCommands> result = new List<global::Draw.PathCommands>(path1);
            result.AddRange(path2);
            return result;
        }

        /// <summary>
        /// Samples each segment at t = 0.2, 0.4 and 0.6 and counts how many samples fall inside any
        /// closed path of otherPaths. At least two of the three makes the segment count as inside.
        /// Keep then follows IsInside, or its opposite when keepInsideSegments is false. For
        /// example, samples inside, outside, inside give a count of 2, so the segment is inside and
        /// is kept only when inside segments are wanted.
        /// </summary>
        private void MarkPathSegmentsImproved(List<BezierPath> pathsToMark, List<BezierPath> otherPaths, bool keepInsideSegments)
        {
            foreach (var path in pathsToMark)
            {
                foreach (var segment in path.Segments)
                {
                    // Usar múltiples puntos de prueba en el segmento
                    int insideCount = 0;
                    double[] testTs = { 0.2, 0.4, 0.6 };

                    foreach (double t in testTs)
                    {
                        PointF testPoint = segment.PointAt(t);

                        // The break stops the count at one per sample, even when the sample lies
                        // inside several closed paths.
                        foreach (var otherPath in otherPaths)
                        {
                            if (otherPath.IsClosed && ContainsPoint(otherPath, testPoint))
                            {
                                insideCount++;
                                break;
                            }
                        }
                    }

                    // Considerar el segmento como interior si la mayoría de los puntos están dentro
                    segment.IsInside = insideCount >= 2;

                    // IsInside and Keep are overwritten on every call, so only the last otherPaths
                    // tested decides a segment's flags.
                    if (keepInsideSegments)
                    {
                        segment.Keep = segment.IsInside;
                    }
                    else
                    {
                        segment.Keep = !segment.IsInside;
                    }
                }
            }
        }

        /// <summary>
        /// Builds paths greedily. It takes the first unused segment, then keeps adding the unused
        /// segment whose start or end lies within 0.001 of the chain's end, reversing it when the
        /// match is its end. A path stops when the chain returns to its first start point, which
        /// marks it closed, or when nothing matches. For example, with A (0,0)-&gt;(10,0), B
        /// (10,10)-&gt;(10,0) and C (10,10)-&gt;(0,0): A, then B reversed, then C brings the end
        /// back to (0,0), giving a closed triangle.
        /// </summary>
        private List<BezierPath> ReconstructPathsImproved(List<BezierSegment> segments, List<PathIntersection> intersections)
        {
            List<BezierPath> result = new List<BezierPath>();

            if (segments.Count == 0)
                return result;

            // The method works on a copy, so the caller's list is not changed. Every segment ends
            // up in exactly one output path.
            List<BezierSegment> unusedSegments = new List<BezierSegment>(segments);

            while (unusedSegments.Count > 0)
            {
                BezierPath currentPath = new BezierPath();
                // Each path's first segment is used as it stands and is never reversed, so it sets
                // the direction of the whole chain.
                BezierSegment currentSegment = unusedSegments[0];
                unusedSegments.RemoveAt(0);

                currentPath.Segments.Add(currentSegment);
                PointF currentPoint = currentSegment.StartPoint;
                PointF lastEndPoint = currentSegment.EndPoint;

                // Buscar segmentos conectados
                int maxIterations = unusedSegments.Count + 10;
                int iterations = 0;
                bool pathClosed = false;

                // Every pass that adds a segment removes one from unusedSegments. The walk
                // therefore needs at most the remaining count plus one passes, which is below the
                // cap.
                while (iterations < maxIterations)
                {
                    iterations++;

                    // Verificar si el path se cierra
                    if (PointDistance(lastEndPoint, currentPoint) < 0.001)
                    {
                        pathClosed = true;
                        break;
                    }

                    int bestSegmentIndex = -1;
                    // A candidate must be strictly closer than 0.001 to connect. Because the start
                    // is tested first and the end must be strictly closer to replace it, a tie
                    // keeps the unreversed orientation.
                    double bestDistance = 0.001;
                    bool needsReverse = false;

                    // Buscar el segmento más cercano que empiece donde termina el actual
                    for (int i = 0; i < unusedSegments.Count; i++)
                    {
                        var candidate = unusedSegments[i];

                        double distToStart = PointDistance(lastEndPoint, candidate.StartPoint);
                        if (distToStart < bestDistance)
                        {
                            bestSegmentIndex = i;
                            bestDistance = distToStart;
                            needsReverse = false;
                        }

                        double distToEnd = PointDistance(lastEndPoint, candidate.EndPoint);
                        if (distToEnd < bestDistance)
                        {
                            bestSegmentIndex = i;
                            bestDistance = distToEnd;
                            needsReverse = true;
                        }
                    }

                    // With no connecting segment the chain ends here, and pathClosed stays false.
                    if (bestSegmentIndex < 0)
                        break;

                    var segmentToAdd = unusedSegments[bestSegmentIndex];
                    unusedSegments.RemoveAt(bestSegmentIndex);

                    if (needsReverse)
                    {
                        // The reversed copy goes into the path. The original is already gone from
                        // unusedSegments.
                        segmentToAdd = ReverseSegment(segmentToAdd);
                    }

                    currentPath.Segments.Add(segmentToAdd);
                    lastEndPoint = segmentToAdd.EndPoint;
                }

                currentPath.IsClosed = pathClosed;
                if (currentPath.Segments.Count > 0)
                {
                    result.Add(currentPath);
                }
            }

            return result;
        }

        /// <summary>
        /// Uses the even-odd rule with a ray cast toward +X: an odd number of crossings means
        /// inside, and open paths always give false. Line edges use a half-open Y test, so a vertex
        /// shared by two edges is counted once. Curves are flattened into 16 chords. For example,
        /// with the square (0,0),(10,0),(10,10),(0,10) and the point (5,5), only the right edge
        /// crosses at x = 10 &gt; 5. One crossing is odd, so the point is inside.
        /// </summary>
        private bool ContainsPoint(BezierPath path, PointF point)
        {
            if (!path.IsClosed) return false;

            int intersections = 0;

            foreach (var segment in path.Segments)
            {
                if (segment.SegmentType == 'L')
                {
                    // Raycasting para segmentos de línea
                    if ((segment.StartPoint.Y <= point.Y && segment.EndPoint.Y > point.Y) ||
                        (segment.EndPoint.Y <= point.Y && segment.StartPoint.Y > point.Y))
                    {
                        // The Y test above guarantees the two end Y values differ, so this
                        // division cannot be by zero.
                        double t = (point.Y - segment.StartPoint.Y) / (segment.EndPoint.Y - segment.StartPoint.Y);
                        double xIntersect = segment.StartPoint.X + t * (segment.EndPoint.X - segment.StartPoint.X);
                        if (xIntersect > point.X)
                            intersections++;
                    }
                }
                else if (segment.SegmentType == 'C')
                {
                    // Para curvas, aproximar con múltiples segmentos
                    int subdivisions = 16;
                    PointF prevPoint = segment.StartPoint;

                    for (int i = 1; i <= subdivisions; i++)
                    {
                        // Chord ends come from PointAt at t = i/16, so the flattened curve runs
                        // through 17 points, including both ends.
                        PointF currentPoint = segment.PointAt((double)i / subdivisions);

                        if ((prevPoint.Y <= point.Y && currentPoint.Y > point.Y) ||
                            (currentPoint.Y <= point.Y && prevPoint.Y > point.Y))
                        {
                            double t = (point.Y - prevPoint.Y) / (currentPoint.Y - prevPoint.Y);
                            double xIntersect = prevPoint.X + t * (currentPoint.X - prevPoint.X);
                            if (xIntersect > point.X)
                                intersections++;
                        }

                        prevPoint = currentPoint;
                    }
                }
            }

            return intersections % 2 == 1;
        }

        /// <summary>
        /// Straight-line distance computed in double. For example, from (0,0) to (3,4) it is 5.
        /// </summary>
        private double PointDistance(PointF p1, PointF p2)
        {
            double dx = p2.X - p1.X;
            double dy = p2.Y - p1.Y;
            return Math.Sqrt(dx * dx + dy * dy);
        }

        /// <summary>
        /// Builds a new segment going the other way. For a cubic, swapping the control points as
        /// well as the end points keeps the same shape. Any type other than 'C' comes out as 'L'.
        /// PathIndex, SegmentIndex, Keep and IsInside are copied unchanged.
        /// </summary>
        private BezierSegment ReverseSegment(BezierSegment segment)
        {
            BezierSegment reversed = new BezierSegment();
            reversed.StartPoint = segment.EndPoint;
            reversed.EndPoint = segment.StartPoint;

            if (segment.SegmentType == 'C')
            {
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
            // T1 and T2 are swapped in step with the end points.
            reversed.T1 = segment.T2;
            reversed.T2 = segment.T1;

            return reversed;
        }

        /// <summary>
        /// Keeps the first intersection of any close group and drops later ones whose points lie
        /// within 0.1 units of one already kept. Squared distance is compared with 0.01 to avoid a
        /// square root. Only points are compared. The result depends on order: for points at x = 0,
        /// 0.08 and 0.16, the middle one is dropped, but 0.16 is kept because it is 0.16 from the
        /// only kept point.
        /// </summary>
        private List<PathIntersection> CleanupIntersections(List<PathIntersection> intersections)
        {
            List<PathIntersection> cleaned = new List<PathIntersection>();

            for (int i = 0; i < intersections.Count; i++)
            {
                bool isDuplicate = false;

                // Buscar intersecciones muy cercanas
                for (int j = 0; j < cleaned.Count; j++)
                {
                    double dx = intersections[i].IntersectionPoint.X - cleaned[j].IntersectionPoint.X;
                    double dy = intersections[i].IntersectionPoint.Y - cleaned[j].IntersectionPoint.Y;
                    double distance2 = dx * dx + dy * dy;

                    if (distance2 < 0.01) // Muy cercanas
                    {
                        isDuplicate = true;
                        break;
                    }
                }

                if (!isDuplicate)
                {
                    cleaned.Add(intersections[i]);
                }
            }

            return cleaned;
        }

        /// <summary>
        /// Gathers copies made by Clone() of every segment with Keep set, first from paths1 and
        /// then from paths2. A null paths2 means only paths1 contributes.
        /// </summary>
        private List<BezierSegment> CombineSegmentsForOperation(List<BezierPath> paths1, List<BezierPath> paths2)
        {
            List<BezierSegment> combined = new List<BezierSegment>();

            // Agregar segmentos marcados para mantener del primer conjunto
            foreach (var path in paths1)
            {
                foreach (var segment in path.Segments)
                {
                    if (segment.Keep)
                    {
                        combined.Add(segment.Clone());
                    }
                }
            }

            // Agregar segmentos marcados para mantener del segundo conjunto
            if (paths2 != null)
            {
                foreach (var path in paths2)
                {
                    foreach (var segment in path.Segments)
                    {
                        if (segment.Keep)
                        {
                            combined.Add(segment.Clone());
                        }
                    }
                }
            }

            return combined;
        }

        /// <summary>
        /// Writes each non-empty path as 'M' at its first start point, then one 'L' or 'C' per
        /// segment carrying only the end point and controls, then 'Z' if the path is closed.
        /// Segment starts after the first are not written, so each segment is drawn from the
        /// previous segment's end. Types other than 'L' and 'C' write nothing. When
        /// ConvertToBezierPaths reads this output back, the closing segment is already explicit, so
        /// its 'Z' adds no second line.
        /// </summary>
        private List<global::Draw.PathCommands> ConvertToPathCommandsImproved(List<BezierPath> bezierPaths)
        {
            List<global::Draw.PathCommands> result = new List<global::Draw.PathCommands>();

            foreach (var path in bezierPaths)
            {
                if (path.Segments.Count == 0)
                    continue;

                // Agregar MoveTo al inicio del primer segmento
                BezierSegment firstSegment = path.Segments[0];
                result.Add(new global::Draw.PathCommands(firstSegment.StartPoint, PointF.Empty, PointF.Empty, 'M'));

                // Agregar todos los segmentos
                foreach (var segment in path.Segments)
                {
                    if (segment.SegmentType == 'L')
                    {
                        result.Add(new global::Draw.PathCommands(segment.EndPoint, PointF.Empty, PointF.Empty, 'L'));
                    }
                    else if (segment.SegmentType == 'C')
                    {
                        result.Add(new global::Draw.PathCommands(segment.EndPoint, segment.Control1, segment.Control2, 'C'));
                    }
                }

                // Cerrar el path si es necesario
                if (path.IsClosed)
                {
                    result.Add(new global::Draw.PathCommands(firstSegment.StartPoint, PointF.Empty, PointF.Empty, 'Z'));
                }
            }

            return result;
        }

        /// <summary>
        /// Solves the two segments in parametric form. It returns the point, the fraction t along a
        /// and the fraction u along b, or null when they are parallel or cross outside either
        /// segment; both ends are inclusive. For example, a = (0,0)-(10,0) and b = (5,-5)-(5,5)
        /// give denom 100, t = 0.5, u = 0.5 and the point (5,0).
        /// </summary>
        private Tuple<PointF, double, double> FindLineLineIntersection(PointF a1, PointF a2, PointF b1, PointF b2)
        {
            double x1 = a1.X, y1 = a1.Y;
            double x2 = a2.X, y2 = a2.Y;
            double x3 = b1.X, y3 = b1.Y;
            double x4 = b2.X, y4 = b2.Y;

            // Calcular determinante
            double denom = (x2 - x1) * (y4 - y3) - (y2 - y1) * (x4 - x3);

            // Líneas paralelas o coincidentes
            if (Math.Abs(denom) < 0.0001)
                return null;

            // Calcular los parámetros t y u donde se cruzan las líneas
            double t = ((x3 - x1) * (y4 - y3) - (y3 - y1) * (x4 - x3)) / denom;
            double u = ((x3 - x1) * (y2 - y1) - (y3 - y1) * (x2 - x1)) / denom;

            // Verificar si el punto de intersección está dentro de ambos segmentos
            if (t >= 0 && t <= 1 && u >= 0 && u <= 1)
            {
                // Calcular el punto de intersección
                float intersectX = (float)(x1 + t * (x2 - x1));
                float intersectY = (float)(y1 + t * (y2 - y1));

                return new Tuple<PointF, double, double>(new PointF(intersectX, intersectY), t, u);
            }

            return null;
        }

        /// <summary>
        /// Starts the subdivision over the whole curve range with at most 8 levels. In each
        /// returned tuple, Item2 is the fraction along the line and Item3 is the fraction along the
        /// curve.
        /// </summary>
        private List<Tuple<PointF, double, double>> FindLineCurveIntersections(
          PointF lineStart, PointF lineEnd, PointF p0, PointF p1, PointF p2, PointF p3)
        {
            List<Tuple<PointF, double, double>> intersections = new List<Tuple<PointF, double, double>>();

            // Parámetros iniciales
            int depth = 0;
            int maxDepth = 8; // Profundidad de subdivisión

            // Encontrar intersecciones recursivamente
            FindLineCurveIntersectionsRecursive(
              lineStart, lineEnd,
              p0, p1, p2, p3,
              0.0, 1.0,
              depth, maxDepth,
              ref intersections);

            return intersections;
        }

        /// <summary>
        /// Drops a piece when its control-point box misses the line's box. This uses strict
        /// RectangleF.IntersectsWith, so a vertical or horizontal line, whose box has zero width or
        /// height, passes only when it lies strictly inside the curve box's range. Otherwise the
        /// piece is split in half until the leaf test applies. A crossing exactly at a split point
        /// can be reported by both halves, because FindLineLineIntersection accepts u = 0 and u =
        /// 1.
        /// </summary>
        private void FindLineCurveIntersectionsRecursive(
          PointF lineStart, PointF lineEnd,
          PointF p0, PointF p1, PointF p2, PointF p3,
          double tMin, double tMax, int depth, int maxDepth,
          ref List<Tuple<PointF, double, double>> intersections)
        {
            // Calcular la caja de limitación de la curva
            float minX = Math.Min(Math.Min(p0.X, p1.X), Math.Min(p2.X, p3.X));
            float minY = Math.Min(Math.Min(p0.Y, p1.Y), Math.Min(p2.Y, p3.Y));
            float maxX = Math.Max(Math.Max(p0.X, p1.X), Math.Max(p2.X, p3.X));
            float maxY = Math.Max(Math.Max(p0.Y, p1.Y), Math.Max(p2.Y, p3.Y));

            RectangleF curveBounds = new RectangleF(minX, minY, maxX - minX, maxY - minY);

            // Caja de limitación de la línea
            float lineMinX = Math.Min(lineStart.X, lineEnd.X);
            float lineMinY = Math.Min(lineStart.Y, lineEnd.Y);
            float lineMaxX = Math.Max(lineStart.X, lineEnd.X);
            float lineMaxY = Math.Max(lineStart.Y, lineEnd.Y);

            RectangleF lineBounds = new RectangleF(lineMinX, lineMinY, lineMaxX - lineMinX, lineMaxY - lineMinY);

            // Verificar si las cajas se intersectan
            if (curveBounds.IntersectsWith(lineBounds))
            {
                // Si hemos llegado a la máxima profundidad o la curva es suficientemente pequeña
                if (depth >= maxDepth || (maxX - minX < 1.0 && maxY - minY < 1.0))
                {
                    // Usar aproximación lineal simple
                    var intersection = FindLineLineIntersection(lineStart, lineEnd, p0, p3);
                    if (intersection != null)
                    {
                        // Calcular el parámetro t correspondiente al punto en la curva
                        double intersectionT = tMin + (tMax - tMin) * intersection.Item3;

                        // Añadir la intersección
                        intersections.Add(new Tuple<PointF, double, double>(intersection.Item1, intersection.Item2, intersectionT));
                    }
                    return;
                }

                // Dividir la curva en dos partes
                double tMid = (tMin + tMax) / 2.0;

                // Calcular puntos de control de la subdivisión
                PointF p01 = Midpoint(p0, p1);
                PointF p12 = Midpoint(p1, p2);
                PointF p23 = Midpoint(p2, p3);

                PointF p012 = Midpoint(p01, p12);
                PointF p123 = Midpoint(p12, p23);

                PointF p0123 = Midpoint(p012, p123);

                // Procesar la primera mitad
                FindLineCurveIntersectionsRecursive(
                  lineStart, lineEnd,
                  p0, p01, p012, p0123,
                  tMin, tMid, depth + 1, maxDepth,
                  ref intersections);

                // Procesar la segunda mitad
                FindLineCurveIntersectionsRecursive(
                  lineStart, lineEnd,
                  p0123, p123, p23, p3,
                  tMid, tMax, depth + 1, maxDepth,
                  ref intersections);
            }
        }

        /// <summary>
        /// Rejects the pair at once when their control-point boxes miss, and otherwise searches
        /// with up to 10 levels of splitting. In each returned tuple, Item2 is the parameter on
        /// curve A and Item3 the parameter on curve B.
        /// </summary>
        private List<Tuple<PointF, double, double>> FindCurveCurveIntersections(
        PointF a0, PointF a1, PointF a2, PointF a3,
        PointF b0, PointF b1, PointF b2, PointF b3)
        {
            List<Tuple<PointF, double, double>> intersections = new List<Tuple<PointF, double, double>>();

            // Calcular cajas de límite para rápida eliminación
            float aMinX = Math.Min(Math.Min(a0.X, a1.X), Math.Min(a2.X, a3.X));
            float aMinY = Math.Min(Math.Min(a0.Y, a1.Y), Math.Min(a2.Y, a3.Y));
            float aMaxX = Math.Max(Math.Max(a0.X, a1.X), Math.Max(a2.X, a3.X));
            float aMaxY = Math.Max(Math.Max(a0.Y, a1.Y), Math.Max(a2.Y, a3.Y));

            float bMinX = Math.Min(Math.Min(b0.X, b1.X), Math.Min(b2.X, b3.X));
            float bMinY = Math.Min(Math.Min(b0.Y, b1.Y), Math.Min(b2.Y, b3.Y));
            float bMaxX = Math.Max(Math.Max(b0.X, b1.X), Math.Max(b2.X, b3.X));
            float bMaxY = Math.Max(Math.Max(b0.Y, b1.Y), Math.Max(b2.Y, b3.Y));

            RectangleF aBounds = new RectangleF(aMinX, aMinY, aMaxX - aMinX, aMaxY - aMinY);
            RectangleF bBounds = new RectangleF(bMinX, bMinY, bMaxX - bMinX, bMaxY - bMinY);

            // Si las cajas no se intersectan, no hay manera de que las curvas se intersecten
            if (!aBounds.IntersectsWith(bBounds))
                return intersections;

            // Parámetros para la recursión
            int depth = 0;
            int maxDepth = 10; // Profundidad máxima de recursión

            // Iniciar la búsqueda recursiva
            FindCurveCurveIntersectionsRecursive(
              a0, a1, a2, a3, 0.0, 1.0,
              b0, b1, b2, b3, 0.0, 1.0,
              depth, maxDepth,
              ref intersections);

            return intersections;
        }

        /// <summary>
        /// Each call splits only one curve, the one whose box has the larger area, so the depth
        /// limit of 10 counts splits of A and B together. Equal areas, including two zero-area
        /// boxes, split B. A leaf is reached at that depth, or once both boxes are under 0.5 by
        /// 0.5, and the two chords a0-a3 and b0-b3 are then intersected.
        /// </summary>
        private void FindCurveCurveIntersectionsRecursive(
          PointF a0, PointF a1, PointF a2, PointF a3, double tMinA, double tMaxA,
          PointF b0, PointF b1, PointF b2, PointF b3, double tMinB, double tMaxB,
          int depth, int maxDepth,
          ref List<Tuple<PointF, double, double>> intersections)
        {
            // Calcular cajas de límite para los segmentos de curva
            float aMinX = Math.Min(Math.Min(a0.X, a1.X), Math.Min(a2.X, a3.X));
            float aMinY = Math.Min(Math.Min(a0.Y, a1.Y), Math.Min(a2.Y, a3.Y));
            float aMaxX = Math.Max(Math.Max(a0.X, a1.X), Math.Max(a2.X, a3.X));
            float aMaxY = Math.Max(Math.Max(a0.Y, a1.Y), Math.Max(a2.Y, a3.Y));

            float bMinX = Math.Min(Math.Min(b0.X, b1.X), Math.Min(b2.X, b3.X));
            float bMinY = Math.Min(Math.Min(b0.Y, b1.Y), Math.Min(b2.Y, b3.Y));
            float bMaxX = Math.Max(Math.Max(b0.X, b1.X), Math.Max(b2.X, b3.X));
            float bMaxY = Math.Max(Math.Max(b0.Y, b1.Y), Math.Max(b2.Y, b3.Y));

            RectangleF aBounds = new RectangleF(aMinX, aMinY, aMaxX - aMinX, aMaxY - aMinY);
            RectangleF bBounds = new RectangleF(bMinX, bMinY, bMaxX - bMinX, bMaxY - bMinY);

            // Verificar si las cajas límite se intersectan
            if (aBounds.IntersectsWith(bBounds))
            {
                // Si las curvas son suficientemente pequeñas o hemos alcanzado la profundidad máxima,
                // tratamos de calcular la intersección usando líneas que conectan los puntos de control
                if (depth >= maxDepth || (aMaxX - aMinX < 0.5 && aMaxY - aMinY < 0.5 &&
                                         bMaxX - bMinX < 0.5 && bMaxY - bMinY < 0.5))
                {
                    // Usar líneas simples (0-3) para la intersección
                    var intersection = FindLineLineIntersection(a0, a3, b0, b3);
                    if (intersection != null)
                    {
                        // Calcular los parámetros t para ambas curvas en el punto de intersección
                        double intersectionTA = tMinA + (tMaxA - tMinA) * intersection.Item2;
                        double intersectionTB = tMinB + (tMaxB - tMinB) * intersection.Item3;

                        // Añadir la intersección
                        intersections.Add(new Tuple<PointF, double, double>(
                            intersection.Item1, intersectionTA, intersectionTB));
                    }
                    return;
                }

                // Si no estamos en el nivel mínimo para la aproximación lineal, 
                // dividir y conquistar seleccionando el segmento más grande
                double aArea = aBounds.Width * aBounds.Height;
                double bArea = bBounds.Width * bBounds.Height;

                // Splitting the larger piece shrinks the pair's combined extent fastest. The piece
                // that is not split passes down with its control points and range unchanged.
                if (aArea > bArea)
                {
                    // Dividir la curva A
                    double midA = (tMinA + tMaxA) / 2.0;

                    PointF a01 = Midpoint(a0, a1);
                    PointF a12 = Midpoint(a1, a2);
                    PointF a23 = Midpoint(a2, a3);

                    PointF a012 = Midpoint(a01, a12);
                    PointF a123 = Midpoint(a12, a23);

                    PointF a0123 = Midpoint(a012, a123);

                    // Procesar primera mitad de A con la curva B
                    FindCurveCurveIntersectionsRecursive(
                      a0, a01, a012, a0123, tMinA, midA,
                      b0, b1, b2, b3, tMinB, tMaxB,
                      depth + 1, maxDepth, ref intersections);

                    // Procesar segunda mitad de A con la curva B
                    FindCurveCurveIntersectionsRecursive(
                      a0123, a123, a23, a3, midA, tMaxA,
                      b0, b1, b2, b3, tMinB, tMaxB,
                      depth + 1, maxDepth, ref intersections);
                }
                else
                {
                    // Dividir la curva B
                    double midB = (tMinB + tMaxB) / 2.0;

                    PointF b01 = Midpoint(b0, b1);
                    PointF b12 = Midpoint(b1, b2);
                    PointF b23 = Midpoint(b2, b3);

                    PointF b012 = Midpoint(b01, b12);
                    PointF b123 = Midpoint(b12, b23);

                    PointF b0123 = Midpoint(b012, b123);

                    // Procesar primera mitad de B con la curva A
                    FindCurveCurveIntersectionsRecursive(
                      a0, a1, a2, a3, tMinA, tMaxA,
                      b0, b01, b012, b0123, tMinB, midB,
                      depth + 1, maxDepth, ref intersections);

                    // Procesar segunda mitad de B con la curva A
                    FindCurveCurveIntersectionsRecursive(
                      a0, a1, a2, a3, tMinA, tMaxA,
                      b0123, b123, b23, b3, midB, tMaxB,
                      depth + 1, maxDepth, ref intersections);
                }
            }
        }
    }
}
