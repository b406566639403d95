/*
 * Paints a radio-button column in a Windows Forms DataGrid and reports mouse presses on it through
 * a Click event. The full Paint overload draws the base cell, then draws a checked circle when the
 * bound value's text is "Y" and an empty one otherwise. When the style is placed in a grid,
 * SetDataGridInColumn subscribes to the grid's MouseDown. That handler compares the hit column
 * with this style's index in its table style and raises Click with the hit cell. The column never
 * edits data, so a Click subscriber must change the underlying value and have the grid repaint it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
namespace SampleCustomizedDataGrid
{
    public class RadioButtonColumnStyle : DataGridColumnStyle
    {
        /// <summary>
        /// Click handlers receive only the hit row and column, without a sender.
        /// </summary>
        public delegate void RadioButtonColumnClickHandler(RadioButtonColumnEventArgs e);
        public event RadioButtonColumnClickHandler Click;
        private string m_MappingName;
        /// <summary>
        /// Not read by any code here; hit tests use the style's index in GridColumnStyles instead.
        /// </summary>
        public int ColumnNumber;
        private Size m_controlSize;

        public RadioButtonColumnStyle()
        {
            ControlSize = new Size(14, 14);
            // ControlSize is set to 14x14, but painting uses a fixed 20x16 circle. Width comes
            // from GetPreferredSize, which ignores its arguments, so the column starts 75 pixels
            // wide.
            Width = GetPreferredSize(null, null).Width;
        }

        /// <summary>
        /// The setter writes through to the base MappingName, which binds the column to a data
        /// field, and also keeps a copy that this getter returns.
        /// </summary>
        public string MappingName
        {
            get
            {
                return m_MappingName;
            }
            set
            {
                base.MappingName = value;
                m_MappingName = value;
            }
        }

        public virtual Size ControlSize
        {
            get
            {
                return m_controlSize;
            }
            set
            {
                m_controlSize = value;
            }
        }

        /// <summary>
        /// No editing: Abort and Edit do nothing, and Commit always reports success without
        /// writing.
        /// </summary>
        protected override void Abort(int RowNum)
        {
        }
        protected override bool Commit(CurrencyManager DataSource,
                int RowNum)
        {
            return true;
        }
        protected override void Edit(CurrencyManager Source,
                int Rownum,
                Rectangle Bounds,
                bool ReadOnly,
                string InstantText,
                bool CellIsVisible)
        {

        }
        protected override int GetMinimumHeight()
        {
            return 16;
        }
        protected override int GetPreferredHeight(Graphics g,
                object Value)
        {
            return 16;
        }
        protected override Size
                GetPreferredSize(Graphics g, object Value)
        {
            Size s = new Size(75, 16);
            return s;
        }

        /// <summary>
        /// The two shorter Paint overloads only clear the cell to white and draw no circle.
        /// </summary>
        protected override void
            Paint(Graphics g, Rectangle Bounds, CurrencyManager Source, int RowNum)
        {
            Brush myBrush = new SolidBrush(Color.White);
            g.FillRectangle(myBrush, Bounds.X, Bounds.Y, Bounds.Width, Bounds.Height);
        }
        protected override void Paint(Graphics g, Rectangle Bounds,
                CurrencyManager Source, int RowNum,
                bool AlignToRight)
        {
            Brush myBrush = new SolidBrush(Color.White);
            g.FillRectangle(myBrush, Bounds.X, Bounds.Y, Bounds.Width, Bounds.Height);
        }

        protected override void Paint(Graphics g,
        Rectangle Bounds,
        CurrencyManager Source,
        int RowNum,
        Brush BackBrush,
        Brush ForeBrush,
        bool AlignToRight)
        {
            try
            {
                // The base drawing runs first and the circle is drawn over it; any exception here
                // or below is swallowed, leaving whatever was drawn so far.
                base.Paint(g,
                       Bounds,
                       Source,
                       RowNum,
                       BackBrush,
                       ForeBrush,
                       AlignToRight);

                object o = GetColumnValueAtRow(Source, RowNum);
                string str;
                if (!(o != null && o != DBNull.Value))
                    str = NullText;
                else str = o.ToString();

                // Only the exact text "Y" counts as selected; "y", null, DBNull and every other
                // value draw an unchecked circle.
                if (str == "Y")
                    ControlPaint.DrawRadioButton(g, Bounds.X + 35, Bounds.Y, 20, 16, ButtonState.Checked);
                else
                    ControlPaint.DrawRadioButton(g, Bounds.X + 35, Bounds.Y, 20, 16, ButtonState.Normal);

            }
            catch (Exception)
            { }
        }
        protected override void SetDataGridInColumn(System.Windows.Forms.DataGrid value)
        {
            base.SetDataGridInColumn(value);
            // Mono also calls this with no grid, when the style joins a table style not yet in a grid.
            if (value == null) return;
            // Each call with a grid adds one more MouseDown subscription, so Click fires once per
            // subscription.
            DataGridTableStyle.DataGrid.MouseDown += new System.Windows.Forms.MouseEventHandler(this.DataGrid_MouseDown);
        }

        private void DataGrid_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            System.Windows.Forms.DataGrid.HitTestInfo hti = this.DataGridTableStyle.DataGrid.HitTest(e.X, e.Y);

            // Any mouse button counts, and the hit row is passed on unchecked, unlike the row
            // check done by ButtonColumnStyle.
            if (hti.Column == this.DataGridTableStyle.GridColumnStyles.IndexOf(this) && Click != null)
            {
                Click(new RadioButtonColumnEventArgs(hti.Row, hti.Column));
            }
        }
    }
}
