using System;

namespace Brabeto.SECS
{
	/// <summary>
	/// Summary description for VarValueRequestEventArgs.
	/// </summary>
	public class VarValueRequestEventArgs : EventArgs
	{
		/// <summary>
		/// The number of variables to return the values for, 
		/// the lengths of all the vectors.
		/// </summary>
		public int varCount;
		/// <summary>
		/// The id of each variable to return, length is "varCount".
		/// </summary>
		public int[] varID;
		/// <summary>
		/// The value of each variable, returned by reference, length
		/// is "varCount".
		/// </summary>
		public string[] value;

		/// <summary>
		/// Constructor uses the length of the id vector to determine the 
		/// value of varCount.
		/// </summary>
		public VarValueRequestEventArgs(int[] varID, string[] value)
		{
			// varID must not be null; varCount comes only from its length and value is assumed to
			// be as long.
			varCount = varID.Length;
			this.varID = varID;
			this.value = value;
		}
	}
}
