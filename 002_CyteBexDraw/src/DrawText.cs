namespace Draw
{
    /// <summary>A text block placed in Rect.</summary>
    public class DrawText : DrawRectangle
    {
    }
}
