/*
 * Declares a delegate that maps a row's source, index and data to a string.
 */
using System.Windows.Forms;


namespace SampleCustomizedDataGrid
{
    public delegate string DataGridEventColumnEvent(CurrencyManager rowSource, int rowNum, object rowData);
}
