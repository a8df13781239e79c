/*
 * Typed list of ExtractedPart items built on CollectionBase, with two extra properties held
 * outside the list: a base Uri and a separate HTML part. Clear empties the list and also resets
 * both properties, while Save writes the HTML part first and then each part in the list, in list
 * order.
 */
using System;
using System.Collections;

namespace aspNetMHT {
    /// <summary>
    /// A collection of ExtractedParts, ie all the parts of a MHTFile
    /// </summary>
    public class ExtractedPartCollection:System.Collections.CollectionBase {
		/// <summary>
		/// The cast means an item of another type, if one was added through the untyped IList
		/// interface, throws InvalidCastException when read here.
		/// </summary>
		public ExtractedPart this[int index] {
			get { return (ExtractedPart)InnerList[index]; }
			set { InnerList[index] = value; }
        }

        private System.Uri baseUri;

        public System.Uri BaseUri {
            get { return baseUri; }
            set { baseUri = value; }
        }

        private ExtractedPart htmlPart;

        public ExtractedPart HtmlPart {
            get { return htmlPart; }
            set { htmlPart = value; }
        }

        #region PUBLIC METHODS ---------------------------------------------
        public int Add(ExtractedPart part) {
            return InnerList.Add(part);
        }
        /// <summary>
        /// This hides the non-virtual CollectionBase.Clear, so a call made through a CollectionBase
        /// or IList reference runs only the base version and leaves HtmlPart and BaseUri set.
        /// </summary>
        public void Clear() {
            base.Clear();
            HtmlPart = null;
            BaseUri = null;
        }
        public bool Contains(ExtractedPart part) {
            return InnerList.Contains(part);
        }
        public void Insert(int index, ExtractedPart part) {
            InnerList.Insert(index, part);
        }
        /// <summary>
        /// Saves the HTML part, if any, and then every part in the collection.
        /// </summary>
        public void Save() {
            // The HTML part is optional; when it is null, only the listed parts are saved.
            if (HtmlPart != null) {
                HtmlPart.Save();
            }
            foreach (ExtractedPart part in InnerList) {
                part.Save();
            }
        }
        #endregion
    }
}
