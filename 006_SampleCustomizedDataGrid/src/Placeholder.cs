/*
 * Declares an empty class; its namespace is spelled SampleCustomizedDatagrid, not
 * SampleCustomizedDataGrid.
 */
namespace SampleCustomizedDatagrid
{
	public class Placeholder
	{
		public Placeholder()
		{
		}
	}
}
