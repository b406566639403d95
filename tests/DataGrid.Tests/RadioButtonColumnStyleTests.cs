/*
 * Builds a two-row grid with the radio column placed first or second, sends mouse-downs to cell
 * centres and checks that Click fires only for the radio cell, with that cell's row and column.
 */
using System.Data;
using System.Reflection;
using System.Windows.Forms;
using SampleCustomizedDataGrid;
using Xunit;

public class RadioButtonColumnStyleTests
{
    [Theory]
    [InlineData(1)]
    [InlineData(0)]
    public void ClickOnTheRadioColumnReportsItsRowAndColumn(int radioColumn)
    {
        var table = new DataTable("Files");
        table.Columns.Add("Name");
        table.Columns.Add("Pick");
        table.Rows.Add("a.txt", "Y");
        table.Rows.Add("b.txt", "N");
        var radio = new RadioButtonColumnStyle { MappingName = "Pick" };
        var style = new DataGridTableStyle { MappingName = "Files" };
        var name = new DataGridTextBoxColumn { MappingName = "Name" };
        // The theory's argument picks the radio column's index: 0 puts it first, 1 second.
        style.GridColumnStyles.AddRange(radioColumn == 0 ? new DataGridColumnStyle[] { radio, name } : new DataGridColumnStyle[] { name, radio });
        var grid = new DataGrid { Dock = DockStyle.Fill };
        grid.TableStyles.Add(style);
        using (var form = new Form())
        {
            form.Controls.Add(grid);
            grid.DataSource = table;
            form.Show();
            var clicks = new System.Collections.Generic.List<RadioButtonColumnEventArgs>();
            radio.Click += clicks.Add;
            // Row 0 in the other column: for radioColumn 1 this is column 0, for 0 it is column 1;
            // it must raise no Click.
            MouseDownAt(grid, grid.GetCellBounds(0, 1 - radioColumn));
            MouseDownAt(grid, grid.GetCellBounds(1, radioColumn));
            var click = Assert.Single(clicks);
            Assert.Equal(1, click.Row);
            Assert.Equal(radioColumn, click.Column);
        }
    }

    static void MouseDownAt(DataGrid grid, System.Drawing.Rectangle cell)
    {
        var e = new MouseEventArgs(MouseButtons.Left, 1, cell.X + cell.Width / 2, cell.Y + cell.Height / 2, 0);
        // OnMouseDown is protected, so reflection invokes it on the grid with a left click at the
        // cell's centre.
        typeof(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(grid, new object[] { e });
    }
}
