namespace BellaTroShared {
	using System.ComponentModel;




	/// <summary>
	/// Contains information about a single filter on a column of the DataTable.
	/// </summary>
	public struct SingleFilterInfo {
		// The column name of the filter.
		internal string PropName;
		// The PropDesc is used for the FilterOperator.EqualTo comparison.
		internal PropertyDescriptor PropDesc;
		// The value to filter by.
		internal object CompareValue;
		// The operator used for the filter.
		internal FilterOperator OperatorValue;
	}
	
	/// <summary>
	/// The operator used in a filter on a column of the DataTable.
	/// </summary>
	public enum FilterOperator {
		GreaterThan = '>',
		LessThan =    '<',
		EqualTo =     '=',
		// there are no operators.
		None =        ' '
	}
}
