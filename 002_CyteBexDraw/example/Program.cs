/*
 * Prints each square's outline and the result of each of the three merges as command letters
 * followed by points, in invariant culture with at most two decimals.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using CyteBex.Draw;
using Draw;

// Merges two overlapping squares, (10,10)-(30,30) and (20,20)-(40,40), all three ways and
// prints the outlines that come back.
static class Program
{
    /// <summary>
    /// A curve prints both control points before its end point. 'Z' prints alone, and every other
    /// command prints its letter and end point. Example: a move to (10,10) prints "M 10,10".
    /// </summary>
    static string Format(List<PathCommands> cmds)
    {
        string Pt(PointF p) => p.X.ToString("0.##", CultureInfo.InvariantCulture) + "," + p.Y.ToString("0.##", CultureInfo.InvariantCulture);
        return string.Join(" ", cmds.Select(c => c.Pc == 'Z' ? "Z"
            : c.Pc == 'C' ? $"C {Pt(c.b1)} {Pt(c.b2)} {Pt(c.P)}"
            : $"{c.Pc} {Pt(c.P)}"));
    }

    static void Main()
    {
        var shapes = new List<DrawObject> { new DrawRectangle(10, 10, 20, 20), new DrawRectangle(20, 20, 20, 20) };
        var merge = new GraphicsList.OLDMerge();

        Console.WriteLine("A:         " + Format(shapes[0].PathCommands));
        Console.WriteLine("B:         " + Format(shapes[1].PathCommands));
        Console.WriteLine("Union:     " + Format(merge.MergePathsUnion(shapes)));
        Console.WriteLine("Punch-out: " + Format(merge.MergePathsPunchOut(shapes)));
        Console.WriteLine("Intersect: " + Format(merge.MergePathsIntersect(shapes)));
    }
}
