/*
 * Two exceptions for failures while reading or writing a database. Each builds its message with
 * String.Format from a pattern and arguments, and can keep the exception that caused it.
 */
using System;

namespace PriviZo.Mobile.iPhone
{
	public class DbReadException : System.ApplicationException
	{
		#region Constructors
		/// <summary>
		/// msg goes through String.Format even when no arguments are given, so literal braces in it
		/// must be doubled or a FormatException is thrown instead.
		/// </summary>
		public DbReadException(Exception e, string msg, params object[] args)
			: base(String.Format(msg, args), e)
		{
		}

		public DbReadException(string msg, params object[] args)
			: base(String.Format(msg, args))
		{
		}
		#endregion
	}

	public class DbWriteException : System.ApplicationException
	{
		#region Constructors
		public DbWriteException(Exception e, string msg, params object[] args)
			: base(String.Format(msg, args), e)
		{
		}

		public DbWriteException(string msg, params object[] args)
			: base(String.Format(msg, args))
		{
		}
		#endregion
	}
}
