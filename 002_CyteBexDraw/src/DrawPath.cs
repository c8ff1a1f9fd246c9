using System.Collections.Generic;

namespace Draw
{
    /// <summary>A path of move, line, curve and close commands, kept as given.</summary>
    public class DrawPath : DrawObject
    {
        public DrawPath()
        {
        }

        public DrawPath(List<PathCommands> commands)
        {
            PathCommands = commands;
        }
    }
}
