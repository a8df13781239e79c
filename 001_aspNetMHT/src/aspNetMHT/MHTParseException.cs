using System;

namespace aspNetMHT {
	#region class MHTParseException
	/// <summary>
	/// Defines an exception raised when MHT content cannot be parsed
	/// </summary>
	[Serializable]
	[CLSCompliant(true)]
	public class MHTParseException : ApplicationException {
		#region Constructors

		/// <summary>
		/// Exception constructor
		/// </summary>
		/// <param name="errorMessage">Exception message</param>
		public MHTParseException(string errorMessage) : base(errorMessage) { }

		/// <summary>
		/// Exception constructor
		/// </summary>
		public MHTParseException() { }

		/// <summary>
		/// Exception constructor
		/// </summary>
		/// <param name="info">Serialization info</param>
		/// <param name="context">Streaming context</param>
		public MHTParseException( System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context) : base(info,context) { }

		/// <summary>
		/// Exception constructor
		/// </summary>
		/// <param name="errorMessage">Exception message</param>
		/// <param name="exception">Owner exception</param>
		public MHTParseException(string errorMessage, Exception exception) :
			base(errorMessage,exception) { }

		#endregion
	}
	#endregion
}
