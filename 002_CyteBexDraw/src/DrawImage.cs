namespace Draw
{
    /// <summary>A picture placed in Rect; it starts as 1 x 1 at the click point and is dragged out.</summary>
    public class DrawImage : DrawRectangle
    {
        public DrawImage(float x, float y) : base(x, y, 1, 1)
        {
        }
    }
}
