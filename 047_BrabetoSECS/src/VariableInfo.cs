/*
 * Value struct holding one variable's numeric id plus its name, description, class, value, method,
 * units, limits and default as strings.
 */
namespace Brabeto.SECS
{
	/// <summary>
	/// Summary description for VariableInfo.
	/// </summary>
	public struct VariableInfo
	{
		public int varID;
		public string varname;
		public string description;
		public string	varClass;
		public string	value_TSN;
		public string	varmethod;
		public string	units;
		public string	minValue;
		public string	maxValue;
		public string	defaultValue;
	}
}
