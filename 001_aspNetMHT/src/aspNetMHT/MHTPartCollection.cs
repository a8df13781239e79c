/*
 * Serializable typed list of MHTPart items with lookups by header value. Both finders trim and
 * lowercase the key and each stored value, return the first part in list order whose value
 * matches, and skip parts lacking that header or its value.
 */
using System;
using System.Web;
using System.Collections;

namespace aspNetMHT {
	[Serializable]
	[CLSCompliantAttribute(true)]
	public class MHTPartCollection:CollectionBase {
		public int Add(MHTPart part) { return InnerList.Add(part); }

		public void Insert(int index, MHTPart part) { InnerList.Insert(index, part ); }

		public MHTPart this[int index] {
			get { return (MHTPart)InnerList[index]; }
			set { InnerList[index] = value; }
		}

		public MHTPart FindByContentLocation( String contentLocation ) {
			if (contentLocation == null) return null;
			// Matching ignores case and outer spaces, so " Images/Logo.GIF " finds a part whose
			// location is "images/logo.gif".
			contentLocation = contentLocation.Trim().ToLower();
			if ( InnerList != null ) {
				foreach ( MHTPart part in InnerList ) {
					if ( part.ContentLocation != null &&
						part.ContentLocation.Value != null &&
                        part.ContentLocation.Value.Trim().ToLower() == contentLocation)
                        return part;
				}
			}
			// Reached when no part matches.
			return null;
		}

		/// <summary>
		/// Null input gives null; a key such as "Text/HTML " matches a part typed "text/html", and
		/// only the first such part is returned.
		/// </summary>
		public MHTPart FindByContentType( String contentType ) {
			if ( contentType == null ) return null;
			contentType = contentType.Trim().ToLower();
			if ( InnerList != null ) {
				foreach ( MHTPart part in InnerList ) {
					if ( part.ContentType != null &&
						part.ContentType.Value != null &&
						part.ContentType.Value.Trim().ToLower() == contentType )
						return part;
				}
			}
			return null;
		}

		public bool Contains(MHTPart part) { return InnerList.Contains(part); }
	}
}
