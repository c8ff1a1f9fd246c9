using System.Collections.Generic;
using System.Drawing;
using DrawObject = global::Draw.DrawObject;

namespace CyteBex.Draw
{
    /// <summary>
    /// The shape list the canvas tools draw into. Index 0 is the newest shape, which is also the
    /// one drawn last, on top of the others.
    /// </summary>
    public partial class GraphicsList
    {
        private List<DrawObject> _shapes = new List<DrawObject>();

        /// <summary>The shape at the index, or null when there is none.</summary>
        public DrawObject this[int index]
        {
            get { return index >= 0 && index < _shapes.Count ? _shapes[index] : null; }
        }

        public int Count
        {
            get { return _shapes.Count; }
        }

        private int _added;

        /// <summary>Adds the shape on top; one without a name is named after its kind and a number.</summary>
        public void Add(DrawObject obj)
        {
            _added++;
            if (string.IsNullOrEmpty(obj.Name))
                obj.Name = obj.GetType().Name.Replace("Draw", "") + " " + _added;
            _shapes.Insert(0, obj);
        }

        public void UnselectAll()
        {
            foreach (DrawObject o in _shapes)
                o.Selected = false;
        }

        public void SelectAll()
        {
            foreach (DrawObject o in _shapes)
                o.Selected = true;
        }

        /// <summary>The selected shapes, newest first.</summary>
        public List<DrawObject> Selection
        {
            get { return _shapes.FindAll(o => o.Selected); }
        }

        /// <summary>Draws the oldest shape first, then the handles of the selected ones in pixels.</summary>
        public void Draw(Graphics g, float zoom)
        {
            var state = g.Save();
            g.ScaleTransform(zoom, zoom);
            for (int i = _shapes.Count - 1; i >= 0; i--)
                _shapes[i].Draw(g);
            g.Restore(state);
            for (int i = _shapes.Count - 1; i >= 0; i--)
                _shapes[i].DrawTracker(g, zoom);
        }

        /// <summary>The topmost shape under the point, or null.</summary>
        public DrawObject ObjectAt(PointF point, float tolerance)
        {
            return _shapes.Find(o => o.HitTest(point, tolerance) >= 0);
        }

        public bool DeleteSelection()
        {
            return _shapes.RemoveAll(o => o.Selected) > 0;
        }

        /// <summary>Moves the selected shapes to index 0 (drawn last, on top).</summary>
        public bool MoveSelectionToFront()
        {
            List<DrawObject> sel = Selection;
            if (sel.Count == 0)
                return false;
            _shapes.RemoveAll(o => o.Selected);
            _shapes.InsertRange(0, sel);
            return true;
        }

        /// <summary>Moves the selected shapes to the end of the list (drawn first, underneath).</summary>
        public bool MoveSelectionToBack()
        {
            List<DrawObject> sel = Selection;
            if (sel.Count == 0)
                return false;
            _shapes.RemoveAll(o => o.Selected);
            _shapes.AddRange(sel);
            return true;
        }

        /// <summary>A deep copy of the list, for undo.</summary>
        public List<DrawObject> Snapshot()
        {
            return _shapes.ConvertAll(o => o.Clone());
        }

        public void Restore(List<DrawObject> shapes)
        {
            _shapes = shapes;
        }
    }
}
