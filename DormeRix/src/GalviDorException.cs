/*
 * Application exception type with the three usual constructors and no members of its own.
 */
using System;

namespace DormeRix
{
    public class GalviDorException : System.ApplicationException
	{
		public GalviDorException()
		{
		}
		
		public GalviDorException(string message) : base(message)
		{
			
		}
		public GalviDorException(string message, Exception inner): base(message, inner)
		{
			
		}
	}
}
