/// <summary>
/// The string pool that MimeDecoder reads. Its values are absent from the part, so each constant
/// holds its own name as a placeholder: the values are not the hidden text, and what rests on them
/// (line breaks, soft breaks, the hex and date patterns, month and zone tokens) does not give the
/// real result.
/// </summary>
internal static class Constants
{
	/// <summary>
	/// Nested pool of string constants, reached as Constants.container.name_NNNN; both classes are
	/// static and every member is const, so nothing here is created or changed at run time and the
	/// values are fixed when the assembly is compiled.
	/// </summary>
	internal static class container
	{
		/// <summary>
		/// Each value spells out its own identifier exactly, so no two constants in the list share
		/// a value, and a value met at run time can be traced back to its member by a text search.
		/// Being const, a value is copied into every place that reads it when that code is
		/// compiled, so a changed value takes effect only where the reading code is rebuilt,
		/// including any friend assembly granted internal access.
		/// </summary>
		internal const string name_6378 = "name_6378";
		internal const string name_6400 = "name_6400";
		internal const string name_6408 = "name_6408";
		internal const string name_6760 = "name_6760";
		internal const string name_6912 = "name_6912";
		internal const string name_6928 = "name_6928";
		internal const string name_6976 = "name_6976";
		internal const string name_7368 = "name_7368";
		internal const string name_8016 = "name_8016";
		internal const string name_8056 = "name_8056";
		internal const string name_8112 = "name_8112";
		internal const string name_8120 = "name_8120";
		internal const string name_8144 = "name_8144";
		internal const string name_8224 = "name_8224";
		internal const string name_8236 = "name_8236";
		internal const string name_8256 = "name_8256";
		internal const string name_8280 = "name_8280";
		internal const string name_8296 = "name_8296";
		internal const string name_8312 = "name_8312";
		internal const string name_8328 = "name_8328";
		internal const string name_8344 = "name_8344";
		internal const string name_8360 = "name_8360";
		internal const string name_8376 = "name_8376";
		internal const string name_8400 = "name_8400";
		internal const string name_8416 = "name_8416";
		internal const string name_8432 = "name_8432";
		internal const string name_8440 = "name_8440";
		internal const string name_8512 = "name_8512";
		internal const string name_8608 = "name_8608";
		internal const string name_8616 = "name_8616";
		internal const string name_8624 = "name_8624";
		internal const string name_8632 = "name_8632";
		internal const string name_8640 = "name_8640";
		internal const string name_8656 = "name_8656";
		internal const string name_8664 = "name_8664";
		internal const string name_8680 = "name_8680";
		internal const string name_8696 = "name_8696";
		internal const string name_8704 = "name_8704";
		internal const string name_8712 = "name_8712";
		internal const string name_8720 = "name_8720";
		internal const string name_8728 = "name_8728";
		internal const string name_8736 = "name_8736";
		internal const string name_8744 = "name_8744";
		internal const string name_8752 = "name_8752";
		internal const string name_8760 = "name_8760";
		internal const string name_8768 = "name_8768";
		internal const string name_8776 = "name_8776";
		internal const string name_8784 = "name_8784";
		internal const string name_8792 = "name_8792";
		internal const string name_8800 = "name_8800";
		internal const string name_8808 = "name_8808";
		internal const string name_8816 = "name_8816";
		internal const string name_8824 = "name_8824";
		internal const string name_8832 = "name_8832";
		internal const string name_8840 = "name_8840";
		/// <summary>
		/// The order of these members has no effect, because C# constants are looked up by name,
		/// never by position, so one can be added or moved anywhere in the list.
		/// </summary>
		internal const string name_8848 = "name_8848";
	}
}
