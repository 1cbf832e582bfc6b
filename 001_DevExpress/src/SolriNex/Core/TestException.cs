using System;

namespace DevExpress.SolriNex.Core
{

	/// <summary>
	/// Exception used to fail a given test to report a general
	/// structural parser error.
	/// </summary>
	public class TestException : Exception
	{
		/// <summary>
		/// Thrown to fail a test with a structural parser error.
		/// </summary>
		public TestException()
		{
		}

		public TestException( string aMessage ) : base( aMessage )
		{
		}

		public TestException( string aMessage, Exception aInnerException ) : base( aMessage, aInnerException )
		{
		}
	}
}
