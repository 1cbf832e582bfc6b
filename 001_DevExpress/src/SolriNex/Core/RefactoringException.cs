using System;

namespace DevExpress.SolriNex.Core
{
	///<summary>
	/// Use the RefactoringException class to define refactoring exceptions to be passed to a RefactoringProvider.
	///</summary>
	[ Serializable() ]
	public class RefactoringException : Exception
	{
		///<summary>
		/// Constructs a RefactoringException.
		///</summary>
		public RefactoringException() : base() { }

		///<summary>
		/// Constructs a RefactoringException with a specific error message.
		///</summary>
		///<param name="message">The error message.</param>
		public RefactoringException(string message) : base(message) { }

		///<summary>
		/// Constructs a RefactoringException with a specific error message and a reference to the inner exception.
		///</summary>
		///<param name="message">The error message.</param>
		///<param name="innerException">The Exception that is the cause of the current exception.</param>
		public RefactoringException(string message, Exception innerException) : base(message, innerException) { }
	}
}
