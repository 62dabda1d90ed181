using System;

namespace Aspose.ASPXpand
{
	/// <summary>
	/// The exception thrown by the web helpers, for example when a script cannot be loaded.
	/// </summary>
	public class WebUtilException : Exception
	{
		/// <summary>
		/// Constructs a WebUtilException with a message.
		/// </summary>
		/// <param name="message">The information describing the exception.</param>
		public WebUtilException(string message)
			: base(message)
		{ }

		/// <summary>
		/// Constructs a WebUtilException with a message and the exception that caused it.
		/// </summary>
		/// <param name="message">The information describing the exception.</param>
		/// <param name="inner">Inner Exception.</param>
		public WebUtilException(string message, Exception inner)
			: base(message, inner)
		{ }
	}
}
