/*
 * Checks the union, punch-out and intersect operations of GraphicsList.OLDMerge on pairs of
 * shapes, comparing each result as a line of command letters and end points. Shapes are built from
 * PathCommands lists: polygons and circles directly, squares through DrawRectangle. The cases
 * cover overlapping squares, shapes apart, one square inside another, bounding boxes that overlap
 * while outlines never meet, and circles crossing a circle or a square. All tests share the one
 * static Merge instance.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using CyteBex.Draw;
using Draw;
using Xunit;

namespace CyteBexDraw.Tests
{
    public class MergeTests
    {
        /// <summary>
        /// Both control points are PointF.Empty, so this suits 'M', 'L' and 'Z'; curves go through
        /// Curve instead.
        /// </summary>
        static PathCommands Cmd(char c, float x, float y) => new PathCommands(new PointF(x, y), PointF.Empty, PointF.Empty, c);

        /// <summary>
        /// Arguments run control point one, control point two, then end point, while the
        /// constructor takes the end point first.
        /// </summary>
        static PathCommands Curve(float x1, float y1, float x2, float y2, float x, float y) =>
            new PathCommands(new PointF(x, y), new PointF(x1, y1), new PointF(x2, y2), 'C');

        // Closed outline through the given corners
        static DrawObject Polygon(params float[] xy)
        {
            // xy holds x,y pairs and needs an even length of at least two; the first pair is the
            // move.
            var cmds = new List<PathCommands> { Cmd('M', xy[0], xy[1]) };
            for (int i = 2; i < xy.Length; i += 2)
                cmds.Add(Cmd('L', xy[i], xy[i + 1]));
            // The closing 'Z' repeats the first corner, though Text prints 'Z' alone.
            cmds.Add(Cmd('Z', xy[0], xy[1]));
            return new DrawObject { PathCommands = cmds };
        }

        /// <summary>
        /// Equal width and height; the outline comes from DrawRectangle, which the expected strings
        /// show without a closing line back to the start.
        /// </summary>
        static DrawObject Square(float x, float y, float size) => new DrawRectangle(x, y, size, size);

        // Circle of four cubic curves, starting at its rightmost point
        static DrawObject Circle(float cx, float cy, float r)
        {
            // 0.5523 approximates the usual quarter-circle cubic factor 4/3·(√2−1); with r = 10, k
            // ≈ 5.5.
            float k = 0.5523f * r;
            return new DrawObject
            {
                PathCommands = new List<PathCommands>
                {
                    Cmd('M', cx + r, cy),
                    Curve(cx + r, cy + k, cx + k, cy + r, cx, cy + r),
                    Curve(cx - k, cy + r, cx - r, cy + k, cx - r, cy),
                    Curve(cx - r, cy - k, cx - k, cy - r, cx, cy - r),
                    Curve(cx + k, cy - r, cx + r, cy - k, cx + r, cy),
                    Cmd('Z', cx + r, cy),
                }
            };
        }

        // The commands with their end points; a curve's control points are left out
        static string Text(List<PathCommands> cmds)
        {
            // "0.#" keeps at most one decimal, so 38.66 prints as 38.7 and 20.0 as 20;
            // InvariantCulture keeps the dot whatever the machine's culture.
            string Pt(PointF p) => p.X.ToString("0.#", CultureInfo.InvariantCulture) + "," + p.Y.ToString("0.#", CultureInfo.InvariantCulture);
            return string.Join(" ", cmds.Select(c => c.Pc == 'Z' ? "Z" : $"{c.Pc} {Pt(c.P)}"));
        }

        static readonly GraphicsList.OLDMerge Merge = new GraphicsList.OLDMerge();

        static List<DrawObject> Pair(DrawObject a, DrawObject b) => new List<DrawObject> { a, b };

        // Two squares overlapping in (20,20)-(30,30)
        static List<DrawObject> Overlapping() => Pair(Square(10, 10, 20), Square(20, 20, 20));

        [Fact]
        public void Union_OfOverlappingSquares_IsOneOutlineAroundBoth()
        {
            // Follows the first square to (30,20), where the edges cross, goes round the second
            // square's outer corners and comes back in at (20,30).
            Assert.Equal("M 10,10 L 30,10 L 30,20 L 40,20 L 40,40 L 20,40 L 20,30 L 10,30 L 10,10 Z",
                Text(Merge.MergePathsUnion(Overlapping())));
        }

        [Fact]
        public void PunchOut_OfOverlappingSquares_RemovesTheOverlapFromTheFirst()
        {
            // The first square's covered corner (30,30) is replaced by a notch through (20,20).
            Assert.Equal("M 10,10 L 30,10 L 30,20 L 20,20 L 20,30 L 10,30 L 10,10 Z",
                Text(Merge.MergePathsPunchOut(Overlapping())));
        }

        [Fact]
        public void Intersect_OfOverlappingSquares_IsTheSharedSquare()
        {
            // Only the shared square is left, starting at the crossing (30,20).
            Assert.Equal("M 30,20 L 30,30 L 20,30 L 20,20 L 30,20 Z",
                Text(Merge.MergePathsIntersect(Overlapping())));
        }

        [Fact]
        public void ShapesApart_AreKeptSideBySide_OrGiveNothingInCommon()
        {
            var shapes = Pair(Square(10, 10, 20), Square(50, 50, 10));

            // With no crossings, each outline comes back as given, each with its own M and Z.
            Assert.Equal("M 10,10 L 30,10 L 30,30 L 10,30 Z M 50,50 L 60,50 L 60,60 L 50,60 Z",
                Text(Merge.MergePathsUnion(shapes)));
            Assert.Equal("M 10,10 L 30,10 L 30,30 L 10,30 Z", Text(Merge.MergePathsPunchOut(shapes)));
            Assert.Empty(Merge.MergePathsIntersect(shapes));
        }

        [Fact]
        public void SquareInsideSquare_GivesOuter_Hole_AndInner()
        {
            var shapes = Pair(Square(10, 10, 30), Square(20, 20, 10));

            // The inner square lies wholly inside, so the union is the outer square alone.
            Assert.Equal("M 10,10 L 40,10 L 40,40 L 10,40 Z", Text(Merge.MergePathsUnion(shapes)));
            // The inner square becomes a hole running the other way round
            Assert.Equal("M 10,10 L 40,10 L 40,40 L 10,40 L 10,10 Z M 20,20 L 20,30 L 30,30 L 30,20 L 20,20 Z",
                Text(Merge.MergePathsPunchOut(shapes)));
            // The intersection of a covered shape is that shape.
            Assert.Equal("M 20,20 L 30,20 L 30,30 L 20,30 Z", Text(Merge.MergePathsIntersect(shapes)));

            // Punching a shape out of one that covers it leaves nothing
            Assert.Empty(Merge.MergePathsPunchOut(Pair(Square(20, 20, 10), Square(10, 10, 30))));
        }

        [Fact]
        public void BoxesOverlapButOutlinesNeverMeet_ShapesStaySeparate()
        {
            // An L shape with a square standing in its notch: the boxes overlap, the shapes do not
            var shapes = Pair(Polygon(10, 10, 40, 10, 40, 20, 20, 20, 20, 40, 10, 40), Square(25, 25, 10));

            // The boxes (10–40 and 25–35) overlap, yet no edges cross, so nothing is joined.
            Assert.Equal("M 10,10 L 40,10 L 40,20 L 20,20 L 20,40 L 10,40 Z M 25,25 L 35,25 L 35,35 L 25,35 Z",
                Text(Merge.MergePathsUnion(shapes)));
            Assert.Equal("M 10,10 L 40,10 L 40,20 L 20,20 L 20,40 L 10,40 Z", Text(Merge.MergePathsPunchOut(shapes)));
            Assert.Empty(Merge.MergePathsIntersect(shapes));
        }

        [Fact]
        public void CurvedOutlines_AreCutAtTheirCrossings_AndStayCurves()
        {
            // Radius 10 at (30,30) and (42,30): the outlines cross at (36,22) and (36,38)
            var circles = Pair(Circle(30, 30, 10), Circle(42, 30, 10));

            // Both circles are split at (36,22) and (36,38), and every piece is still a 'C'
            // command.
            Assert.Equal("M 36,38 C 30,40 C 20,30 C 30,20 C 36,22 C 42,20 C 52,30 C 42,40 C 36,38 Z",
                Text(Merge.MergePathsUnion(circles)));
            Assert.Equal("M 36,38 C 30,40 C 20,30 C 30,20 C 36,22 C 32,30 C 36,38 Z",
                Text(Merge.MergePathsPunchOut(circles)));
            Assert.Equal("M 40,30 C 36,38 C 32,30 C 36,22 C 40,30 Z",
                Text(Merge.MergePathsIntersect(circles)));

            // The circle against the square (33,15)-(53,35): the arc meets x=33 at (33,20.5) and
            // y=35 at (38.7,35)
            var circleAndSquare = Pair(Circle(30, 30, 10), Square(33, 15, 20));

            // x = 33 gives (y−30)² = 100 − 9 = 91, so y ≈ 20.46; y = 35 gives (x−30)² = 75, so x ≈
            // 38.66.
            Assert.Equal("M 38.7,35 C 30,40 C 20,30 C 30,20 C 33,20.5 L 33,15 L 53,15 L 53,35 L 38.7,35 Z",
                Text(Merge.MergePathsUnion(circleAndSquare)));
            Assert.Equal("M 38.7,35 C 30,40 C 20,30 C 30,20 C 33,20.5 L 33,35 L 38.7,35 Z",
                Text(Merge.MergePathsPunchOut(circleAndSquare)));
            // The result mixes the square's straight edges ('L') with the circle's arc ('C').
            Assert.Equal("M 40,30 C 38.7,35 L 33,35 L 33,20.5 C 40,30 Z",
                Text(Merge.MergePathsIntersect(circleAndSquare)));
        }
    }
}
