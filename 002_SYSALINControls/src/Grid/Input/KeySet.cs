using System;
using System.Collections.Generic;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Input
{
	/// <summary>
	/// Holds the rows that make up a keyset.
	/// </summary>
	public class KeySet
	{
		/// <summary>
		/// Only stored and returned here; nothing in this class reads it.
		/// </summary>
		private UpperState upperState;
		public UpperState Uppered
		{
			set { upperState = value; }
			get { return upperState; }
		}

		/// <summary>
		/// Add a row to the active keyset.
		/// </summary>
		/// <param name="row">Row that represents the keyset.</param>
		public void Add(KeyRow row)
		{
			rows.Add(row);
		}

		/// <summary>
		/// Remove a row from the active keyset.
		/// </summary>
		/// <param name="row">Row to remove from the keyset.</param>
		public void Remove(KeyRow row)
		{
			// Remove is a no-op when the row is absent, so removing twice does not throw.
			if (rows.Contains(row))
				rows.Remove(row);
		}

		/// <summary>
		/// The rows are rows that represent the data in the keyset
		/// </summary>
		public List<KeyRow> Rows
		{
			get { return rows; }
		}

		/// <summary>
		/// Duplicates are allowed; Add does not check for an existing entry.
		/// </summary>
		private List<KeyRow> rows = new List<KeyRow>();

	}
}
