/*
 * Keeps TransformElement objects in a list whose order is the stacking order, with index 0 at the
 * bottom and the last entry on top. Add ignores an element already present. HitTest picks the
 * topmost element that accepts a point. ToTop and ToBottom restack an element by removing it and
 * reinserting it at the end or the front.
 */
namespace SYSALIN.Controls.Grid.Images
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Drawing;

    public class TransformElementCollection : IEnumerable<TransformElement>, IEnumerable
    {
        private List<TransformElement> elements = new List<TransformElement>();

        public void Add(TransformElement element)
        {
            if (!this.elements.Contains(element))
            {
                this.elements.Add(element);
            }
        }

        public IEnumerator<TransformElement> GetEnumerator() => 
            this.elements.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => 
            this.elements.GetEnumerator();

        /// <summary>
        /// Scans the whole list without stopping early, so when several elements accept the point
        /// the latest one, the top of the stack, wins; returns null for an empty list or no match.
        /// </summary>
        public TransformElement HitTest(Point point)
        {
            TransformElement element = null;
            foreach (TransformElement element2 in this.elements)
            {
                if (element2.HitTest(point))
                {
                    element = element2;
                }
            }
            return element;
        }

        public void Remove(TransformElement element)
        {
            if (this.elements.Contains(element))
            {
                this.elements.Remove(element);
            }
        }

        public void ToBottom(TransformElement element)
        {
            this.Remove(element);
            // Runs even when the element was not in the collection, so ToBottom also adds a new
            // element at the bottom; ToTop likewise appends one through Add.
            this.elements.Insert(0, element);
        }

        public void ToTop(TransformElement element)
        {
            this.Remove(element);
            this.Add(element);
        }

        public int Count =>
            this.elements.Count;

        public TransformElement this[int index]
        {
            get => 
                this.elements[index];
            set => 
                this.elements[index] = value;
        }
    }
}
