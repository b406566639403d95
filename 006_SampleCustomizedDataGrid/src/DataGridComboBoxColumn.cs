/*
 * Lets a DataGrid column be edited through a hidden drop-down list laid over the cell. Edit shows
 * the list with the cell's current value selected, and a choice the user commits flags the column
 * as edited. Commit writes the selected value only when that flag is set, then hides the list,
 * while Abort and losing focus hide it without writing.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
namespace SampleCustomizedDataGrid
{
    /// <summary>
    /// A column edited with a drop-down list: the caller fills comboBox (DataSource, ValueMember,
    /// DisplayMember); the cell stores the chosen item's value and shows it as text.
    /// </summary>
    public class DataGridComboBoxColumn : DataGridTextBoxColumn
    {
        public ComboBox comboBox = new ComboBox();
        private bool _IsEditing;

        public DataGridComboBoxColumn()
        {
            comboBox.DropDownStyle = ComboBoxStyle.DropDownList;
            comboBox.Visible = false;
            // ColumnStartedEditing tells the grid the cell has changed, so the grid later calls
            // Commit, which writes the value because of the flag.
            comboBox.SelectionChangeCommitted += delegate
            {
                _IsEditing = true;
                ColumnStartedEditing(comboBox);
            };
        }

        protected override void Edit(CurrencyManager source, int rowNum, Rectangle bounds, bool readOnly, string displayText, bool cellIsVisible)
        {
            base.Edit(source, rowNum, bounds, readOnly, displayText, cellIsVisible);
            // base.Edit has already placed the text box, so in these cases, including a list with
            // no items, the cell is edited as plain text.
            if (readOnly || ReadOnly || !cellIsVisible || comboBox.Items.Count == 0)
                return;
            comboBox.Parent = TextBox.Parent;
            comboBox.Bounds = new Rectangle(bounds.X, bounds.Y, bounds.Width, comboBox.Height);
            object value = GetColumnValueAtRow(source, rowNum);
            // A null or DBNull cell leaves the list's previous selection in place.
            if (value != null && value != DBNull.Value)
                comboBox.SelectedValue = value;
            TextBox.Visible = false;
            comboBox.Visible = true;
            comboBox.BringToFront();
            comboBox.Focus();
        }

        protected override bool Commit(CurrencyManager dataSource, int rowNum)
        {
            // Without a committed choice the row keeps its value and only base.Commit runs.
            if (_IsEditing)
            {
                _IsEditing = false;
                SetColumnValueAtRow(dataSource, rowNum, comboBox.SelectedValue);
            }
            comboBox.Visible = false;
            return base.Commit(dataSource, rowNum);
        }

        protected override void Abort(int rowNum)
        {
            _IsEditing = false;
            comboBox.Visible = false;
            base.Abort(rowNum);
        }

        protected override void ConcedeFocus()
        {
            comboBox.Visible = false;
            base.ConcedeFocus();
        }
    }
}
